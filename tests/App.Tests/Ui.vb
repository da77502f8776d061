Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' Runs the program's code on one UI thread, as the program does, with its data folder made
''' from the shipped schema and the sample data, the site stand-in serving the sample pages, and
''' every message box answered (Answer) and its text kept in Messages.
''' </summary>
Public Module Ui
    ''' <summary>
    ''' Each message box's text is appended here by AnswerBoxes; tests clear the list before the
    ''' step they check.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>The path typed into the next file dialog; other dialogs are confirmed with OK.</summary>
    Public FileName As String
    ''' <summary>
    ''' A fixed folder in the temp directory, created once when the module loads and shared by every
    ''' test in the run.
    ''' </summary>
    Public ReadOnly DataFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tipster-tests")).FullName
    ''' <summary>
    ''' Actions queued here by Run are carried out one at a time, in order, by RunLoop on the single
    ''' UI thread.
    ''' </summary>
    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private uiThread As Thread

    Public Function Repo(relative As String) As String
        ' The base directory sits five levels below the repository root, so relative paths such as
        ' "stubs/data/..." resolve from the root.
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../..", relative))
    End Function

    ''' <summary>Makes a database file from its schema and sample rows.</summary>
    Public Function AppFile(name As String) As String
        ' Only the path is built, under the tipsterGOLD folder in DataFolder; no file is made
        ' here.
        Return Path.Combine(DataFolder, "tipsterGOLD", name)
    End Function

    ''' <summary>Waits for the program's asynchronous work, pumping its events.</summary>
    Public Sub PumpUntil(done As Func(Of Boolean))
        Dim t0 = Now
        ' After 20 seconds it returns without any signal, so the caller must check its condition
        ' again.
        Do Until done() OrElse (Now - t0).TotalSeconds > 20
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Public Sub MakeDb(file As String, ParamArray sqlFiles As String())
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' An old file is deleted so each run starts from the schema; the files are joined in order
        ' into one command, so the schema must come before the rows that need its tables.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using db As New SqliteConnection("Data Source=" & file), cmd = db.CreateCommand()
            db.Open()
            cmd.CommandText = String.Concat(sqlFiles.Select(Function(f) IO.File.ReadAllText(Repo(f))))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs body in admin mode, which an empty 00kanri.id beside the program turns on.</summary>
    Public Sub InAdminMode(body As Action)
        Dim id = Path.Combine(F_myPath(), "00kanri.id")
        Try
            ' The main form is shown before the id file exists; subKanri then rereads the mode
            ' with the file in place.
            Run(Sub() My.MyProject.Forms.frm00Main.Show())
            IO.File.WriteAllText(id, "")
            Run(Sub()
                    subKanri()
                    body()
                End Sub)
        Finally
            ' Finally removes the id file and calls subKanri again even if body throws, so later
            ' tests run outside admin mode.
            IO.File.Delete(id)
            Run(Sub() subKanri())
        End Try
    End Sub

    Public Sub Run(body As Action)
        SyncLock work
            ' The lock lets only the first caller start the UI thread and build the data.
            If uiThread Is Nothing Then Start()
        End SyncLock
        Dim done As New ManualResetEventSlim
        Dim err As Exception = Nothing
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         ' The exception is caught on the UI thread so that done is still set; it
                         ' is rethrown on the caller's thread with the original kept as the inner
                         ' exception.
                         err = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    Private Sub Start()
        ' With XDG_CONFIG_HOME pointed at DataFolder, the program's tipsterGOLD folder lands
        ' there, where AppFile and the two MakeDb calls below point.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", DataFolder)
        Environment.SetEnvironmentVariable("NAR_SITE", "http://127.0.0.1:8090/")
        MakeDb(Path.Combine(DataFolder, "tipsterGOLD", "narbase.dat"), "src/Data/narbase.sql", "stubs/data/narbase.sql")
        MakeDb(Path.Combine(DataFolder, "tipsterGOLD", "RaceResult.dat"), "src/Data/RaceResult.sql", "stubs/data/RaceResult.sql")
        MakeDb(Repo("stubs/Site/pages/racedata.example/nar/RaceResult.dat"), "src/Data/RaceResult.sql", "stubs/data/RaceResult.sql")
        MakeDb("/VB/NarTipsterGOLD/DB/Rana.mdb", "src/Data/Rana.sql", "stubs/data/Rana.sql")
        MakeDb("/VB/NarTipsterGOLD/DB/JraVanDbNew.mdb", "src/Data/JraVanDbNew.sql", "stubs/data/JraVanDbNew.sql")
        MakeDb("/VB/NarTipsterGOLD/DB/NAR_data.dat", "src/Data/NAR_data.sql", "stubs/data/NAR_data.sql")
        Directory.SetCurrentDirectory(DataFolder)
        Dim site As New Thread(Sub() Global.Site.Main({"http://127.0.0.1:8090/", Repo("stubs/Site/pages")})) With {.IsBackground = True}
        site.Start()
        uiThread = New Thread(AddressOf RunLoop) With {.IsBackground = True}
        ' Windows Forms needs a single-threaded apartment for its dialogs.
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
    End Sub

    Private Sub RunLoop()
        ' A Windows Forms timer ticks on this thread even while a modal box runs its own message
        ' loop, so boxes opened inside an action still get answered.
        Dim answerer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler answerer.Tick, AddressOf AnswerBoxes
        answerer.Start()
        ' GetConsumingEnumerable blocks until Run adds work, so the thread lives for the whole
        ' test run.
        For Each action In work.GetConsumingEnumerable()
            action()
        Next
    End Sub

    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) Not x.IsDisposed).ToList()
            ' The box is found by the internal type name and private field of the Windows Forms
            ' implementation; setting DialogResult closes the modal box with Answer.
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(CStr(text.GetValue(f)))
                f.DialogResult = Answer
            ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible Then
                ' A file dialog's editable combo box takes FileName; dialogs without one are just
                ' confirmed.
                Dim nameBox = f.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                If nameBox IsNot Nothing Then nameBox.Text = FileName
                Dim confirm = f.Controls.OfType(Of Button)().First(Function(b) {"OK", "Save", "Open"}.Contains(b.Text))
                ' BeginInvoke defers the click until this tick handler has returned.
                f.BeginInvoke(New Action(AddressOf confirm.PerformClick))
            End If
        Next
    End Sub
End Module
