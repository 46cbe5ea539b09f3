Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' A database made from the shipped schema with a few rows, in a new folder that
''' QUOTE_DATA_DIR points the OleDb stand-in at; and a way to answer the dialogs a form raises.
''' </summary>
Public Module TestDb

    Public Sub NewDatabase()
        ' A new GUID-named folder for each call keeps each test's database apart from every
        ' earlier one.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "quote-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' Open reads QUOTE_DATA_DIR on every call, so all later connections go to this new folder.
        Environment.SetEnvironmentVariable("QUOTE_DATA_DIR", dir)
        ' The schema script is read from beside the test assembly and runs with the seed rows as
        ' one command.
        Dim schema As String = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "Quotation.sql"))
        Execute(schema & "INSERT INTO payterms VALUES ('COD'); INSERT INTO payterms VALUES ('30 DAYS');" &
            "INSERT INTO CustomerName (CustomerID, CustomerName) VALUES ('C001', 'Acme Corp');" &
            "INSERT INTO CustomerName (CustomerID, CustomerName) VALUES ('C002', 'Bolt Ltd');" &
            "INSERT INTO ProductList VALUES ('P100', 'Steel shelf', 'Shelf', '2x1', 25.50);" &
            "INSERT INTO ProductList VALUES ('P200', 'Bin', 'Box', '1x1', 10);")
    End Sub

    Private Function Open() As SqliteConnection
        ' SQLite creates the file on first open, so the first Execute in NewDatabase makes the
        ' database.
        Dim cn As New SqliteConnection("Data Source=" & IO.Path.Combine(Environment.GetEnvironmentVariable("QUOTE_DATA_DIR"), "Quotation.mdb"))
        cn.Open()
        Return cn
    End Function

    Public Sub Execute(ByVal sql As String)
        Using cn As SqliteConnection = Open(), cmd As New SqliteCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Query(ByVal sql As String) As DataTable
        Using cn As SqliteConnection = Open(), da As New SqliteDataAdapter(sql, cn)
            Query = New DataTable
            da.Fill(Query)
        End Using
    End Function

    ''' <summary>
    ''' Runs click while a timer answers each modal dialog it raises with answer; returns the
    ''' texts of the message boxes, in order.
    ''' </summary>
    Public Function Dialogs(ByVal click As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim answered As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread, and the modal loop a dialog runs inside
        ' click keeps delivering its ticks every 100 ms.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied first because closing one changes
                               ' OpenForms.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal Then Continue For
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       ' Each message box adds its text to seen and is closed,
                                       ' which ends its modal loop so click can go on.
                                       seen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   ElseIf answer IsNot Nothing AndAlso answered.Add(f) Then
                                       Dim form As Form = f
                                       ' BeginInvoke runs answer after this tick returns, on the
                                       ' dialog's own loop; form is a separate variable captured
                                       ' for the closure.
                                       f.BeginInvoke(Sub() answer(form))
                                   End If
                               Next
                           End Sub
        t.Start()
        click()
        t.Stop()
        Return seen
    End Function

    Public Function Shown(Of T As {Form, New})() As T
        Dim f As New T
        f.Show()
        ' DoEvents handles messages posted while showing, so the form is settled before a test
        ' clicks.
        Application.DoEvents()
        Return f
    End Function

End Module
