' Builds field names from text, either by joining a per-character pinyin lookup or by posting the
' text to a web translation service and swapping spaces for underscores. It also keeps the
' lowercase and uppercase checkboxes mutually exclusive and opens a web page carrying the user and
' domain.
Partial Public Class model

    Public Function getpy(ByVal str As String) As Object
        Dim result As Object = ""
        Dim i As Integer
        ' Mid is one-based, so each character is looked up in turn, and an empty string returns an
        ' empty result.
        For i = 1 To Len(str)
            result = result & pinyin(Mid(str, i, 1))
        Next
        Return result
    End Function

    Public Function geten(ByVal str As String) As String
        On Error GoTo ErrorHandler
        Dim response As String
        Dim pos As Integer
        Dim postData As String
        Dim url As String = "http://fanyi.youdao.com/translate"
        postData = "&i=" & System.Net.WebUtility.UrlEncode(str) & "&doctype=json&version"
        response = webconnect.GetWebData(url, postData)
        pos = InStr(response, "tgt")
        ' If the reply has no "tgt" key, the input comes back unchanged, just as it does on any
        ' request error.
        If pos = 0 Then Return str
        response = Mid(response, pos + 6, Len(response) - pos - 11)
        Return Replace(response, " ", "_")
ErrorHandler:
        Return str
    End Function

    Private Sub Button_Hue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Hue.Click
        Process.Start("https://www.dataservice.example/smartdata/api/?i=hue&user=" & user & "&domain=" & UserDomain)
    End Sub

    Private Sub CheckBox_lower_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox_lower.CheckedChanged
        If CheckBox_lower.Checked Then
            CheckBox_upper.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Unchecking the other box fires its handler, but that handler does nothing when its box is
    ''' cleared, so the two never loop.
    ''' </summary>
    Private Sub CheckBox_upper_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox_upper.CheckedChanged
        If CheckBox_upper.Checked Then
            CheckBox_lower.Checked = False
        End If
    End Sub


    Private Sub model_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

End Class
