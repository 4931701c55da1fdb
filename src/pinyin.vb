Module chinese_spell
    ''' <summary>
    ''' The first letter of the pinyin of one character of GB2312 level 1, found from its GB2312
    ''' code: level 1 is in pinyin order, and each letter starts at the character below. Any
    ''' other character comes back unchanged.
    ''' </summary>
    Public Function pinyin(ByVal ch As String) As String
        Const letters As String = "ABCDEFGHJKLMNOPQRSTWXYZ"
        Const starts As String = "啊芭擦搭蛾发噶哈击喀垃妈拿哦啪期然撒塌挖昔压匝"
        Dim code As Integer = gb_code(ch)
        If code < gb_code("啊") Or code > gb_code("座") Then
            Return ch
        End If
        Dim i As Integer = starts.Length - 1
        Do While code < gb_code(starts(i))
            i = i - 1
        Loop
        Return letters(i)
    End Function

    Private Function gb_code(ByVal ch As String) As Integer
        Dim bytes() As Byte = System.Text.Encoding.GetEncoding("GB2312").GetBytes(ch)
        If bytes.Length <> 2 Then
            Return 0
        End If
        Return bytes(0) * 256 + bytes(1)
    End Function
End Module
