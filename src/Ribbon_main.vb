' Ribbon handler that opens the Plugs form from the tools button unless the version check returns
' True.
Imports Microsoft.Office.Tools.Ribbon
Public Class Ribbon_main

    Private Sub tools_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles tools.Click
        If upload.check_Program_version() Then
            Exit Sub
        Else
            Dim f As New Plugs
            f.Show()
        End If

    End Sub
End Class
