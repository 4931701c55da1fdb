Module webconnect
    ''' <summary>
    ''' Posts postData as a UTF-8 form to url and returns the reply's text.
    ''' </summary>
    Public Function GetWebData(ByVal url As String, ByVal postData As String) As String
        Using client As New System.Net.WebClient()
            client.Encoding = System.Text.Encoding.UTF8
            client.Headers(System.Net.HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            Return client.UploadString(url, "POST", postData)
        End Using
    End Function
End Module
