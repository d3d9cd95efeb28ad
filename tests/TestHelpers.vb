Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: every form runs on one UI thread, each test starts from a new logbook made from
''' src/eLog.sql, and the dialogs a job opens are answered here, not by changing the forms.
''' </summary>
Public Module TestHelpers
    Public Const DbFile As String = "/Program Files/eLog/eLog.sdf"
    Public Const TxtFile As String = "/My Documents/eLog/eLog.txt"

    ''' <summary>Title and text of each dialog answered since the last Fresh.</summary>
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly answers As New Queue(Of Object)
    Private ReadOnly handled As New HashSet(Of Form)
    Private pumpForm As Form
    Private pumpThread As Thread

    ''' <summary>Runs the action on the UI thread, where the program's forms live.</summary>
    Sub Ui(ByVal action As Action)
        ' Closing the main window ends the program's message loop (Application.Exit): start a new one.
        If pumpThread Is Nothing OrElse Not pumpThread.IsAlive Then
            Dim ready As New ManualResetEvent(False)
            pumpThread = New Thread(
                Sub()
                    pumpForm = New Form()
                    Dim handle As IntPtr = pumpForm.Handle
                    Dim ticker As New Windows.Forms.Timer With {.Interval = 50}
                    AddHandler ticker.Tick, AddressOf AnswerDialogs
                    ticker.Start()
                    ready.Set()
                    Application.Run()
                End Sub)
            pumpThread.IsBackground = True
            pumpThread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        pumpForm.Invoke(New MethodInvoker(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub))
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Queues the answers to the next dialogs: a button's text, or an Action(Of Form) that fills
    ''' the dialog and closes it. A dialog with no answer queued, or without the queued button, gets OK.
    ''' </summary>
    Sub Answer(ByVal ParamArray replies() As Object)
        For Each reply As Object In replies
            answers.Enqueue(reply)
        Next
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible AndAlso handled.Add(f) Then
                Dim text As String = String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly) _
                    .Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f))).Where(Function(s) s <> ""))
                Seen.Add(f.Text & ": " & text)
                ' A message the window manager's timing adds (frmMain's Activated) gets OK and leaves the queued button.
                Dim reply As Object = "OK"
                If answers.Count > 0 AndAlso (TypeOf answers.Peek() IsNot String OrElse
                    Find(Of Button)(f).Any(Function(b) b.Text.Replace("&", "") = CStr(answers.Peek()))) Then reply = answers.Dequeue()
                ' Answered after this tick, so that a dialog the answer opens gets its own tick.
                Dim dialog As Form = f
                If TypeOf reply Is String Then
                    f.BeginInvoke(New MethodInvoker(Sub() Click(dialog, CStr(reply))))
                Else
                    f.BeginInvoke(New MethodInvoker(Sub() DirectCast(reply, Action(Of Form))(dialog)))
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Clicks the button of the form (or its children) whose text is caption.</summary>
    Sub Click(ByVal parent As Control, ByVal caption As String)
        Dim button As Button = Find(Of Button)(parent).FirstOrDefault(Function(b) b.Text.Replace("&", "") = caption)
        If button Is Nothing Then Throw New InvalidOperationException("No button " & caption & " on " & parent.Text)
        Press(button)
    End Sub

    ''' <summary>Clicks a button as a user does: once the screen shows what the last step changed.</summary>
    Sub Press(ByVal button As Button)
        Pump(Function() button.Visible, 1)
        If Not button.Visible Then Throw New InvalidOperationException("The button " & button.Text & " is hidden")
        button.PerformClick()
    End Sub

    ''' <summary>A control of a form that the test knows by name only.</summary>
    Function Ctl(Of T)(ByVal f As Form, ByVal name As String) As T
        Return DirectCast(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    Function Find(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Dim found As New List(Of T)
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then found.Add(DirectCast(child, T))
            found.AddRange(Find(Of T)(child))
        Next
        Return found
    End Function

    ''' <summary>Lets the UI thread handle its events for a while, or until done says so.</summary>
    Sub Pump(Optional ByVal done As Func(Of Boolean) = Nothing, Optional ByVal seconds As Double = 0.5)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop Until DateTime.Now > until OrElse (done IsNot Nothing AndAlso done())
    End Sub

    ''' <summary>A new logbook from src/eLog.sql, no eLog.txt, no storage card, no open dialogs.</summary>
    Sub Fresh(Optional ByVal registered As Boolean = False, Optional ByVal withDb As Boolean = True)
        Ui(Sub()
               cn.Close()
               cnValid = False
               BI_summed = False
               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                   If f IsNot pumpForm Then f.Dispose()
               Next
           End Sub)
        Seen.Clear()
        answers.Clear()
        Directory.CreateDirectory("/Program Files/eLog")
        Directory.CreateDirectory("/My Documents/eLog")
        For Each f As String In {DbFile, DbFile & ".tmp", TxtFile}
            File.Delete(f)
        Next
        For Each d As String In {"/Storage Card", "/SD Card"}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        If withDb Then
            Exec(File.ReadAllText(Source("src/eLog.sql")))
            If registered Then Exec("UPDATE tblAdmin SET blnRegistered = 1")
        End If
    End Sub

    ''' <summary>A single and a twin, a captain and a co-pilot, and entries flown on each aircraft.</summary>
    Sub Seed()
        Exec("INSERT INTO tblAircraft VALUES ('G-SING', 'Piper', 'PA28', 'Landplane', 'Piston', 0, 0, 0, 0);" &
             "INSERT INTO tblAircraft VALUES ('G-TWIN', 'Piper', 'PA34', 'Landplane', 'Piston', 1, 1, 0, 0);" &
             "INSERT INTO tblCommanders (strName, blnArchive) VALUES ('J Smith', 0);" &
             "INSERT INTO tblCoPilots (strName, blnArchive) VALUES ('A Jones', 0);" &
             "INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, strCoPilot, FltTime, P1_day_SE, Dual_night_SE, blnPending)" &
             " VALUES (1, '2026-11-01 00:00:00', 'G-SING', 'P1', 'J Smith', 'A Jones', 3, 1, 2, 0);" &
             "INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, FltTime, P2_day_ME, P1_night_ME, IFR, blnPending)" &
             " VALUES (2, '2026-11-02 00:00:00', 'G-TWIN', 'P2', 'Self', 4, 1.5, 2.5, 0.5, 0)")
    End Sub

    ''' <summary>A file of the repository, found from the test's folder upwards.</summary>
    Function Source(ByVal relative As String) As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(dir.FullName, relative))
            dir = dir.Parent
        Loop
        Return Path.Combine(dir.FullName, relative)
    End Function

    Function Exec(ByVal sql As String, Optional ByVal file As String = DbFile) As Integer
        Using connection As New SqliteConnection("Data Source=" & file), command As New SqliteCommand(sql, connection)
            connection.Open()
            Return command.ExecuteNonQuery()
        End Using
    End Function

    Function Scalar(ByVal sql As String) As Object
        Using connection As New SqliteConnection("Data Source=" & DbFile), command As New SqliteCommand(sql, connection)
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Shows the main window as the program starts it, and waits for its Activated event.</summary>
    Function StartMain() As frmMain
        Dim main As New frmMain
        main.Show()
        Pump(Function() main.lblOwner.Text <> "" OrElse Seen.Count > 0, 10)
        Return main
    End Function

    ''' <summary>Opens a screen as frmMain's buttons do, but without blocking, so the test can use it.</summary>
    Function Open(Of T As {Form, New})() As T
        If Not cnValid Then StartMain()
        Dim f As New T
        f.Show()
        Pump()
        Return f
    End Function
End Module
