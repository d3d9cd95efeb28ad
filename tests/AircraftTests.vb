Public Class AircraftTests

    Private Shared Function Listed(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    Private Shared Sub Pick(ByVal f As frmAircraft, ByVal reg As String)
        f.tbCntrl.SelectedIndex = 1
        Press(f.btnAll)
        f.lstView.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = reg).Selected = True
    End Sub

    <Fact>
    Public Sub AnAircraftIsAddedListedArchivedAndListedWithAll()
        Fresh()
        Ui(Sub()
               Dim f As frmAircraft = Open(Of frmAircraft)()
               f.txtReg.Text = "G-NEWA"
               f.txtType.Text = "C172"
               f.txtMake.Text = "Cessna"
               f.cmbClass.Text = "Landplane"
               f.cmbEngine.Text = "Piston"
               f.chkRetract.CheckState = CheckState.Checked
               Press(f.btnUpdate)
               f.txtType.Text = "C172S"
               Press(f.btnUpdate)
               f.tbCntrl.SelectedIndex = 1
               Assert.Equal({"G-NEWA"}, Listed(f.lstView))
               f.lstView.Items(0).Selected = True
               Assert.Equal("Cessna", f.txtMake.Text)
               f.chkArchive.CheckState = CheckState.Checked
               Press(f.btnUpdate)
               f.tbCntrl.SelectedIndex = 1
               Press(f.btnSearch)
               Assert.Empty(Listed(f.lstView))
               Assert.Equal("0 Records.", f.lblRecords.Text)
               Press(f.btnAll)
               Assert.Equal({"G-NEWA"}, Listed(f.lstView))
               Assert.Equal(3, f.lstView.Columns.Count)
           End Sub)
        Assert.Equal({"Succesful update: Aircraft record updated", "Succesful update: Aircraft record updated", "Succesful update: Aircraft record updated", "No data: No records could be found"}, Seen)
        Assert.Equal("Cessna|C172S|1|1", Convert.ToString(Scalar("SELECT strMake || '|' || strType || '|' || blnRetract || '|' || blnArchive FROM tblAircraft")))
    End Sub

    <Fact>
    Public Sub RenameCarriesTheEntriesAndAUsedAircraftIsNotDeleted()
        Fresh()
        Seed()
        Ui(Sub()
               Dim f As frmAircraft = Open(Of frmAircraft)()
               Pick(f, "G-SING")
               f.txtReg.Text = "G-SONG"
               Press(f.btnUpdate)
               Pick(f, "G-SONG")
               Press(f.btnDelete)
               Exec("DELETE FROM tblLogtxt WHERE strRegn = 'G-TWIN'")
               Pick(f, "G-TWIN")
               Press(f.btnDelete)
           End Sub)
        Assert.Equal("G-SONG", Scalar("SELECT strRegn FROM tblLogtxt"))
        Assert.Equal("G-SONG", Scalar("SELECT group_concat(strReg) FROM tblAircraft"))
        Assert.Contains("FOREIGN KEY constraint failed", Seen(1))
        Assert.Equal("Deleted: Aircraft deleted", Seen(2))
    End Sub

    <Fact>
    Public Sub ChangingMultiMovesTheLoggedHours()
        Fresh()
        Seed()
        Ui(Sub()
               Dim f As frmAircraft = Open(Of frmAircraft)()
               Pick(f, "G-SING")
               f.txtReg.Text = "G-MULT"
               f.chkMulti.CheckState = CheckState.Checked
               Press(f.btnUpdate)
               Assert.Equal("1|2|0|0", Convert.ToString(Scalar("SELECT printf('%g|%g|%g|%g', P1_day_ME, Dual_night_ME, P1_day_SE, Dual_night_SE) FROM tblLogtxt WHERE ID = 1")))
               Pick(f, "G-MULT")
               f.chkMulti.CheckState = CheckState.Unchecked
               Press(f.btnUpdate)
           End Sub)
        Assert.Equal("1|2|0|0", Convert.ToString(Scalar("SELECT printf('%g|%g|%g|%g', P1_day_SE, Dual_night_SE, P1_day_ME, Dual_night_ME) FROM tblLogtxt WHERE ID = 1")))
        Assert.Equal(False, Scalar("SELECT blnMulti FROM tblAircraft WHERE strReg = 'G-MULT'"))
    End Sub
End Class
