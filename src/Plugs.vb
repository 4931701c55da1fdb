' The tool hub that the ribbon button opens: one button for each tool window.
Public Class Plugs
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button_model As New Button With {.Text = "建表工具", .Location = New Point(12, 12), .Size = New Size(110, 30)}
    Friend WithEvents Button_advanceexp As New Button With {.Text = "高级数据导出", .Location = New Point(134, 12), .Size = New Size(110, 30)}

    Public Sub New()
        Me.Controls.Add(Me.Button_model)
        Me.Controls.Add(Me.Button_advanceexp)
        ' The size fits the two 110-wide buttons with 12-pixel margins: 134 + 110 + 12 gives a
        ' width of 256, and 12 + 30 + 12 gives a height of 54.
        Me.ClientSize = New Size(256, 54)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "智慧数据"
        Me.TopMost = True
    End Sub

    Private Sub Button_model_Click(sender As Object, e As EventArgs) Handles Button_model.Click
        ' Each click builds a new window, so repeated clicks open separate instances. Show is
        ' modeless, so the hub stays usable while they are open.
        Dim f As New model
        f.Show()
    End Sub

    Private Sub Button_advanceexp_Click(sender As Object, e As EventArgs) Handles Button_advanceexp.Click
        Dim f As New advanceexp
        f.Show()
    End Sub
End Class
