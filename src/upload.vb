Module upload
    Private Const service_url As String = "http://www.dataservice.example/smartdata/api/"

    ''' <summary>
    ''' True when the data service names a version newer than this add-in's, after telling the
    ''' user; False otherwise, and when the service does not answer.
    ''' </summary>
    Public Function check_Program_version() As Boolean
        Try
            Dim newest As String = Trim(webconnect.GetWebData(service_url & "?i=version", ""))
            If New Version(newest) > System.Reflection.Assembly.GetExecutingAssembly().GetName().Version Then
                MsgBox("请更新到新版本Please update to the new version: " & newest)
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The key's lines from the data service, joined by CR LF; "" after a message when the key
    ''' is unknown or the service does not answer.
    ''' </summary>
    Public Function get_uploadInfo(ByVal key As String) As String
        Dim info As String = ""
        Try
            info = webconnect.GetWebData(service_url & "?i=upload", "&key=" & Uri.EscapeDataString(key))
        Catch ex As Exception
        End Try
        If info = "" Then
            MsgBox("KEY无效或无法连接服务,Invalid key or no service")
        End If
        Return info
    End Function
End Module
