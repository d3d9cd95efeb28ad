Public Class LogTests

    Private Shared Sub Setup(Optional ByVal hrsMin As Boolean = False)
        Fresh()
        Exec("INSERT INTO tblAircraft VALUES ('G-SING', 'Piper', 'PA28', 'Landplane', 'Piston', 0, 0, 0, 0);" &
             "INSERT INTO tblAircraft VALUES ('G-TWIN', 'Piper', 'PA34', 'Landplane', 'Piston', 1, 1, 0, 0);" &
             "INSERT INTO tblAircraft VALUES ('G-OLDS', 'Auster', 'J1', 'Landplane', 'Piston', 0, 0, 1, 1);" &
             "UPDATE tblAdmin SET blnHrsMin = " & If(hrsMin, "1", "0"))
    End Sub

    Private Shared Sub Fill(ByVal f As frmLog, ByVal reg As String, ByVal capacity As String, ByVal day As String, ByVal night As String)
        f.txtDate.Text = Today.AddDays(-2).ToString("dd MM yyyy")
        f.cmbReg.Text = reg
        f.cmbCapacity.Text = capacity
        f.cmbCommander.Text = "Self"
        f.txtDay.Text = day
        f.txtNight.Text = night
    End Sub

    Private Shared Function Row(ByVal id As Integer, ByVal columns As String) As String
        Return String.Join("|", Enumerable.Range(0, columns.Split(","c).Length).Select(
            Function(i) Convert.ToString(Scalar("SELECT " & columns.Split(","c)(i) & " FROM tblLogtxt WHERE ID = " & id))))
    End Function

    <Fact>
    Public Sub NewEntryLandsInItsColumnsAndShowsInSummaryAndMainTotals()
        Setup()
        Ui(Sub()
               Dim main As frmMain = StartMain()
               Dim f As frmLog = Open(Of frmLog)()
               Assert.Equal(Today.ToString("dd MM yyyy"), f.txtDate.Text)
               Assert.Equal({"G-SING", "G-TWIN"}, f.cmbReg.Items.Cast(Of String)())
               Fill(f, "G-SING", "P1", "1.5", "0.5")
               f.cmbRoute.Text = "EGKA-EGHR"
               f.txtDayLdg.Text = "2"
               f.txtRemarks.Text = "Circuits"
               Press(f.btnUpdate)
               f.tbCntrl.SelectedIndex = 3
               Assert.Equal("G-SING", f.lstView.Items(0).SubItems(1).Text)
               Assert.Equal("EGKA-EGHR", f.lstView.Items(0).SubItems(2).Text)
               Assert.Equal("1 Records.", f.lblRecords.Text)
               f.Close()
               Pump(Function() main.lblSummary1.Text <> "No eLog entries exist.", 5)
               Assert.Equal("2 hrs / 1 records", main.lblSummary1.Text)
           End Sub)
        Assert.Equal("Succesful update: Log entry updated", Seen.Single())
        Assert.Equal(Today.AddDays(-2).ToString("yyyy-MM-dd") & " 00:00:00|G-SING|P1|Self||2|1.5|0.5|2|Circuits|False",
                     Row(1, "datDate || '',strRegn,strCapacity,strCommander,strCoPilot,FltTime,P1_day_SE,P1_night_SE,DayLdg,Remarks,blnPending"))
        ' HouseKeeping turned the other columns' zeros into NULL
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblLogtxt WHERE Dual_day_SE = 0 OR P1_day_ME = 0 OR IFR = 0"))
    End Sub

    <Fact>
    Public Sub CapacityAndEnginesNameTheColumns()
        Setup()
        Ui(Sub()
               Dim f As frmLog = Open(Of frmLog)()
               Fill(f, "G-TWIN", "Dual", "1", "2")
               Press(f.btnUpdate)
               Fill(f, "G-TWIN", "P2", "3", "")
               Press(f.btnUpdate)
               Fill(f, "G-SING", "Dual", "", "4")
               f.cmbCoPilot.Text = "Self"
               Press(f.btnUpdate)
           End Sub)
        Assert.Equal("3|1|2|", Row(1, "FltTime,Dual_day_ME,Dual_night_ME,Dual_day_SE"))
        Assert.Equal("3|3||", Row(2, "FltTime,P2_day_ME,P1_day_ME,P2_night_ME"))
        Assert.Equal("4|4||Self", Row(3, "FltTime,Dual_night_SE,Dual_night_ME,strCoPilot"))
    End Sub

    <Fact>
    Public Sub SingleEngineP2AndMissingCaptainAreRefused()
        Setup()
        Ui(Sub()
               Dim f As frmLog = Open(Of frmLog)()
               Fill(f, "G-SING", "P3", "1", "")
               Press(f.btnUpdate)
               Fill(f, "G-SING", "P1", "1", "")
               f.cmbCommander.Text = ""
               Press(f.btnUpdate)
           End Sub)
        Assert.Equal({"Invalid data: P2 or P3 times are not valid for single engine aircraft",
                      "Unsuccesful update: Log entry not updated", "Unsuccesful update: Log entry not updated"}, Seen)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblLogtxt"))
    End Sub

    <Fact>
    Public Sub HoursAndMinutesAreEnteredAndShownAsHMm()
        Setup(hrsMin:=True)
        Ui(Sub()
               Dim f As frmLog = Open(Of frmLog)()
               Fill(f, "G-SING", "P1", "1:30", "0:45")
               f.txtIFR.Text = "0:15"
               ' whole hours, with no separator: a warning, then taken as hours
               f.txtSim.Text = "2"
               Press(f.btnUpdate)
               f.tbCntrl.SelectedIndex = 3
               f.lstView.Items(0).Selected = True
               Assert.Equal("1:30", f.txtDay.Text)
               Assert.Equal("0:45", f.txtNight.Text)
               Assert.Equal("0:15", f.txtIFR.Text)
           End Sub)
        Assert.Equal("2.25|1.5|0.75|0.25|2", Row(1, "FltTime,P1_day_SE,P1_night_SE,IFR,Simulator"))
        Assert.Equal({"eLog: Format error", "Succesful update: Log entry updated"}, Seen)
    End Sub

    <Fact>
    Public Sub SummaryListsTheLastSumDaysNewestFirst()
        Setup()
        For Each entry As String() In {New String() {"1", "-10", "A-B"}, New String() {"2", "-40", "C-D"}, New String() {"3", "-3", "E-F"}}
            Exec("INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, strRte, FltTime, blnPending) VALUES (" &
                 entry(0) & ", '" & Today.AddDays(CInt(entry(1))).ToString("yyyy-MM-dd") & " 00:00:00', 'G-SING', 'P1', 'Self', '" & entry(2) & "', 1, 0)")
        Next
        Ui(Sub()
               Dim f As frmLog = Open(Of frmLog)()
               f.tbCntrl.SelectedIndex = 3
               Assert.Equal({"E-F", "A-B"}, f.lstView.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text))
               Exec("UPDATE tblAdmin SET intSumDays = 60")
               Press(f.btnRefresh)
               Assert.Equal({"E-F", "A-B", "C-D"}, f.lstView.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text))
           End Sub)
    End Sub

    <Fact>
    Public Sub AnEntryIsEditedInPlaceAndDeleted()
        Setup()
        Exec("INSERT INTO tblLogtxt (ID, datDate, strRegn, strCapacity, strCommander, FltTime, P1_day_SE, blnPending) VALUES (7, '" &
             Today.ToString("yyyy-MM-dd") & " 00:00:00', 'G-SING', 'P1', 'Self', 1, 1, 0)")
        Ui(Sub()
               Dim f As frmLog = Open(Of frmLog)()
               f.tbCntrl.SelectedIndex = 3
               f.lstView.Items(0).Selected = True
               Assert.Equal(0, f.tbCntrl.SelectedIndex)
               Assert.Equal("G-SING", f.cmbReg.Text)
               Assert.Equal("P1", f.cmbCapacity.Text)
               Assert.Equal("1", f.txtDay.Text)
               f.cmbReg.Text = "G-TWIN"
               f.txtDay.Text = "2.5"
               Press(f.btnUpdate)
               Assert.Equal("2.5|2.5||G-TWIN", Row(7, "FltTime,P1_day_ME,P1_day_SE,strRegn"))
               Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM tblLogtxt"))
               f.tbCntrl.SelectedIndex = 3
               Press(f.btnRefresh)
               f.lstView.Items(0).Selected = True
               Press(f.btnDelete)
           End Sub)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblLogtxt"))
        Assert.Equal("Deleted: Log entry deleted", Seen.Last())
    End Sub

    <Fact>
    Public Sub RoutesAreSavedAndDeletedThroughTheInputBox()
        Setup()
        Ui(Sub()
               Dim main As frmMain = StartMain()
               Dim f As frmLog = Open(Of frmLog)()
               f.cmbRoute.Text = "EGKA-EGLL"
               Answer("OK")
               Press(f.btnRoute)
               Assert.Equal({"EGKA-EGLL"}, f.cmbRoute.Items.Cast(Of String)())
               Answer(New Action(Of Form)(Sub(box)
                                              DirectCast(box, frmInputBox).cmbRoute.SelectedIndex = 0
                                              Click(box, "Cancel")
                                          End Sub))
               Press(f.btnRoute)
               Assert.Empty(f.cmbRoute.Items)
           End Sub)
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM tblRoute"))
        Assert.Equal("EGKA-EGLL: Route deleted.", Seen(2))
    End Sub
End Class
