Public Class StartTests
    Implements IDisposable

    Private Sub Click_ribbon_button(ByVal addIn As ThisAddIn)
        ' The add-in builds one ribbon, and its tools button opens the hub.
        Dim ribbon As Ribbon_main = addIn.CreateRibbonObjects().Single()
        ribbon.tools.PerformClick()
    End Sub

    <Fact>
    Public Sub Ribbon_button_opens_the_hub_and_the_hub_opens_both_tools()
        UseService()
        Click_ribbon_button(Load("a"))
        Dim hub As Plugs = Application.OpenForms.OfType(Of Plugs)().Single()
        hub.Button_model.PerformClick()
        hub.Button_advanceexp.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of model)())
        Assert.Single(Application.OpenForms.OfType(Of advanceexp)())
    End Sub

    <Fact>
    Public Sub Newer_version_on_the_service_blocks_the_hub_after_a_message()
        UseService()
        File.WriteAllText(Path.Combine(ServiceData, "version"), "1.0.1.0")
        Try
            Assert.Equal(1, Answering(DialogResult.OK, Sub() Click_ribbon_button(Load("a"))))
        Finally
            ' The version file is shared by all tests, so it is put back even when the assert
            ' fails.
            File.WriteAllText(Path.Combine(ServiceData, "version"), "1.0.0.0")
        End Try
        Assert.Empty(Application.OpenForms.OfType(Of Plugs)())
    End Sub

    <Fact>
    Public Sub Hub_opens_when_the_service_does_not_answer()
        UseService(False)
        Click_ribbon_button(Load("a"))
        Assert.Single(Application.OpenForms.OfType(Of Plugs)())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub
End Class
