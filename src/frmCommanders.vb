''' <summary>
''' Lists, views, adds, edits and deletes rows of tblCommanders in a SQL Server CE database through
''' the shared cn connection and sql string. Tab 1 holds the list and tab 0 the edit fields.
''' bindCommanders fills lstView and commandersArray in the same order, so a selected list index can
''' be turned back into a name. Selecting a row reloads that record by name into the edit fields and
''' switches to tab 0. txtOrgName keeps the name as loaded, and UpdateDB and btnDelete_Click use it
''' as the row key. Buttons are shown and hidden as the user moves between tabs and edits fields.
''' </summary>
Public Class frmCommanders
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names in the same order as lstView items, so an item index maps to a name.
    ''' </summary>
    Dim commandersArray() As String


    Private Sub frmCommanders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Every action button starts hidden and appears only as the user switches tabs, edits or
        ' selects.
        btnNew.Visible = False
        btnUpdate.Visible = False
        btnAll.Visible = False
        btnRefresh.Visible = False
        btnDelete.Visible = False

    End Sub

    Private Sub tbCntrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCntrl.SelectedIndexChanged

        If tbCntrl.SelectedIndex = 1 Then
            ' chk acts as a one-time flag: the first visit to the list tab loads the non-archived
            ' rows, and later visits keep whichever list was last loaded until Refresh or All is
            ' pressed.
            If chk.Checked = False Then
                chk.Checked = True
                sql = "SELECT tblCommanders.strName, tblCommanders.strPhone," & _
                "tblCommanders.strNotes, tblCommanders.blnArchive, * " & _
                "FROM tblCommanders WHERE (blnArchive = 0) ORDER BY tblCommanders.strName"
                bindCommanders(sql)
            End If
            btnAll.Visible = True
            btnRefresh.Visible = True
            ' Delete stays hidden on the list tab until a row is selected.
            btnDelete.Visible = False


        Else
            btnAll.Visible = False
            btnRefresh.Visible = False
        End If
    End Sub

    Private Function bindCommanders(ByVal sql As String) As Boolean

        Dim row As Integer
        Dim countRows As Integer
        Dim commanderName As String

        Dim lsvItem As New System.Windows.Forms.ListViewItem
        Dim lsvSubItem As New System.Windows.Forms.ListViewItem.ListViewSubItem

        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sql, cn)

        ' The row count is taken before the reader runs, and it sets both the label and the array
        ' size.
        countRows = RowCount(cmd)

        ' With no rows the list is emptied and lblRecords shows the zero count.
        If countRows = 0 Then
            lstView.Items.Clear()
            lblRecords.Text = CStr(countRows) & " Records."
            MsgBox("No records could be found", MsgBoxStyle.Critical, "No data")
            bindCommanders = False
        Else
            lblRecords.Text = CStr(countRows) & " Records."

            ' ReDim with countRows gives indices 0 to countRows, so for 3 rows there are 4 slots
            ' and index 3 stays empty.
            ReDim commandersArray(countRows)

            row = 0
            Try
                Dim rsMain As System.Data.SqlServerCe.SqlCeDataReader
                rsMain = cmd.ExecuteReader

                lstView.Items.Clear()
                While rsMain.Read

                    ' strName is read without a DBNull check, unlike the phone column.
                    commanderName = CStr(rsMain.Item("strName"))

                    lsvItem = New System.Windows.Forms.ListViewItem(commanderName)
                    ' Each row gets a single phone subitem, left blank when the column is null so
                    ' the columns stay aligned.
                    lsvSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem
                    If Not IsDBNull(rsMain.Item("strPhone")) Then
                        lsvSubItem.Text = CStr(rsMain.Item("strPhone"))
                    End If
                    lsvItem.SubItems.Add(lsvSubItem)
                    lstView.Items.Add(lsvItem)

                    lsvItem = Nothing
                    lsvSubItem = Nothing


                    ' The array index equals the list item index because the list was cleared
                    ' first and both are filled in the same order.
                    commandersArray(row) = commanderName
                    row += 1
                End While
                rsMain.Close()
                rsMain = Nothing

            Catch ex As Exception
                ' On error the message is shown and the list keeps whatever rows were added before
                ' the failure.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Bind commanders error")
            End Try
        End If


    End Function

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If

    End Sub

    Private Sub txtTel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTel.TextChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If
    End Sub

    Private Sub txtNotes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotes.TextChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If
        ' Editing notes also offers New and enables SIP, whichever tab is shown.
        btnNew.Visible = True
        SIP.Enabled = True

    End Sub

    Private Sub lstView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstView.SelectedIndexChanged

        Dim SelectedIndex As Integer
        Dim rsMain As System.Data.SqlServerCe.SqlCeDataReader
        Dim sqlSelect As String

        Dim commanderName As String


        ' The event also fires when the selection is cleared, which leaves no index to read.
        If lstView.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        ' Fields are cleared first because phone, notes and archive are set only when the data is
        ' non-null or true, so old values would otherwise remain.
        ClearControls()
        btnUpdate.Visible = False
        btnDelete.Visible = True
        btnNew.Visible = True
        SelectedIndex = lstView.SelectedIndices.Item(0)

        ' Apostrophes are doubled so a name such as O'Neil becomes O''Neil inside the SQL literal.
        commanderName = Replace(commandersArray(SelectedIndex), "'", "''")

        btnRefresh.Visible = False
        btnAll.Visible = False

        ' The match is by name alone, and only the first matching row is read.
        sqlSelect = "SELECT tblCommanders.strName, * FROM tblCommanders " & _
        "WHERE strName  = '" & commanderName & "' "


        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand(sqlSelect, cn)

        Try
            rsMain = cmd.ExecuteReader

            rsMain.Read()
            txtName.Text = CStr(rsMain.Item("strName"))
            ' txtOrgName keeps the loaded name as the key for later updates and deletes.
            txtOrgName.Text = CStr(rsMain.Item("strName"))
            If Not IsDBNull(rsMain.Item("strPhone")) Then
                txtTel.Text = CStr(rsMain.Item("strPhone"))
            End If
            If Not IsDBNull(rsMain.Item("strNotes")) Then
                txtNotes.Text = CStr(rsMain.Item("strNotes"))
            End If

            If rsMain.Item("blnArchive") = True Then
                chkArchive.Checked = True
            End If

            rsMain.Close()
            rsMain = Nothing

            ' The tab changes only after the fields are filled, so the TextChanged handlers, which
            ' check for tab 0, do not show Update during the load.
            tbCntrl.SelectedIndex = 0 ' change to captains tab


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fill in controls module")
        Finally
            ' After a normal run rsMain is already Nothing; this closes the reader only when an
            ' exception came first.
            If Not rsMain Is Nothing Then rsMain.Close()
        End Try

    End Sub

    Private Sub ClearControls()
        txtName.Text = Nothing
        txtTel.Text = Nothing
        txtNotes.Text = Nothing
        ' Emptying txtOrgName makes the next UpdateDB an insert.
        txtOrgName.Text = Nothing
        chkArchive.Checked = False
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        sql = "SELECT tblCommanders.strName, tblCommanders.strPhone," & _
        "tblCommanders.strNotes, tblCommanders.blnArchive, * " & _
        "FROM tblCommanders WHERE (blnArchive = 0) ORDER BY tblCommanders.strName"
        ' Reloads only the rows that are not archived.
        bindCommanders(sql)

    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        sql = "SELECT  * FROM tblCommanders " & _
        "ORDER BY tblCommanders.strName"
        ' Loads every row, archived ones included.
        bindCommanders(sql)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Deletes the commander as loaded, even if the name box has been edited since.
        sql = "DELETE  FROM tblCommanders WHERE(strName = N'" & Replace(txtOrgName.Text, "'", "''") & _
              "')"
        ' A result above zero from sqlDB is taken as success.
        If sqlDB(sql) > 0 Then
            MsgBox("Commander deleted", MsgBoxStyle.Information, "Deleted")
        End If
        ' The form is cleared whatever the outcome, and the list is not reloaded, so the deleted
        ' name stays listed until Refresh.
        ClearControls()
        tbCntrl.Focus()
        btnDelete.Visible = False
        btnUpdate.Visible = False
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        ' An empty name is never saved.
        If txtName.Text = "" Then
            Exit Sub
        End If

        If UpdateDB() Then
            ' After a save the new name becomes the key, so a later save updates this row. For
            ' example, saving "Smith" with txtOrgName empty inserts it, and the next save runs
            ' UPDATE ... WHERE strName = N'Smith'.
            txtOrgName.Text = txtName.Text
            MsgBox("Commander details updated.", MsgBoxStyle.Information, "Commander update")
        End If

        ' Update is hidden even when the save failed.
        btnUpdate.Visible = False

    End Sub
    ''' <summary>
    ''' Builds an INSERT when txtOrgName is empty and otherwise an UPDATE keyed on the old name. It
    ''' returns True only when sqlDB reports more than zero and otherwise keeps the default False.
    ''' </summary>
    Private Function UpdateDB() As Boolean
        Dim sqlOld As String


        sqlOld = txtOrgName.Text

        Dim newName As String
        newName = Replace(txtName.Text, "'", "''")

        Dim archive As Integer
        ' The check box state is turned into an integer by CheckBoxVal and written straight into
        ' blnArchive.
        archive = CheckBoxVal(chkArchive)


        If sqlOld = "" Then
            'Insert new record
            sql = " INSERT INTO tblCommanders (strName, strPhone, strNotes, " & _
            "blnArchive) " & _
            "VALUES (N'" & newName & "', N'" & Replace(txtTel.Text, "'", "''") & "', N'" & _
            Replace(txtNotes.Text, "'", "''") & _
            "', " & CStr(archive) & ")"

        Else
            ' The WHERE clause uses the old name so a rename works, and every row with that old
            ' name is changed.
            sql = "UPDATE tblCommanders SET strName = N'" & newName & _
            "', strPhone = N'" & Replace(txtTel.Text, "'", "''") & "', strNotes = N'" & _
            Replace(txtNotes.Text, "'", "''") & _
            "', blnArchive = " & CStr(archive) & _
            " WHERE (strName = N'" & Replace(sqlOld, "'", "''") & "')"
        End If

        If sqlDB(sql) > 0 Then
            UpdateDB = True
        End If

    End Function

    Private Sub chkArchive_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArchive.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
        End If
        ' Changing the archive box offers New on either tab.
        btnNew.Visible = True

    End Sub


    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        ' Clearing also empties txtOrgName, so the next save inserts a new row.
        ClearControls()
        btnUpdate.Visible = False
        btnDelete.Visible = False
        btnNew.Visible = False
        ' Moving to tab 0 runs tbCntrl_SelectedIndexChanged, which hides All and Refresh.
        tbCntrl.SelectedIndex = 0

    End Sub

    Private Sub txtTel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTel.GotFocus, _
            txtNotes.GotFocus, txtName.GotFocus
        ' Focus on any of the three edit boxes shows New and enables SIP.
        btnNew.Visible = True
        SIP.Enabled = True
    End Sub


End Class
