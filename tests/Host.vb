<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Joins the add-in to a stand-in workbook as the host does, and serves the stand-in data
' service from a folder the tests fill.
Friend Module Host
    Friend ReadOnly ServiceData As String = Folder()
    Private ReadOnly port As Integer = StartService()

    Friend Function Folder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Directory.CreateDirectory(path)
        Return path
    End Function

    Private Function StartService() As Integer
        Directory.CreateDirectory(Path.Combine(ServiceData, "keys"))
        File.WriteAllText(Path.Combine(ServiceData, "version"), "1.0.0.0")
        File.WriteAllText(Path.Combine(ServiceData, "glossary.txt"), "销量=sales volume" & vbLf)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim server As New Threading.Thread(Sub() DataService.Serve(listener, ServiceData)) With {.IsBackground = True}
        server.Start()
        Return CType(listener.LocalEndpoint, Net.IPEndPoint).Port
    End Function

    ' Requests go to the stand-in server, or, with serviceUp False, to a port nothing answers.
    Friend Sub UseService(Optional ByVal serviceUp As Boolean = True)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & If(serviceUp, port, 1))
    End Sub

    ' Opens these CSV lines as the active workbook and loads the add-in over it.
    Friend Function Load(ParamArray lines() As String) As ThisAddIn
        Dim file As String = Path.Combine(Folder(), "data.csv")
        IO.File.WriteAllLines(file, lines)
        Dim app As New Excel.Application()
        app.Workbooks.Open(file)
        Return New ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), app)
    End Function

    Friend Function Book() As Excel.Workbook
        Return manual_upload.Globals.ThisAddIn.Application.ActiveWorkbook
    End Function

    Friend Function Sheet() As Excel.Worksheet
        Return Book().ActiveSheet
    End Function

    ' Answers each dialog shown while action runs, as a user would: types the text, if any,
    ' and clicks the answer. Returns how many were shown.
    Friend Function Answering(ByVal answer As DialogResult, ByVal action As Action, Optional ByVal typed As String = Nothing) As Integer
        Dim shown As Integer = 0
        Using clicker As New Timer With {.Interval = 50}
            AddHandler clicker.Tick, Sub()
                                         For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                             shown += 1
                                             If typed IsNot Nothing Then box.Controls.OfType(Of TextBox)().Single().Text = typed
                                             box.DialogResult = answer
                                         Next
                                     End Sub
            clicker.Start()
            action()
        End Using
        Return shown
    End Function

    Friend Sub CloseForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub
End Module
