' Views and edits the aircraft rows of the SQL Server Compact table tblAircraft on two tabs: an
' edit tab (index 0) and a summary list (index 1). bindAircraft fills lstView and, in step with
' it, aircraftArray. Picking a row uses that array to reload the record into the edit tab.
' txtOrgReg keeps the registration as loaded and is the key for update and delete; when it is
' empty, saving inserts a new row. When an existing aircraft's multi-engine flag changes, UpdateDB
' also moves that aircraft's hours in tblLogtxt between single-engine and multi-engine columns.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Public Class frmAircraft
    ''' <summary>
    ''' Registrations by list row position, so that a selected index in lstView maps back to a key.
    ''' </summary>
    Private aircraftArray() As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Every action button starts hidden and is shown later by tab changes, list selection, field
    ''' focus or edits.
    ''' </summary>
    Private Sub frmAircraft_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnNew.Visible = False
        btnAll.Visible = False
        btnSearch.Visible = False
        btnUpdate.Visible = False
        btnDelete.Visible = False
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Lists only aircraft that are not archived, the same query the summary tab runs the first
        ' time it is shown.
        sql = "SELECT tblAircraft.strReg, tblAircraft.blnArchive, * " & _
            "FROM tblAircraft WHERE (blnArchive = 0) ORDER BY tblAircraft.strReg"
        bindAircraft(sql)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        sql = "SELECT * FROM tblAircraft ORDER BY tblAircraft.strReg"
        bindAircraft(sql)
    End Sub

    ''' <summary>
    ''' Emptying txtOrgReg makes the next save an insert. Setting these controls fires their change
    ''' handlers, so callers hide btnUpdate after calling this.
    ''' </summary>
    Private Sub ClearControls()
        txtReg.Text = vbNullString
        txtOrgReg.Text = vbNullString
        txtType.Text = vbNullString
        txtMake.Text = vbNullString
        cmbClass.Text = vbNullString
        cmbEngine.Text = vbNullString
        chkMulti.Checked = False
        chkTailwheel.Checked = False
        chkRetract.Checked = False
        chkArchive.Checked = False
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside an N'...' literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Shared Function EscapeSql(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Private Sub lstView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.SelectedIndexChanged
        ' The event also fires when the selection is cleared, and then there is no row to load.
        If lstView.SelectedIndices.Count = 0 Then Return

        Dim cmd As SqlCeCommand
        Dim sql As String
        Dim rdr As SqlCeDataReader
        Dim Reg As String
        Dim i As Integer

        ClearControls()
        btnUpdate.Visible = False
        btnDelete.Visible = True
        btnNew.Visible = True

        i = lstView.SelectedIndices(0)
        ' This relies on bindAircraft having filled aircraftArray in the same order that it added the list
        ' rows.
        Reg = aircraftArray(i)
        btnSearch.Visible = False
        btnAll.Visible = False

        sql = "SELECT tblAircraft.strReg, * FROM tblAircraft WHERE strReg  = @reg ORDER BY tblAircraft.strReg"

        cmd = New SqlCeCommand(sql, cn)
        cmd.Parameters.Add(New SqlCeParameter("@reg", Reg))
        Try
            rdr = cmd.ExecuteReader()
            rdr.Read()

            ' txtOrgReg keeps the loaded registration, so an edited txtReg renames the row through
            ' the UPDATE's WHERE on the old value.
            txtReg.Text = rdr.Item("strReg")
            txtOrgReg.Text = rdr.Item("strReg")
            txtType.Text = rdr.Item("strType")
            ' A NULL make leaves the box empty, as ClearControls already emptied it. The check
            ' boxes below are likewise only ever set to True.
            If Not IsDBNull(rdr.Item("strMake")) Then
                txtMake.Text = rdr.Item("strMake")
            End If
            cmbClass.Text = rdr.Item("strClass")
            cmbEngine.Text = rdr.Item("strEngine")
            If rdr.Item("blnMulti") = True Then
                chkMulti.Checked = True
            End If
            If rdr.Item("blnTailwheel") = True Then
                chkTailwheel.Checked = True
            End If
            If rdr.Item("blnRetract") = True Then
                chkRetract.Checked = True
            End If
            If rdr.Item("blnArchive") = True Then
                chkArchive.Checked = True
            End If
            rdr.Close()
            rdr = Nothing
            ' The fields are filled while the summary tab is current, so the TextChanged handlers
            ' do not show btnUpdate. Switching to the edit tab comes last for that reason.
            tbCntrl.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, _
                   "Fill in controls module")
        Finally
            ' On success rdr was already closed and set to Nothing, so this closes it only when an
            ' exception came after it was opened.
            If Not rdr Is Nothing Then rdr.Close()
        End Try

    End Sub
    Public Function bindAircraft(ByVal sql As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim itm As New ListViewItem
        Dim reg As String
        Dim count As Integer
        Dim Make As New ListViewItem.ListViewSubItem
        Dim Type As New ListViewItem.ListViewSubItem

        ' The same command is passed to RowCount and then executed again for the rows.
        cmd = New SqlCeCommand(sql, cn)
        ' The count is shown in lblRecords and sizes aircraftArray. When it is zero, the list is emptied and aircraftArray
        ' keeps its previous contents.
        count = RowCount(cmd)
        If count = 0 Then
            lstView.Items.Clear()
            lblRecords.Text = CStr(count) & " Records."
            MsgBox("No records could be found", MsgBoxStyle.Critical, _
                   "No data")
            Return False
        Else
            lblRecords.Text = CStr(count) & " Records."
        End If

        ' ReDim takes an upper bound, so 3 rows give aircraftArray(0) to aircraftArray(3). The last slot stays Nothing.
        ReDim aircraftArray(count)
        ' count is reused as the write index into aircraftArray, so each registration lands at the
        ' same index as its list row.
        count = 0
        Try
            rdr = cmd.ExecuteReader
            With lstView.Items
                .Clear()
                Do While rdr.Read()
                    reg = CStr(rdr.Item("strReg"))
                    ' Each row has three columns: registration, type, then make. New sub-items are
                    ' created per row so that rows share none.
                    itm = New ListViewItem(reg)
                    Type = New ListViewItem.ListViewSubItem
                    Make = New ListViewItem.ListViewSubItem
                    Type.Text = rdr.Item("strType")
                    If Not IsDBNull(rdr.Item("strMake")) Then
                        Make.Text = rdr.Item("strMake")
                    Else
                        ' The placeholder is only for display and is never written back.
                        Make.Text = "<None>"
                    End If
                    itm.SubItems.Add(Type)
                    itm.SubItems.Add(Make)
                    lstView.Items.Add(itm)
                    itm = Nothing
                    Type = Nothing
                    Make = Nothing
                    aircraftArray(count) = reg
                    count += 1
                Loop
            End With
            rdr.Close()
            rdr = Nothing


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, _
                   "Bind aircraft error")
        End Try

    End Function

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If UpdateDB() Then
            ' After a successful save the current registration becomes the key, so a newly
            ' inserted record is updated, not inserted again, on the next save.
            txtOrgReg.Text = txtReg.Text
            MsgBox("Aircraft record updated", MsgBoxStyle.Information, _
                   "Succesful update")
            btnUpdate.Visible = False
        Else
            MsgBox("Aircraft record not updated", MsgBoxStyle.Critical, _
                   "Unsuccesful update")
            btnUpdate.Visible = False
        End If
    End Sub
    Private Function UpdateDB() As Boolean
        ' The check box states are turned into integers so they can be concatenated into the SQL.
        Dim multi, retract, archive, tailwheel As Integer
        Dim sqlst As String
        Dim Reg As String
        Dim exists, change As Boolean

        Try
            Reg = txtOrgReg.Text
            multi = CheckBoxVal(chkMulti)
            retract = CheckBoxVal(chkRetract)
            archive = CheckBoxVal(chkArchive)
            tailwheel = CheckBoxVal(chkTailwheel)

            ' Registration, type, engine and class are required. Make may be empty. Leaving early
            ' returns the default False, so the caller reports a failed update.
            If txtReg.Text = "" Then Exit Function
            If txtType.Text = "" Then Exit Function
            If cmbEngine.Text = "" Then Exit Function
            If cmbClass.Text = "" Then Exit Function

            If Reg = "" Then 'brand new
                sqlst = " INSERT INTO tblAircraft (strReg, strMake, strType, strClass, " & _
            "strEngine, blnMulti, blnRetract, blnTailwheel, blnArchive) VALUES (N'" & _
            EscapeSql(txtReg.Text) & "', N'" & EscapeSql(txtMake.Text) & "', N'" & EscapeSql(txtType.Text) & "', N'" _
            & EscapeSql(cmbClass.Text) & "', N'" & EscapeSql(cmbEngine.Text) & "', " & multi & ", " & retract _
            & ", " & tailwheel & ", " & archive & ")"
                ' exists is True on the insert path and False on the update path. Only the update
                ' path computes change.
                exists = True

            Else 'updating
                sqlst = "UPDATE tblAircraft SET strReg = N'" & EscapeSql(txtReg.Text) & _
                        "', strMake = N'" & EscapeSql(txtMake.Text) & "', strType = N'" & _
                        EscapeSql(txtType.Text) & "', strClass = N'" & EscapeSql(cmbClass.Text) & _
                        "', strEngine = N'" & EscapeSql(cmbEngine.Text) & "', blnMulti = " & _
                         multi & ", blnRetract = " & retract & ",blnArchive = " & _
                        archive & ", blnTailwheel = " & tailwheel & _
                        " WHERE (strReg = N'" & EscapeSql(Reg) & "')"
                exists = False
                ' This must run before sqlDB executes the UPDATE, because it reads the stored
                ' blnMulti, which the UPDATE overwrites.
                change = DidItChange()
            End If
            ' A positive result counts as success. Zero, for example when the original
            ' registration no longer exists, returns False and skips the log changes.
            If sqlDB(sqlst) > 0 Then
                UpdateDB = True
            Else
                UpdateDB = False
                Exit Function
            End If

            ' Log hours move only for an existing aircraft whose multi-engine flag differs from
            ' the stored one.
            If exists = False And change = True Then
                If chkMulti.Checked Then
                    ' Becoming multi-engine copies the single-engine hours into the multi-engine
                    ' columns, and a second statement then zeroes the single-engine ones.
                    ' Reversing the order would lose the hours. Example: P1_day_SE 1.5 becomes
                    ' P1_day_ME 1.5 and P1_day_SE 0. Log rows are matched on the registration now
                    ' in txtReg.
                    sqlst = "UPDATE tblLogtxt " & _
                    "SET tblLogtxt.P1_day_ME = tblLogtxt.P1_day_SE, " & _
                    "tblLogtxt.Dual_day_ME = tblLogtxt.Dual_day_SE, " & _
                    "tblLogtxt.P1_night_ME = tblLogtxt.P1_night_SE, " & _
                    "tblLogtxt.Dual_night_ME = tblLogtxt.Dual_night_SE " & _
                    "WHERE (tblLogtxt.strRegn = N'" & EscapeSql(txtReg.Text) & "')"
                    sqlDB(sqlst)
                    sqlst = "UPDATE tblLogtxt " & _
                           "SET tblLogtxt.P1_day_SE = 0, " & _
                           "tblLogtxt.Dual_day_SE = 0, " & _
                           "tblLogtxt.P1_night_SE = 0, " & _
                           "tblLogtxt.Dual_night_SE = 0 " & _
                           "WHERE (tblLogtxt.strRegn = N'" & EscapeSql(txtReg.Text) & "')"
                    sqlDB(sqlst)
                Else
                    ' The reverse move for an aircraft that is no longer multi-engine: the
                    ' multi-engine hours are copied down first, then cleared.
                    sqlst = "UPDATE tblLogtxt " & _
                    "SET tblLogtxt.P1_day_SE = tblLogtxt.P1_day_ME, " & _
                    "tblLogtxt.Dual_day_SE = tblLogtxt.Dual_day_ME, " & _
                    "tblLogtxt.P1_night_SE = tblLogtxt.P1_Night_ME, " & _
                    "tblLogtxt.Dual_night_SE = tblLogtxt.Dual_night_ME " & _
                    "WHERE (tblLogtxt.strRegn = N'" & EscapeSql(txtReg.Text) & "')"
                    sqlDB(sqlst)
                    ' Besides the four columns copied above, this also zeroes the P2 and P3
                    ' multi-engine columns, which the copy does not carry over.
                    sqlst = "UPDATE tblLogtxt " & _
                           "SET tblLogtxt.P1_day_ME = 0, " & _
                           "tblLogtxt.P2_day_ME = 0, " & _
                           "tblLogtxt.P3_day_ME = 0, " & _
                           "tblLogtxt.Dual_day_ME = 0, " & _
                           "tblLogtxt.P1_night_ME = 0, " & _
                           "tblLogtxt.P2_night_ME = 0, " & _
                           "tblLogtxt.P3_night_ME = 0, " & _
                           "tblLogtxt.Dual_night_ME = 0 " & _
                           "WHERE (tblLogtxt.strRegn = N'" & EscapeSql(txtReg.Text) & "')"
                    sqlDB(sqlst)
                End If
            End If


        Catch ex As Exception
            ' If the error comes from a log update, UpdateDB has already been set True, so the
            ' record update is still reported as successful.
            MsgBox(ex.Message, MsgBoxStyle.Critical, _
                   "Update aircraft error")
        End Try

    End Function
    ''' <summary>
    ''' Compares chkMulti with the blnMulti stored for the loaded registration (txtOrgReg) and
    ''' returns True only when they differ.
    ''' </summary>
    Private Function DidItChange() As Boolean
        Dim Cmd As SqlCeCommand
        Dim multi As Boolean
        'had to change ME to single also eg.

        On Error GoTo ErrHandler

        sql = "SELECT tblAircraft.blnMulti, tblAircraft.strreg FROM tblAircraft " & _
              "WHERE tblAircraft.strReg = @reg"
        Cmd = New SqlCeCommand(sql, cn)
        Cmd.Parameters.Add(New SqlCeParameter("@reg", txtOrgReg.Text))
        ' ExecuteScalar returns the first column of the first row, which is blnMulti. If no row
        ' matches, the result is Nothing and ToString raises an error, which ends in ErrHandler.
        multi = CBool(Trim(Cmd.ExecuteScalar.ToString))
        Cmd = Nothing

        If Not chkMulti.Checked = multi Then
            DidItChange = True
            Exit Function
        End If

ExitHere:
        Exit Function
' Any error resumes at ExitHere and leaves the function with its default False, so no hours are moved.
ErrHandler:
        Resume ExitHere
    End Function

    Private Sub tbCntrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCntrl.SelectedIndexChanged
        ' chk works as a one-time flag: the first visit to the summary tab binds the list. Later
        ' visits keep the existing list until btnSearch or btnAll rebinds it.
        If tbCntrl.SelectedIndex = 1 Then 'summary
            If chk.Checked = False Then 'used as a flag, in order to bind control
                chk.Checked = True
                sql = "SELECT tblAircraft.strReg, tblAircraft.blnArchive, * " & _
                    "FROM tblAircraft WHERE (blnArchive = 0) ORDER BY tblAircraft.strReg"
                bindAircraft(sql)
            End If
            ' The search buttons are shown only while the summary tab is current.
            btnAll.Visible = True
            btnSearch.Visible = True

        Else
            btnAll.Visible = False
            btnSearch.Visible = False
        End If
    End Sub

    Private Sub txtReg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReg.TextChanged
        ' btnUpdate is only revealed on the edit tab, so text set while the summary tab is current
        ' does not offer a save.
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
    End Sub

    Private Sub txtType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtType.TextChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
    End Sub

    Private Sub txtMake_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMake.TextChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
    End Sub

    Private Sub cmbEngine_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEngine.SelectedIndexChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
    End Sub

    Private Sub cmbClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClass.SelectedIndexChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
    End Sub

    Private Sub chkMulti_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMulti.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
        ' Unlike the text handlers, the check box handlers show btnNew on either tab.
        btnNew.Visible = True
    End Sub


    Private Sub chkTailwheel_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTailwheel.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
        btnNew.Visible = True
    End Sub

    Private Sub chkRetract_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRetract.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
        btnNew.Visible = True
    End Sub


    Private Sub chkArchive_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkArchive.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then btnUpdate.Visible = True
        btnNew.Visible = True
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Deletes by the loaded registration. The summary list and aircraftArray are not rebound
        ' here, so the deleted row stays listed until the next search.
        sql = "DELETE  FROM tblAircraft WHERE(strReg = N'" & EscapeSql(txtOrgReg.Text) & "')"
        If sqlDB(sql) > 0 Then
            MsgBox("Aircraft deleted", MsgBoxStyle.Information, _
                   "Deleted")
        End If
        ClearControls()
        tbCntrl.Focus()
        ' These are hidden after ClearControls because clearing the fields fires handlers that
        ' show them.
        btnDelete.Visible = False
        btnUpdate.Visible = False
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' Clearing first and hiding afterwards matters: clearing fires change handlers that would
        ' otherwise leave btnUpdate and btnNew visible.
        ClearControls()
        btnUpdate.Visible = False
        btnDelete.Visible = False
        btnNew.Visible = False
        tbCntrl.SelectedIndex = 0
    End Sub

    Private Sub txtReg_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReg.GotFocus
        ' Focusing any edit field offers btnNew, so the user can start a fresh record.
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub

    Private Sub txtType_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtType.GotFocus
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub

    Private Sub txtMake_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMake.GotFocus
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub
End Class
