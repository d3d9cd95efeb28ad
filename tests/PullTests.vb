''' <summary>The SQL data pull over RDA; the server's catalog is the SQLite file &lt;catalog&gt;.sdf in ELOG_RDA_SERVER.</summary>
Public Class PullTests
    ''' <summary>
    ''' Scratch folder for the pull's server side; MakeServer deletes and recreates it on every call
    ''' and points ELOG_RDA_SERVER at it, so no catalog from an earlier test remains.
    ''' </summary>
    Private Shared ReadOnly Server As String = Path.Combine(Path.GetTempPath(), "elog-rda-server")

    ''' <summary>
    ''' Without a catalog the server folder stays empty, so a pull has nothing to fetch; with one,
    ''' NavDB.sdf is built from the program's own schema script plus one owner, aircraft, commander
    ''' and entry.
    ''' </summary>
    Private Shared Sub MakeServer(ByVal withCatalog As Boolean)
        If Directory.Exists(Server) Then Directory.Delete(Server, True)
        Directory.CreateDirectory(Server)
        Environment.SetEnvironmentVariable("ELOG_RDA_SERVER", Server)
        If Not withCatalog Then Return
        Dim catalog As String = Path.Combine(Server, "NavDB.sdf")
        ' The seeded entry's 2.5 hours plus the 10 starting hours give the 12.5 hrs / 1 records
        ' the main window must show after the pull.
        Exec(File.ReadAllText(Source("src/eLog.sql")) &
             "UPDATE tblAdmin SET strOwner = 'Pat Morgan', blnRegistered = 1;" &
             "INSERT INTO tblAircraft VALUES ('G-PULL', 'Piper', 'PA28', 'Landplane', 'Piston', 0, 0, 0, 0);" &
             "INSERT INTO tblCommanders (strName, blnArchive) VALUES ('J Smith', 0);" &
             "INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, FltTime, P1_day_SE, blnPending) VALUES (1, '2026-11-01 00:00:00', 'G-PULL', 'P1', 'J Smith', 2.5, 2.5, 0);" &
             "INSERT INTO tblBIF (intReg, datDate, strType, strClass, blnMulti, strEngine, blnRetract, blnTailwheel, BI_P1_day_SE) VALUES (1, '2020-01-01 00:00:00', 'C152', 'Landplane', 0, 'Piston', 0, 0, 10)", catalog)
    End Sub

    <Fact>
    Public Sub TheMainWindowsSqlButtonPullsALogbookToWorkWith()
        ' With no local logbook the main window offers btnSQL, which this test needs.
        Fresh(withDb:=False)
        MakeServer(withCatalog:=True)
        Ui(Sub()
               Dim main As frmMain = StartMain()
               ' Queued in the order the pull's dialogs appear: the confirming question first,
               ' then the two messages that follow it.
               Answer("Yes", "OK", "OK")
               Press(main.btnSQL)
               ' The label fills only after the pull completes, so wait for it for up to five
               ' seconds.
               Pump(Function() main.lblOwner.Text <> "", 5)
               Assert.Equal("Pat Morgan", main.lblOwner.Text)
               Assert.Equal("12.5 hrs / 1 records", main.lblSummary1.Text)
               Assert.False(main.btnSQL.Visible)
               ' the constraints took effect: a renamed aircraft carries its entries
               Dim f As frmAircraft = Open(Of frmAircraft)()
               ' Second tab, first aircraft, renamed and saved; the pulled file must keep its
               ' foreign keys for the entry to follow.
               f.tbCntrl.SelectedIndex = 1
               f.lstView.Items(0).Selected = True
               f.txtReg.Text = "G-PULD"
               Press(f.btnUpdate)
               Assert.Equal("G-PULD", Scalar("SELECT strRegn FROM tblLogtxt"))
               ' The pulled tblLogtxt carries three foreign keys.
               Assert.Equal(3L, Scalar("SELECT COUNT(*) FROM pragma_foreign_key_list('tblLogtxt')"))
               ' the admin screen's button, shown for this owner, pulls the server's logbook again
               Dim admin As frmAdmin = Open(Of frmAdmin)()
               Answer("Yes", "OK", "OK")
               ' Pulling again replaces the local file with the server's catalog, which still has
               ' the old registration.
               Press(admin.btnSQL)
               Assert.Equal("Pat Morgan", admin.txtOwner.Text)
               admin.Close()
           End Sub)
        ' Each of the two pulls reports completion once, and that report is the last dialog
        ' answered.
        Assert.Equal(2, Seen.Where(Function(s) s = "eLog pull: eLog data pull operation completed succesfully.").Count())
        Assert.Equal("eLog pull: eLog data pull operation completed succesfully.", Seen.Last())
        ' The second pull undid the rename.
        Assert.Equal("G-PULL", Scalar("SELECT strRegn FROM tblLogtxt"))
    End Sub

    <Fact>
    Public Sub NoAnswersNothingAndAMissingServerIsReported()
        Fresh(withDb:=False)
        MakeServer(withCatalog:=False)
        Ui(Sub()
               Dim main As frmMain = StartMain()
               ' Declining the question must leave no logbook file behind.
               Answer("No")
               Press(main.btnSQL)
               Assert.False(File.Exists(DbFile))
               ' With no catalog on the server, the confirmation is followed by three error
               ' messages, each answered OK.
               Answer("Yes", "OK", "OK", "OK")
               Press(main.btnSQL)
               Pump()
               Assert.True(main.btnSQL.Visible)
               ' back on the main window: no logbook yet, so it says so again and keeps the button
               Dim before As Integer = Seen.Count
               ' Showing and closing another window reactivates the main window; the wait ends
               ' when that reactivation adds a dialog to Seen, here the missing-logbook report
               ' checked below.
               Dim other As New Form
               other.Show()
               Pump()
               other.Close()
               Pump(Function() Seen.Count > before, 5)
               Assert.True(main.btnSQL.Visible)
           End Sub)
        Assert.Equal("Could not connect to DB: Could not find eLog.sdf.", Seen.Last())
        Assert.Contains(Seen, Function(s) s.StartsWith("Pull SQL data module: A request to send data to the computer running IIS has failed."))
        Assert.Contains(Seen, Function(s) s.StartsWith("SQL Server CE error: Native error: "))
    End Sub
End Class
