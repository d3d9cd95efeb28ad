''' <summary>
''' Checks what the main window shows at start-up for a new, a filled, a registered and a missing
''' logbook, and what its admin and help buttons do. Each test makes its logbook with Fresh, drives
''' the forms inside Ui and, once that block returns, checks the dialogs collected in Seen. To start
''' the main window a second time, a test closes cn and clears cnValid so that StartMain connects
''' again as the program does on launch.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FreshLogbookShowsOwnerNoEntriesAndUnregistered()
        Fresh()
        Ui(Sub()
               Dim main As frmMain = StartMain()
               Assert.Equal("<User undefined>", main.lblOwner.Text)
               Assert.Equal("No eLog entries exist.", main.lblSummary1.Text)
               Assert.True(main.lblRegistered.Visible)
               Assert.False(main.btnSQL.Visible)
               ' UpgradeBE made tblRoute once; a second start finds it there and says nothing
               cn.Close()
               cnValid = False
               main.Hide()
               main = StartMain()
               Assert.Equal("<User undefined>", main.lblOwner.Text)
               ' the owner set on the admin screen shows as soon as it closes
               Answer(New Action(Of Form)(Sub(d)
                                              DirectCast(d, frmAdmin).txtOwner.Text = "Kim Test"
                                              d.Close()
                                          End Sub))
               Press(main.btnAdmin)
               Assert.Equal("Kim Test", main.lblOwner.Text)
           End Sub)
        ' The second start must not create tblRoute a second time, and only one dialog is answered
        ' across the whole test.
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM sqlite_master WHERE name = 'tblRoute'"))
        Assert.Single(Seen)
    End Sub

    <Fact>
    Public Sub TotalsCountEntriesAndStartingSummary()
        ' A registered logbook hides lblRegistered.
        Fresh(registered:=True)
        Exec("INSERT INTO tblAircraft VALUES ('G-ABCD', 'Piper', 'PA28', 'Landplane', 'Piston', 0, 0, 0, 0);" &
             "INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, blnPending) VALUES (3, '2026-12-03 00:00:00', 'G-ABCD', 'P1', 'Self', 1);" &
             "INSERT INTO tblBIF (intReg, datDate, strType, strClass, blnMulti, strEngine, blnRetract, blnTailwheel, BI_P1_day_SE, BI_Dual_day_ME) VALUES (1, '2020-01-01 00:00:00', 'C152', 'Landplane', 0, 'Piston', 0, 0, 100, 20.5)")
        Ui(Sub()
               ' a pending entry with no flight time yet adds nothing
               Dim main As frmMain = StartMain()
               ' Starting hours 100 + 20.5 = 120.5; the pending entry counts as a record but adds
               ' no hours.
               Assert.Equal("120.5 hrs / 1 records", main.lblSummary1.Text)
               ' Closing here lets the rows added below be read on the next start.
               cn.Close()
               cnValid = False
               main.Hide()
           End Sub)
        Exec("INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, FltTime, P1_day_SE, blnPending) VALUES (1, '2026-12-01 00:00:00', 'G-ABCD', 'P1', 'Self', 1.5, 1.5, 0);" &
             "INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, FltTime, P1_day_SE, blnPending) VALUES (2, '2026-12-02 00:00:00', 'G-ABCD', 'P1', 'Self', 2, 2, 0)")
        Ui(Sub()
               Dim main As frmMain = StartMain()
               ' 120.5 + 1.5 + 2 = 124 over three records.
               Assert.Equal("124 hrs / 3 records", main.lblSummary1.Text)
               Assert.False(main.lblRegistered.Visible)
           End Sub)
    End Sub

    <Fact>
    Public Sub NoDatabaseSaysSoAndShowsTheSqlButton()
        Fresh(withDb:=False)
        Ui(Sub()
               Dim main As frmMain = StartMain()
               Assert.True(main.btnSQL.Visible)
               Assert.Equal("", main.lblOwner.Text)
           End Sub)
        ' With no logbook the same message may come more than once, but it is the only kind of
        ' dialog shown.
        Assert.Equal("Could not connect to DB: Could not find eLog.sdf.", Seen.Distinct().Single())
    End Sub

    <Fact>
    Public Sub HelpButtonShowsTheHelpMessage()
        Fresh()
        Ui(Sub()
               Dim main As frmMain = StartMain()
               Press(main.btnHelp)
           End Sub)
        ' Pressing Help opens only the help message.
        Assert.Contains("eLog help file: The eLog help file is a Pocket Word document called eLog.doc", Seen.Single())
    End Sub
End Class
