' Maintains co-pilot records in tblCoPilots through two tabs: tab 1 lists names and phones, and
' tab 0 edits one record. Picking a list row finds its name in coPilotsArray by row index and
' loads that record into the edit controls. The loaded name is also kept in txtOrgName. UpdateDB
' inserts when txtOrgName is empty and otherwise updates the row whose name matches it. Button
' visibility follows the state: edits on tab 0 show Update, and a selection shows Delete and New.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe

Partial Public Class frmCoPilots
    ''' <summary>
    ''' Names in the same order as the rows of lstView, so a list index maps straight to its name;
    ''' refilled on each successful bindCoPilots.
    ''' </summary>
    Dim coPilotsArray() As String

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

    ''' <summary>
    ''' Every action button starts hidden; the tab, edit and selection handlers reveal them as they
    ''' become meaningful.
    ''' </summary>
    Private Sub frmCoPilots_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnNew.Visible = False
        btnUpdate.Visible = False
        btnAll.Visible = False
        btnRefresh.Visible = False
        btnDelete.Visible = False

    End Sub
    Private Sub tbCntrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCntrl.SelectedIndexChanged
        If tbCntrl.SelectedIndex = 1 Then
            ' chk marks the list as already filled, so only the first visit to tab 1 runs the
            ' query; later visits keep the list until Refresh or All reloads it.
            If chk.Checked = False Then
                chk.Checked = True
                'populate summary listview
                sql = "SELECT tblCoPilots.strName, tblCoPilots.strPhone,tblCoPilots.strNotes, tblCoPilots.blnArchive, * FROM tblCoPilots WHERE (blnArchive = 0) ORDER BY tblCoPilots.strName"
                bindCoPilots(sql)
            End If
            btnAll.Visible = True
            btnRefresh.Visible = True
            btnDelete.Visible = False

        Else
            btnAll.Visible = False
            btnRefresh.Visible = False

        End If
    End Sub
    ''' <summary>
    ''' Counts the matching rows with RowCount on the same command before reading them, and sizes
    ''' coPilotsArray from that count. Returns False when nothing matches.
    ''' </summary>
    Private Function bindCoPilots(ByVal sql As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim itemX As New ListViewItem
        Dim countRows As Integer
        Dim coPilotName As String
        Dim subItem As New ListViewItem.ListViewSubItem

        cmd = New SqlCeCommand(sql, cn)
        countRows = RowCount(cmd)
        ' With no matching rows, the list is emptied and the names in coPilotsArray are left as they were.
        If countRows = 0 Then
            lstView.Items.Clear()
            lblRecords.Text = countRows & " Records."
            MsgBox("No records could be found", MsgBoxStyle.Critical, "No data")
            Return False
        End If
        lblRecords.Text = countRows & " Records."

        ' VB ReDim sets the upper bound, so 3 rows give coPilotsArray(0) to coPilotsArray(3). The extra slot stays empty.
        ReDim coPilotsArray(countRows)
        ' countRows is reused here as the write position in coPilotsArray.
        countRows = 0
        Try
            dr = cmd.ExecuteReader()
            lstView.Items.Clear()
            While dr.Read() = True
                coPilotName = dr.Item("strName") 'CO Pilot Name
                itemX = New ListViewItem(coPilotName)
                subItem = New ListViewItem.ListViewSubItem
                ' A null phone still gets an empty subitem, so the phone column stays aligned for
                ' every row.
                If IsDBNull(dr.Item("strPhone")) = False Then
                    subItem.Text = dr.Item("strPhone")
                End If
                itemX.SubItems.Add(subItem)
                lstView.Items.Add(itemX)
                itemX = Nothing
                subItem = Nothing

                ' Rows go into lstView and coPilotsArray in the same loop step, so item n and
                ' coPilotsArray(n) always refer to the same co-pilot.
                coPilotsArray(countRows) = coPilotName
                countRows = countRows + 1
            End While
            dr.Close()
            dr = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Bind CoPilots error")
        End Try

    End Function

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged

        ' Edits count only on the edit tab; text loaded while tab 1 is showing does not reveal
        ' Update.
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If
    End Sub

    Private Sub txtTel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTel.TextChanged

        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If
    End Sub

    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.TextChanged

        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If
    End Sub

    Private Sub lstView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.SelectedIndexChanged
        Dim SelectedIndex As Integer
        Dim strSql As String
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader

        ' The event also fires when the selection is cleared, leaving no index to read.
        If lstView.SelectedIndices.Count = 0 Then Exit Sub
        ' Clearing first stops a null phone or notes field from keeping the previous record's
        ' text, and leaves chkArchive False because it is only ever set True below.
        ClearControls()
        btnUpdate.Visible = False
        btnDelete.Visible = True
        btnNew.Visible = True
        SelectedIndex = lstView.SelectedIndices(0)
        ' Doubles apostrophes for the SQL literal: O'Neil becomes O''Neil.
        Dim coPilotName As String = Replace(coPilotsArray(SelectedIndex), "'", "''")

        btnRefresh.Visible = False
        btnAll.Visible = False

        strSql = "SELECT tblCoPilots.strName, * FROM tblCoPilots WHERE strName  = '" & coPilotName & "' "
        'strName, strPhone,strNotes, blnArchive

        cmd = New SqlCeCommand(strSql, cn)

        Try
            dr = cmd.ExecuteReader
            dr.Read()
            txtName.Text = dr.Item("strName")
            ' Keeps the name as loaded, so Update and Delete can find the row even after txtName
            ' is edited.
            txtOrgName.Text = dr.Item("strName")
            If IsDBNull(dr.Item("strPhone")) = False Then
                txtTel.Text = dr.Item("strPhone")
            End If
            If IsDBNull(dr.Item("strNotes")) = False Then
                txtNotes.Text = dr.Item("strNotes")
            End If
            If dr.Item("blnArchive") = True Then
                chkArchive.Checked = True
            End If
            dr.Close()
            dr = Nothing
            ' The tab switches only after the fields are filled, so their TextChanged events ran
            ' while tab 1 was current and Update stays hidden.
            tbCntrl.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fill in controls module")
        Finally
            If Not dr Is Nothing Then dr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Emptying txtOrgName also marks the next save as an insert in UpdateDB.
    ''' </summary>
    Private Sub ClearControls()
        txtName.Text = Nothing
        txtTel.Text = Nothing
        txtNotes.Text = Nothing
        txtOrgName.Text = Nothing
        chkArchive.Checked = False
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        sql = "SELECT tblCoPilots.strName, tblCoPilots.strPhone,tblCoPilots.strNotes, tblCoPilots.blnArchive, * FROM tblCoPilots WHERE (blnArchive = 0) ORDER BY tblCoPilots.strName"
        bindCoPilots(sql)

    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        sql = "SELECT  * FROM tblCoPilots ORDER BY tblCoPilots.strName"
        bindCoPilots(sql)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim rows As Integer

        ' Matches the original in txtOrgName, so the co-pilot as loaded is deleted even if the
        ' name box has been edited since.
        sql = "DELETE  FROM tblCoPilots WHERE(strName = N'" & Replace(txtOrgName.Text, "'", "''") & "')"
        rows = sqlDB(sql)
        ' The confirmation appears only when sqlDB returns a positive count.
        If rows > 0 Then
            MsgBox("Co Pilot deleted", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Deleted")
        End If
        ' The form is cleared whatever the result, including txtOrgName, so a following save
        ' inserts a new row.
        ClearControls()
        tbCntrl.Focus()
        btnDelete.Visible = False
        btnUpdate.Visible = False


    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' An empty name is ignored and nothing is written.
        If txtName.Text = "" Then Exit Sub
        If UpdateDB() Then
            ' After a rename, txtOrgName takes the new name, so the next update matches the
            ' renamed row.
            txtOrgName.Text = txtName.Text
            MsgBox("Co Pilot details updated.", MsgBoxStyle.Information, "CoPilot update")
        End If
        btnUpdate.Visible = False

    End Sub
    ''' <summary>
    ''' Builds either an INSERT or an UPDATE from the edit controls, doubling apostrophes in each
    ''' text value. Returns True when sqlDB reports more than zero rows. Any exception is shown in a
    ''' message box.
    ''' </summary>
    Private Function UpdateDB() As Boolean
        Dim orgName As String
        Dim archive As Integer
        Dim newName As String
        Dim rows As Integer

        orgName = txtOrgName.Text 'Original Name for update purposes if update
        archive = CheckBoxVal(chkArchive)
        newName = Replace(txtName.Text, "'", "''")
        Try
            ' For example, after btnNew or a delete has cleared the form, orgName is empty and the
            ' values become a new row.
            If orgName = "" Then    'This is an insert rather than an update
                sql = " INSERT INTO tblCoPilots (strName, strPhone, strNotes, blnArchive) VALUES (N'" & newName & "', N'" & Replace(txtTel.Text, "'", "''") & "', N'" & Replace(txtNotes.Text, "'", "''") & "', " & archive & ")"
                rows = sqlDB(sql)
            Else
                ' The WHERE clause uses the original name, so a renamed co-pilot is matched by the
                ' name it had when it was loaded.
                sql = "UPDATE tblCoPilots SET strName = N'" & newName & "', strPhone = N'" & Replace(txtTel.Text, "'", "''") & "', strNotes = N'" & Replace(txtNotes.Text, "'", "''") & "', " & "blnArchive = " & archive & " WHERE (strName = N'" & Replace(orgName, "'", "''") & "')"
                rows = sqlDB(sql)
            End If
            Return rows > 0
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    Private Sub chkArchive_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkArchive.CheckStateChanged

        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If

        ' Unlike the text boxes, toggling Archive shows New on either tab.
        btnNew.Visible = True
    End Sub

    ''' <summary>
    ''' Clearing txtOrgName here turns the next Update into an insert.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ClearControls()
        btnUpdate.Visible = False
        btnDelete.Visible = False
        btnNew.Visible = False
        tbCntrl.SelectedIndex = 0
    End Sub

    Private Sub txtName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.GotFocus
        ' Focusing any edit field offers New, so the user can abandon the current record.
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub

    Private Sub txtTel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTel.GotFocus
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub

    Private Sub txtNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.GotFocus
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub
End Class
