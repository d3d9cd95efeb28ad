Option Explicit On
Imports System.Data.SqlServerCe

''' <summary>
''' The logbook. Each entry is one tblLogtxt row; tab 3 is the Summary page, which lists the
''' entries of the last intSumDays days.
''' </summary>
Public Class frmLog
    ''' <summary>
    ''' Holds the ID of each Summary row, indexed like the ListView items.
    ''' </summary>
    Dim logArray() As Long
    ''' <summary>
    ''' Read once in frmLog_Load from HrsMin(). HoursText and Hours both branch on it, so every hour
    ''' box is shown and read back in the same form. Changing the setting while the form is open has
    ''' no effect until the form is loaded again.
    ''' </summary>
    Dim blnHrsMin As Boolean

    ' The hour columns; the capacity and the aircraft's engines name the one a time goes to.
    Dim HourCols() As String = {"P1_day_SE", "Dual_day_SE", "P1_night_SE", "Dual_night_SE", "P1_day_ME", "P2_day_ME", _
        "P3_day_ME", "Dual_day_ME", "P1_night_ME", "P2_night_ME", "P3_night_ME", "Dual_night_ME"}

    Private Sub frmLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only rows with blnArchive = 0 are offered, so archived aircraft, commanders and
        ' co-pilots cannot be picked from these lists.
        FillCombo(cmbReg, "SELECT strReg FROM tblAircraft WHERE (blnArchive = 0) ORDER BY strReg")
        FillCombo(cmbCommander, "SELECT strName FROM tblCommanders WHERE (blnArchive = 0) ORDER BY strName")
        FillCombo(cmbCoPilot, "SELECT strName FROM tblCoPilots WHERE (blnArchive = 0) ORDER BY strName")
        FillCombo(cmbRoute, "SELECT strRoute FROM tblRoute ORDER BY strRoute")
        blnHrsMin = HrsMin()
        ' Setting the date shows Update, so the buttons are hidden after it.
        txtDate.Text = DateAndTime.Today.ToString("dd MM yyyy")
        btnUpdate.Visible = False
        btnDelete.Visible = False
        ' The form opens on a blank entry, so New has nothing to clear yet.
        btnNew.Visible = False
        btnRefresh.Visible = False
    End Sub

    ''' <summary>
    ''' Clears the items before adding, so a second call replaces the list instead of appending to
    ''' it (btnRoute_Click refills cmbRoute this way). The first column of every row is read with
    ''' GetString and must not be NULL.
    ''' </summary>
    Private Sub FillCombo(ByVal cmb As ComboBox, ByVal sql As String)
        Dim cmd As New SqlCeCommand(sql, cn)
        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        cmb.Items.Clear()
        Do While rdr.Read()
            cmb.Items.Add(rdr.GetString(0))
        Loop
        rdr.Close()
    End Sub

    Private Sub tbCntrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCntrl.SelectedIndexChanged
        If tbCntrl.SelectedIndex = 3 Then 'summary
            ' chk flags that the list was bound once; later visits keep it until Refresh.
            If chk.Checked = False Then
                chk.Checked = True
                bindLog()
            End If
            ' Field_Changed never shows Update on this tab, so it is hidden here to match.
            btnUpdate.Visible = False
            btnRefresh.Visible = True
        Else
            btnRefresh.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True once the list is bound. It returns False when no entry is in range, or when an
    ''' error is caught and the Function ends with its default value. Callers ignore the result.
    ''' </summary>
    Private Function bindLog() As Boolean
        Dim cmd As New SqlCeCommand("SELECT intSumDays FROM tblAdmin", cn)
        ' Example: intSumDays = 30 gives a bound 30 days before today, so entries dated from then
        ' up to today are listed. With no tblAdmin row, ExecuteScalar gives Nothing, CInt makes it
        ' 0 and only entries dated today or later show.
        Dim dtFrom As Date = DateAndTime.Today.AddDays(-CInt(cmd.ExecuteScalar))
        Dim numRows As Integer

        sql = "SELECT ID, datDate, strRegn, strRte FROM tblLogtxt WHERE (datDate >= @from) ORDER BY datDate DESC, ID DESC"
        cmd = New SqlCeCommand(sql, cn)
        cmd.Parameters.Add(New SqlCeParameter("@from", dtFrom))
        ' The same command, @from included, is counted by RowCount and then executed below, so the
        ' count and the list share one date bound.
        numRows = RowCount(cmd)
        If numRows = 0 Then
            lstView.Items.Clear()
            MsgBox("No records could be found", MsgBoxStyle.Critical, "No data")
            Return False
        End If
        ' ReDim takes the upper bound, so 5 rows give slots 0 to 5; only 0 to numRows - 1 are
        ' written.
        ReDim logArray(numRows)
        lblRecords.Text = CStr(numRows) & " Records."
        numRows = 0
        Try
            Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
            lstView.Items.Clear()
            Do While rdr.Read()
                Dim itm As New ListViewItem(CDate(rdr.Item("datDate")).ToString("dd MMM yyyy"))
                itm.SubItems.Add(CStr(rdr.Item("strRegn")))
                ' A NULL route adds no sub-item, so the route column stays empty for that row.
                If Not IsDBNull(rdr.Item("strRte")) Then itm.SubItems.Add(CStr(rdr.Item("strRte")))
                lstView.Items.Add(itm)
                ' Items and IDs are added in the same order, so a ListView index also indexes
                ' logArray; lstView_SelectedIndexChanged relies on this.
                logArray(numRows) = CLng(rdr.Item("ID"))
                numRows += 1
            Loop
            rdr.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Bind eLog error")
        End Try
    End Function

    Private Sub lstView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.SelectedIndexChanged
        ' The event also fires when the selection is cleared; with nothing selected there is no
        ' entry to load.
        If lstView.SelectedIndices.Count = 0 Then Exit Sub
        Dim lngID As Long = logArray(lstView.SelectedIndices(0))
        ' Clearing first means a column that is NULL in this row leaves its box blank instead of
        ' keeping the previous entry's text.
        ClearControls()
        Dim cmd As New SqlCeCommand("SELECT * FROM tblLogtxt WHERE (ID = @id)", cn)
        cmd.Parameters.Add(New SqlCeParameter("@id", lngID))

        ' The fields are filled while Summary is selected, so Update stays hidden.
        Try
            Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
            ' If no row has this ID, for instance because it was deleted since the list was bound,
            ' Read returns False. The first field access then throws and the Catch below reports
            ' it.
            rdr.Read()
            ' A non-empty txtID makes UpdateDB issue an UPDATE of this row, and it is the ID
            ' btnDelete_Click removes.
            txtID.Text = CStr(lngID)
            txtDate.Text = CDate(rdr("datDate")).ToString("dd MMM yyyy")
            cmbReg.Text = rdr("strRegn")
            cmbCapacity.Text = rdr("strCapacity")
            cmbCommander.Text = rdr("strCommander")
            If Not IsDBNull(rdr("strCoPilot")) Then cmbCoPilot.Text = rdr("strCoPilot")
            If Not IsDBNull(rdr("strRte")) Then cmbRoute.Text = rdr("strRte")
            ' UpdateDB writes the day time into just one of these columns and 0 into the rest, so
            ' the sum gives that value back. For example, P1_day_ME = 1.5 with the others 0 shows
            ' 1.5, or its h:mm form when blnHrsMin is set.
            txtDay.Text = HoursText(rdr, "P1_day_SE", "Dual_day_SE", "P1_day_ME", "P2_day_ME", "P3_day_ME", "Dual_day_ME")
            txtNight.Text = HoursText(rdr, "P1_night_SE", "Dual_night_SE", "P1_night_ME", "P2_night_ME", "P3_night_ME", "Dual_night_ME")
            txtIFR.Text = HoursText(rdr, "IFR")
            txtSim.Text = HoursText(rdr, "Simulator")
            txtInstruct.Text = HoursText(rdr, "Instructor")
            If Not IsDBNull(rdr("InstApps")) Then txtInstApps.Text = CStr(rdr("InstApps"))
            If Not IsDBNull(rdr("DayLdg")) Then txtDayLdg.Text = CStr(rdr("DayLdg"))
            If Not IsDBNull(rdr("NightLdg")) Then txtNightLdg.Text = CStr(rdr("NightLdg"))
            If Not IsDBNull(rdr("NavAids")) Then txtNavAids.Text = rdr("NavAids")
            If Not IsDBNull(rdr("Place")) Then txtPlace.Text = rdr("Place")
            If Not IsDBNull(rdr("Remarks")) Then txtRemarks.Text = rdr("Remarks")
            ' This only ever checks the box; ClearControls above has already unchecked it for
            ' entries that are not pending.
            If rdr("blnPending") = True Then chkPending.Checked = True
            rdr.Close()

            ' Switching to the entry tab raises tbCntrl_SelectedIndexChanged, which hides Refresh.
            ' Update is hidden again because nothing has been edited yet.
            tbCntrl.SelectedIndex = 0
            btnUpdate.Visible = False
            btnDelete.Visible = True
            btnNew.Visible = True
            btnRefresh.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fill in controls module")
        End Try
    End Sub

    ''' <summary>
    ''' The sum of the named columns as an hours box shows it, h:mm when HrsMin is set; empty when
    ''' all are NULL.
    ''' </summary>
    Private Function HoursText(ByVal rdr As SqlCeDataReader, ByVal ParamArray cols() As String) As String
        Dim total As Double
        Dim found As Boolean
        For Each col As String In cols
            If Not IsDBNull(rdr(col)) Then
                total += CDbl(rdr(col))
                found = True
            End If
        Next
        ' A stored 0 counts as found and shows as 0, so only columns that are all NULL give a
        ' blank box.
        If Not found Then Return ""
        If blnHrsMin Then Return Hm(total)
        Return IBstr(Math.Round(total, 1))
    End Function

    ''' <summary>
    ''' Reads a box by the same setting HoursText used to fill it, so a time shown and saved back
    ''' keeps its unit.
    ''' </summary>
    Private Function Hours(ByVal txt As TextBox) As Double
        If blnHrsMin Then Return Mh(txt.Text)
        Return Nz(txt.Text)
    End Function

    ''' <summary>
    ''' Returns False, with no message of its own, when the date, aircraft, capacity or captain is
    ''' empty, when P2 or P3 is logged on a single engine aircraft, or when an error is caught.
    ''' </summary>
    Private Function UpdateDB() As Boolean
        If txtDate.Text = "" Or cmbReg.Text = "" Or cmbCapacity.Text = "" Or cmbCommander.Text = "" Then
            Exit Function
        End If
        Try
            ' CDate parses by the current culture; text it can't read throws, and the Catch
            ' reports it and returns False.
            Dim dtDate As Date = CDate(txtDate.Text)
            Dim dblDay As Double = Hours(txtDay)
            Dim dblNight As Double = Hours(txtNight)
            ' The result is used as the suffix of the hour column names, so only a value that ends
            ' some HourCols entry (SE or ME) puts the times into a column.
            Dim strEngine As String = SingleMulti(cmbReg.Text)
            ' This case shows its own message before returning False, so btnUpdate_Click's failure
            ' message follows it.
            If strEngine = "SE" And (cmbCapacity.Text = "P2" Or cmbCapacity.Text = "P3") Then
                MsgBox("P2 or P3 times are not valid for single engine aircraft", MsgBoxStyle.Critical, "Invalid data")
                Exit Function
            End If
            ' Example: capacity P1 on an ME aircraft gives P1_day_ME and P1_night_ME. A name that
            ' matches no HourCols entry leaves every hour column 0, while FltTime still holds the
            ' total.
            Dim strDayCol As String = cmbCapacity.Text & "_day_" & strEngine
            Dim strNightCol As String = cmbCapacity.Text & "_night_" & strEngine

            Dim cmd As SqlCeCommand
            ' The 30 names here are both the column names and, with @ in front, the parameter
            ' names added below. A field added to this list needs its parameter added too.
            Dim fields As New ArrayList
            fields.AddRange(New String() {"ID", "datDate", "strRegn", "strCapacity", "strCommander", "strCoPilot", "strRte", "FltTime"})
            fields.AddRange(HourCols)
            fields.AddRange(New String() {"Simulator", "IFR", "Instructor", "InstApps", "DayLdg", "NightLdg", "NavAids", "Place", "Remarks", "blnPending"})
            Dim lngID As Long
            If txtID.Text = "" Then
                lngID = AutoNumber()
                sql = "INSERT INTO tblLogtxt (" & Join(fields.ToArray(), ", ") & ") VALUES (@" & Join(fields.ToArray(), ", @") & ")"
            Else
                lngID = CLng(txtID.Text)
                sql = "UPDATE tblLogtxt SET "
                For Each field As String In fields
                    sql &= field & " = @" & field & ", "
                Next
                ' The loop leaves a trailing comma and space, which Left cuts off. SET also
                ' assigns ID = @ID, the same value the WHERE matches, so the ID is unchanged.
                sql = Strings.Left(sql, Len(sql) - 2) & " WHERE (ID = @ID)"
            End If
            cmd = New SqlCeCommand(sql, cn)
            ' One parameter set serves both statements: @ID is the new ID in an INSERT and the row
            ' key in an UPDATE.
            cmd.Parameters.Add(New SqlCeParameter("@ID", lngID))
            cmd.Parameters.Add(New SqlCeParameter("@datDate", dtDate))
            cmd.Parameters.Add(New SqlCeParameter("@strRegn", cmbReg.Text))
            cmd.Parameters.Add(New SqlCeParameter("@strCapacity", cmbCapacity.Text))
            cmd.Parameters.Add(New SqlCeParameter("@strCommander", cmbCommander.Text))
            ' No co-pilot leaves strCoPilot NULL.
            If cmbCoPilot.Text = "" Then
                cmd.Parameters.Add(New SqlCeParameter("@strCoPilot", DBNull.Value))
            Else
                cmd.Parameters.Add(New SqlCeParameter("@strCoPilot", cmbCoPilot.Text))
            End If
            ' An empty route is stored as an empty string, not NULL as for the co-pilot; both show
            ' as a blank box when the entry is loaded.
            cmd.Parameters.Add(New SqlCeParameter("@strRte", cmbRoute.Text))
            ' FltTime is the entry's total, day plus night, whichever columns below receive it.
            cmd.Parameters.Add(New SqlCeParameter("@FltTime", dblDay + dblNight))
            ' Each hour column gets 0 except the two chosen above. For example, day 1.5 and night
            ' 0.5 as P1 on ME store P1_day_ME = 1.5, P1_night_ME = 0.5 and 0 in the other ten.
            For Each col As String In HourCols
                Dim dblValue As Double = 0
                If col = strDayCol Then dblValue += dblDay
                If col = strNightCol Then dblValue += dblNight
                cmd.Parameters.Add(New SqlCeParameter("@" & col, dblValue))
            Next
            cmd.Parameters.Add(New SqlCeParameter("@Simulator", Hours(txtSim)))
            cmd.Parameters.Add(New SqlCeParameter("@IFR", Hours(txtIFR)))
            cmd.Parameters.Add(New SqlCeParameter("@Instructor", Hours(txtInstruct)))
            cmd.Parameters.Add(New SqlCeParameter("@InstApps", CInt(Nz(txtInstApps.Text))))
            cmd.Parameters.Add(New SqlCeParameter("@DayLdg", CInt(Nz(txtDayLdg.Text))))
            cmd.Parameters.Add(New SqlCeParameter("@NightLdg", CInt(Nz(txtNightLdg.Text))))
            cmd.Parameters.Add(New SqlCeParameter("@NavAids", txtNavAids.Text))
            cmd.Parameters.Add(New SqlCeParameter("@Place", txtPlace.Text))
            cmd.Parameters.Add(New SqlCeParameter("@Remarks", txtRemarks.Text))
            cmd.Parameters.Add(New SqlCeParameter("@blnPending", CheckBoxVal(chkPending)))
            ' Returns True only when a row changed. Updating an ID that is gone affects 0 rows and
            ' returns False, though the form is still cleared below.
            If cmd.ExecuteNonQuery() > 0 Then UpdateDB = True

            HouseKeeping()
            ' Clearing empties txtID, so the next save from the cleared form is a new entry.
            ClearControls()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Update logbook error")
        End Try
    End Function

    ''' <summary>
    ''' On an empty table MAX returns DBNull, CLng throws and the first ID is 1.
    ''' </summary>
    Private Function AutoNumber() As Long
        Try
            Dim findIndex As New SqlCeCommand("SELECT MAX(ID) AS MaxOfID FROM tblLogtxt", cn)
            ' MAX(ID) + 1: with IDs up to 41 the new ID is 42. Deleting the highest entry lets its
            ' ID be given out again.
            Return CLng(findIndex.ExecuteScalar.ToString()) + 1
        Catch ee As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Each assignment below raises Field_Changed, which shows Update unless Summary is the tab, so
    ''' callers hide Update after calling this.
    ''' </summary>
    Private Sub ClearControls()
        Me.SIP.Enabled = False  'close input panel
        txtID.Text = Nothing
        txtDate.Text = Nothing
        cmbReg.Text = Nothing
        ' Capacity is cleared by index, since SelectedIndexChanged is the event Field_Changed
        ' listens to for this box.
        cmbCapacity.SelectedIndex = -1
        cmbCommander.Text = Nothing
        cmbCoPilot.Text = Nothing
        cmbRoute.Text = Nothing
        txtDay.Text = Nothing
        txtNight.Text = Nothing
        txtIFR.Text = Nothing
        txtSim.Text = Nothing
        txtInstruct.Text = Nothing
        txtInstApps.Text = Nothing
        txtDayLdg.Text = Nothing
        txtNightLdg.Text = Nothing
        txtNavAids.Text = Nothing
        txtPlace.Text = Nothing
        txtRemarks.Text = Nothing
        chkPending.Checked = False
        btnDelete.Visible = False
        btnNew.Visible = True
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If UpdateDB() Then
            MsgBox("Log entry updated", MsgBoxStyle.Information, "Succesful update")
        Else
            MsgBox("Log entry not updated", MsgBoxStyle.Critical, "Unsuccesful update")
        End If
        ' Update is hidden on failure too, so after a failed save a further edit is needed to show
        ' it again.
        btnUpdate.Visible = False
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Delete is only shown after an entry is picked from the list, which set txtID. The
        ' Summary list is not rebound, so the deleted entry stays there until Refresh.
        Dim cmd As New SqlCeCommand("DELETE FROM tblLogtxt WHERE (ID = @id)", cn)
        cmd.Parameters.Add(New SqlCeParameter("@id", CLng(txtID.Text)))
        If cmd.ExecuteNonQuery() > 0 Then MsgBox("Log entry deleted", MsgBoxStyle.Information, "Deleted")
        ClearControls()
        tbCntrl.Focus()
        btnDelete.Visible = False
        btnUpdate.Visible = False
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ClearControls()
        tbCntrl.SelectedIndex = 0
        btnNew.Visible = False
        btnUpdate.Visible = False
        ' This is set after Update is hidden, so its TextChanged shows Update again and the new
        ' entry can be saved straight away.
        txtDate.Text = DateAndTime.Today.ToString("dd MM yyyy")
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Once chk is set, tab changes skip bindLog, so this is the only way a bound list picks up
        ' saves and deletes.
        bindLog()
    End Sub

    ''' <summary>
    ''' frmInputBox saves the route typed in its box on OK, and deletes the one picked in its list
    ''' itself, so the list is filled again either way.
    ''' </summary>
    Private Sub btnRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoute.Click
        Dim frmIB As New frmInputBox
        Dim strRoute As String = cmbRoute.Text
        frmIB.txtInput.Text = strRoute
        ' Only OK with non-empty text saves a route.
        If frmIB.ShowDialog() = DialogResult.OK And frmIB.txtInput.Text <> "" Then
            strRoute = frmIB.txtInput.Text
            Dim cmd As New SqlCeCommand("INSERT INTO tblRoute (strRoute) VALUES (@route)", cn)
            cmd.Parameters.Add(New SqlCeParameter("@route", strRoute))
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Save route")
            End Try
        End If
        FillCombo(cmbRoute, "SELECT strRoute FROM tblRoute ORDER BY strRoute")
        ' After the refill the box is set back to strRoute: the saved route after OK, otherwise
        ' the text it had before.
        cmbRoute.Text = strRoute
    End Sub

    Private Sub Field_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.TextChanged, _
            cmbReg.TextChanged, cmbCapacity.SelectedIndexChanged, cmbCommander.TextChanged, cmbCoPilot.TextChanged, _
            cmbRoute.TextChanged, chkPending.CheckStateChanged, txtDay.TextChanged, txtNight.TextChanged, txtIFR.TextChanged, _
            txtSim.TextChanged, txtInstruct.TextChanged, txtInstApps.TextChanged, txtDayLdg.TextChanged, _
            txtNightLdg.TextChanged, txtNavAids.TextChanged, txtPlace.TextChanged, txtRemarks.TextChanged
        ' Programmatic changes count too, so filling or clearing the form shows Update unless the
        ' Summary tab is selected.
        If tbCntrl.SelectedIndex <> 3 Then btnUpdate.Visible = True
    End Sub

    Private Sub Field_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.GotFocus, _
            txtDay.GotFocus, txtNight.GotFocus, txtIFR.GotFocus, txtSim.GotFocus, txtInstruct.GotFocus, _
            txtInstApps.GotFocus, txtDayLdg.GotFocus, txtNightLdg.GotFocus, txtNavAids.GotFocus, txtPlace.GotFocus, _
            txtRemarks.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub
End Class
