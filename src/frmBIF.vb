' Edits the rows of tblBIF through a tabbed form. Tab 2 lists the records, and tabs 0 and 1 hold
' one entry's aircraft details and times. bindBif fills lstView and the parallel bifArray of
' intReg keys. Selecting a row looks up its key in bifArray, reads that record into the boxes and
' switches to tab 0. Change handlers reveal the two update buttons, which both call UpdateDB: it
' either inserts a new tblBIF row and a matching tblAircraft row under a key from AutoNumber, or
' updates both rows when txtReg already holds a key; Delete removes both rows by that same key.
Option Explicit On
Public Class frmBIF
    ''' <summary>
    ''' Holds intReg for each list row, indexed like the ListView items. bindBif fills both in the
    ''' same loop, so bifArray(i) is the key of item i. Anything that sorts, filters or inserts rows in the
    ''' list must rebuild bifArray the same way.
    ''' </summary>
    Dim bifArray() As Integer
    'key id values for listview
    Private Sub frmBIF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The date box starts at today's date, and UpdateDB later reads it back with CDate.
        txtDate.Text = DateAndTime.Today.ToString("dd MM yyyy")
        ' All action buttons start hidden, and the change handlers, ClearControls and the list
        ' selection reveal them as the user works.
        btnUpdate.Visible = False
        btnUpdate1.Visible = False
        btnDelete.Visible = False
        btnNew.Visible = False
        btnRefresh.Visible = False
        ' The P2 and P3 boxes and their labels are shown only while chkMulti is checked, so they
        ' start hidden to match the unchecked box.
        txtBI_P2_Day.Visible = False
        txtBI_P3_Day.Visible = False
        txtBI_P2_Night.Visible = False
        txtBI_P3_Night.Visible = False
        Label8.Visible = False
        Label9.Visible = False
        BI_summed = False
    End Sub
    Private Sub tbCntrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCntrl.SelectedIndexChanged
        ' Tab 2 holds the record list. chk works as a first-visit flag: on the first visit it is
        ' checked, the form is cleared and the list is loaded. Later visits leave the list as it
        ' was, and btnRefresh is there to reload it.
        Select Case tbCntrl.SelectedIndex
            Case 2
                If chk.Checked = False Then
                    chk.Checked = True
                    ClearControls()
                    bindBif()
                End If
                ' The update buttons are hidden whenever tab 2 is opened, and btnRefresh is
                ' offered only on that tab; moving to any other tab hides it again.
                btnUpdate.Visible = False
                btnUpdate1.Visible = False
                btnRefresh.Visible = True


            Case Else
                btnRefresh.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Resets every entry box and checkbox and closes the input panel. Emptying txtReg is what
    ''' makes the next UpdateDB treat the entry as new. Each reset raises that control's change
    ''' event, and txtType_TextChanged is not tied to a tab, so it shows the update buttons; callers
    ''' set button visibility again afterwards.
    ''' </summary>
    Private Sub ClearControls()
        ' Clear form for another entry
        Me.SIP.Enabled = False  'close input panel
        txtDate.Text = Nothing
        txtReg.Text = Nothing
        txtType.Text = Nothing
        cmbEngine.Text = Nothing
        cmbClass.Text = Nothing
        ' Unchecking chkMulti hides the P2 and P3 boxes only when tab 0 is selected, because
        ' chkMulti_CheckStateChanged acts on tab 0 alone.
        chkMulti.Checked = False
        chkTailwheel.Checked = False
        chkRetract.Checked = False
        txtBI_P1_Day.Text = Nothing
        txtBI_P2_Day.Text = Nothing
        txtBI_P3_Day.Text = Nothing
        txtBI_Dual_Day.Text = Nothing
        txtBI_P1_Night.Text = Nothing
        txtBI_P2_Night.Text = Nothing
        txtBI_P3_Night.Text = Nothing
        txtBI_Dual_Night.Text = Nothing
        txtIFR.Text = Nothing
        txtSim.Text = Nothing
        txtInstruct.Text = Nothing
        ' After a clear no record is loaded, so Delete is hidden and New is offered.
        btnDelete.Visible = False
        btnNew.Visible = True
    End Sub
    ''' <summary>
    ''' Reloads lstView from tblBIF and rebuilds bifArray to match. It returns True once every row
    ''' has been read and False on an empty table. When the query or the reading throws, it shows
    ''' the error and returns the default False.
    ''' </summary>
    Private Function bindBif() As Boolean
        Dim myList As ListViewItem = New ListViewItem()
        Dim intREG As Integer
        Dim [Type] As String
        Dim mList As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem()
        Dim id As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem()
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim numRows As Integer
        ' Populate ListView control with tblBIF table

        sql = "SELECT intReg AS Expr1, tblBIF.* FROM  tblBIF ORDER BY intReg DESC"
        ' The same command object goes to RowCount for the count and then to ExecuteReader for the
        ' rows.
        Dim cmd As New SqlServerCe.SqlCeCommand(sql, cn)
        ' numRows first holds the row count, used to size bifArray and for the label. It is then reset
        ' and reused as the position of each row while reading.
        numRows = RowCount(cmd)
        ' On an empty table the list is cleared and False is returned. bifArray keeps whatever it held
        ' before.
        If numRows = 0 Then
            lstView.Clear()
            lblRecords.Text = CStr(numRows) & " Records."
            MsgBox("No matching records could be found", MsgBoxStyle.Critical, "No data")
            Return False
        End If
        ' ReDim bifArray(n) gives indices 0 to n, one more than the row count. For example, 3 rows give
        ' bifArray(0)..bifArray(3), and bifArray(3) stays 0.
        ReDim bifArray(numRows)
        lblRecords.Text = CStr(numRows) & " Records."
        numRows = 0
        Try
            reader = cmd.ExecuteReader()
            ' ListView.Clear removes the columns as well as the items, which is why both headings
            ' are added again on each load.
            lstView.Clear()
            ' Add column headings to listview
            lstView.Columns.Add("Type              ", -2, HorizontalAlignment.Left)
            lstView.Columns.Add("Class                   ", -2, HorizontalAlignment.Left)
            lstView.FullRowSelect = True
            lstView.View = View.Details
            ' add row to listview for each entry in table tblBIF until eof
            While reader.Read
                ' CStr on a DBNull strType or strClass throws, which ends the load in the Catch
                ' with the list only partly filled.
                [Type] = CStr(reader("strType"))        'set text strings from fields in table fill columns
                myList = New ListViewItem([Type])
                mList = New ListViewItem.ListViewSubItem()
                mList.Text = CStr(reader("strClass"))
                myList.SubItems.Add(mList)
                lstView.Items.Add(myList)
                myList = Nothing
                mList = Nothing
                ' The query sorts by intReg descending, so bifArray(0) holds the highest key and matches
                ' the top list row.
                bifArray(numRows) = CInt(reader("intReg"))
                numRows = numRows + 1
            End While
            reader.Close()
            reader = Nothing
            Return True
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "Bind eLog error")
        End Try


    End Function

    ''' <summary>
    ''' txtType is the only change handler not tied to a tab. Any change to the type, including
    ''' clears and fills done in code, shows the update buttons and copies the text into lblType.
    ''' </summary>
    Private Sub txtType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtType.TextChanged
        lblType.Text = txtType.Text
        btnUpdate.Visible = True
        btnUpdate1.Visible = True
    End Sub
  
    ''' <summary>
    ''' Reloads the list on demand, since opening tab 2 loads it only on the first visit.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        bindBif()
    End Sub

    ''' <summary>
    ''' Starts a blank entry on tab 0. txtDate is set last, while tab 0 is selected, which raises
    ''' txtDate_TextChanged and makes the update buttons visible again after they were hidden above.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ClearControls()
        tbCntrl.SelectedIndex = 0
        btnNew.Visible = False
        btnUpdate.Visible = False
        btnUpdate1.Visible = False
        txtDate.Text = DateAndTime.Today.ToString("dd MM yyyy")
    End Sub

    ''' <summary>
    ''' The handlers for the tab 0 fields (date, engine, class and the three checkboxes) show the
    ''' update buttons only while tab 0 is selected, and those for the time boxes check tab 1.
    ''' Values set in code while another tab is shown, as when a list row is loaded from tab 2,
    ''' therefore do not reveal the buttons.
    ''' </summary>
    Private Sub txtDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDate.TextChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub cmbEngine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEngine.SelectedIndexChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub cmbClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbClass.SelectedIndexChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Besides showing the update buttons, this keeps the P2 and P3 boxes and Label8 and Label9 in
    ''' step with chkMulti, but only on tab 0. lstView_SelectedIndexChanged sets the same visibility
    ''' itself for checks made from tab 2.
    ''' </summary>
    Private Sub chkMulti_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMulti.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
            If chkMulti.Checked = False Then
                txtBI_P2_Day.Visible = False
                txtBI_P3_Day.Visible = False
                txtBI_P2_Night.Visible = False
                txtBI_P3_Night.Visible = False
                Label8.Visible = False
                Label9.Visible = False
            Else
                txtBI_P2_Day.Visible = True
                txtBI_P3_Day.Visible = True
                txtBI_P2_Night.Visible = True
                txtBI_P3_Night.Visible = True
                Label8.Visible = True
                Label9.Visible = True
            End If
        End If
    End Sub

    Private Sub chkTailwheel_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTailwheel.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub chkRetract_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRetract.CheckStateChanged
        If tbCntrl.SelectedIndex = 0 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_P1_Day_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P1_Day.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_Dual_Day_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_Dual_Day.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_P2_Day_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P2_Day.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_P3_Day_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P3_Day.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_P1_Night_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P1_Night.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_Dual_Night_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_Dual_Night.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_P2_Night_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P2_Night.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtBI_P3_Night_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P3_Night.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtSim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSim.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtIFR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIFR.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    Private Sub txtInstruct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInstruct.TextChanged
        If tbCntrl.SelectedIndex = 1 Then
            btnUpdate.Visible = True
            btnUpdate1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Example: the text it's becomes it''s, which SQL reads back as it's.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        ' double any quote so the value stays inside its SQL string literal
        Return Replace(value, "'", "''")
    End Function

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Delete initials entry and aircraft table entry
        sql = "DELETE  FROM tblBIF WHERE(intReg = N'" & SqlText(txtReg.Text) & "')"
        ' The tblBIF key is compared as N'...' text. The message appears only when sqlDB returns
        ' more than zero.
        If sqlDB(sql) > 0 Then MsgBox("Initial entry deleted", MsgBoxStyle.Information, "Deleted")

        ' The tblAircraft rows made by UpdateDB store this same key as text in strReg, so the same
        ' txtReg value finds the paired aircraft row. The result of this delete is not checked.
        sql = "DELETE  FROM tblAircraft WHERE(strReg = N'" & SqlText(txtReg.Text) & "')"
        sqlDB(sql)
        ' ClearControls empties txtReg, so the next save is taken as a new entry, and it shows
        ' btnNew. Delete and Update are hidden after it.
        ClearControls()
        tbCntrl.Focus()
        btnDelete.Visible = False
        btnUpdate.Visible = False

    End Sub

    ''' <summary>
    ''' btnUpdate1_Click repeats this same logic. UpdateDB returns False for an empty date or type,
    ''' for P2 or P3 time on a single-engine entry and after any caught error, so the 'not updated'
    ''' message can follow another message. Both buttons are hidden either way until the next change
    ''' shows them.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If UpdateDB() Then
            MsgBox("Intial record updated", MsgBoxStyle.Information, "Succesful update")
            btnUpdate.Visible = False
            btnUpdate1.Visible = False

        Else
            MsgBox("Initial record not updated", MsgBoxStyle.Critical, "Unsuccesful update")
            btnUpdate.Visible = False
            btnUpdate1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Validates the boxes, converts the times and writes the tblBIF row plus its paired
    ''' tblAircraft row. An empty txtReg means a new record; otherwise txtReg holds the key loaded
    ''' from the list, and both rows are updated. The result is True only when the tblBIF
    ''' statement's sqlDB result is above zero.
    ''' </summary>
    Private Function UpdateDB() As Boolean
        ' An empty date or type leaves without saving and without a message, returning the default
        ' False.
        If txtDate.Text = Nothing Then
            Exit Function
        End If
        If txtType.Text = Nothing Then
            Exit Function
        End If
        Dim newEntry As Boolean
        Dim C_P1_Day_SE As Double
        Dim C_Dual_Day_SE As Double
        Dim C_P1_Night_SE As Double
        Dim C_Dual_Night_SE As Double
        Dim C_P1_Night As Double
        Dim C_Dual_Night As Double
        Dim C_P2_Night As Double
        Dim C_P3_Night As Double
        Dim C_P1_Day As Double
        Dim C_Dual_Day As Double
        Dim C_P2_Day As Double
        Dim C_P3_Day As Double
        Dim C_IFR As Double
        Dim C_instruct As Double
        Dim C_sim As Double
        Dim intReg As Integer
        Dim intMulti As Integer
        Dim intRetract As Integer
        Dim intTailwheel As Integer
        Dim dtb_time_2 As Double
        ' txtReg is filled only from a selected list row, so an empty box marks a new entry.
        If txtReg.Text = "" Then
            intReg = 0
        Else
            intReg = CInt(txtReg.Text)
        End If
        Try
            ' Date text that CDate cannot read ends in the message box below.
            Dim dtbDate As Date = CDate(txtDate.Text)
            ' The flags go into the bln columns as 1 or 0, and an unchecked box leaves its Integer
            ' at the default 0.
            If chkMulti.Checked Then
                intMulti = 1
            End If
            If chkRetract.Checked Then
                intRetract = 1
            End If
            If chkTailwheel.Checked Then
                intTailwheel = 1
            End If

            ' HrsMin() picks the conversion for every time box: Mh when it is True and Nz
            ' otherwise. The aircraft times below make the same choice, which matches the HrsMin()
            ' check that applies Hm when a record is loaded for display.
            If HrsMin() Then
                C_sim = Mh(txtSim.Text)
                C_IFR = Mh(txtIFR.Text)
                C_instruct = Mh(txtInstruct.Text)

            Else
                C_sim = Nz(txtSim.Text)
                C_IFR = Nz(txtIFR.Text)
                C_instruct = Nz(txtInstruct.Text)

            End If
            'validate aircraft time entries for Hrs format 
            If intMulti = 0 Then
                If HrsMin() Then
                    C_P1_Day_SE = Mh(txtBI_P1_Day.Text)
                    C_Dual_Day_SE = Mh(txtBI_Dual_Day.Text)
                    C_P1_Night_SE = Mh(txtBI_P1_Night.Text)
                    C_Dual_Night_SE = Mh(txtBI_Dual_Night.Text)
                Else
                    C_P1_Day_SE = Nz(txtBI_P1_Day.Text)
                    C_Dual_Day_SE = Nz(txtBI_Dual_Day.Text)
                    C_P1_Night_SE = Nz(txtBI_P1_Night.Text)
                    C_Dual_Night_SE = Nz(txtBI_Dual_Night.Text)

                End If
            End If
            If intMulti = 1 Then
                If HrsMin() Then
                    C_P1_Day = Mh(txtBI_P1_Day.Text)
                    C_P2_Day = Mh(txtBI_P2_Day.Text)
                    C_P3_Day = Mh(txtBI_P3_Day.Text)
                    C_Dual_Day = Mh(txtBI_Dual_Day.Text)
                    C_P1_Night = Mh(txtBI_P1_Night.Text)
                    C_P2_Night = Mh(txtBI_P2_Night.Text)
                    C_P3_Night = Mh(txtBI_P3_Night.Text)
                    C_Dual_Night = Mh(txtBI_Dual_Night.Text)
                Else
                    C_P1_Day = Nz(txtBI_P1_Day.Text)
                    C_P2_Day = Nz(txtBI_P2_Day.Text)
                    C_P3_Day = Nz(txtBI_P3_Day.Text)
                    C_Dual_Day = Nz(txtBI_Dual_Day.Text)
                    C_P1_Night = Nz(txtBI_P1_Night.Text)
                    C_P2_Night = Nz(txtBI_P2_Night.Text)
                    C_P3_Night = Nz(txtBI_P3_Night.Text)
                    C_Dual_Night = Nz(txtBI_Dual_Night.Text)
                End If
            End If

            'check for values in P2 or P3 columns with a single engine piston type
            If intMulti = 0 Then

                If HrsMin() Then
                    dtb_time_2 = Mh(txtBI_P2_Day.Text) + Mh(txtBI_P3_Day.Text) + Mh(txtBI_P2_Night.Text) + Mh(txtBI_P3_Night.Text)
                Else
                    dtb_time_2 = Nz(txtBI_P2_Day.Text) + Nz(txtBI_P3_Day.Text) + Nz(txtBI_P2_Night.Text) + Nz(txtBI_P3_Night.Text)
                End If
                If dtb_time_2 > 0 Then
                    MsgBox("P2 or P3 times are not valid for single engine aircraft", MsgBoxStyle.Critical, "Invalid data")
                    Exit Function
                End If
            End If
           
            'check if this is a new entry. first add a record to the tblBIF table then to the tblAircraft table
            If intReg = 0 Then
                intReg = AutoNumber()
                sql = "INSERT INTO tblBIF " & _
                "(intReg, datDate, strType, strClass, blnMulti, strEngine, blnRetract, blnTailwheel, BI_P1_day_SE, BI_Dual_day_SE, BI_P1_night_SE, BI_Dual_night_SE, BI_P1_day_ME, BI_P2_day_ME, BI_P3_day_ME, BI_Dual_day_ME, BI_P1_Night_ME, BI_P2_Night_ME, BI_P3_Night_ME, BI_Dual_Night_ME, BI_Simulator, BI_IFR, BI_Instructor ) " & _
                "VALUES (" & intReg & ", N'" & dtbDate.ToString("dd MMM yyyy") & "', N'" & SqlText(txtType.Text) & "', N'" & SqlText(cmbClass.Text) & "', " & intMulti & ", N'" & SqlText(cmbEngine.Text) & "', " & intRetract & ", " & intTailwheel & ", " & C_P1_Day_SE & ", " & C_Dual_Day_SE & ", " & C_P1_Night_SE & ", " & C_Dual_Night_SE & ", " & C_P1_Day & ", " & C_P2_Day & ", " & C_P3_Day & ", " & C_Dual_Day & ", " & C_P1_Night & ", " & C_P2_Night & ", " & C_P3_Night & ", " & C_Dual_Night & ", " & C_sim & ", " & C_IFR & ", " & C_instruct & ")"
                ' newEntry records whether the tblBIF insert returned more than zero; the
                ' tblAircraft result below does not affect the return value.
                If sqlDB(sql) > 0 Then newEntry = True

                'creates new entry in aircraft table for new initial table entry
                sql = " INSERT INTO tblAircraft (strReg, strMake, strType, strClass, strEngine, blnMulti, blnRetract, blnTailwheel, blnArchive) " & _
                "VALUES (N'" & intReg & "', N'None', N'" & SqlText(txtType.Text) & "', N'" & SqlText(cmbClass.Text) & "', N'" & SqlText(cmbEngine.Text) & "', " & intMulti & ", " & intRetract & ", " & intTailwheel & ", 1)"
                ' The aircraft row uses the new numeric key as its strReg text, with strMake
                ' 'None' and blnArchive 1. btnDelete_Click relies on this pairing to find the row.
                sqlDB(sql)
            Else 'Update the tblBIF and tblAircraft tables
                ' The UPDATE writes txtDate.Text as typed rather than the parsed dtbDate. It sets
                ' intreg to the same value it matches on, so the key stays unchanged.
                sql = "UPDATE tblBIF SET intreg = " & intReg & ", datDate = N'" & SqlText(txtDate.Text) & "', strType = N'" & SqlText(txtType.Text) & "', strClass = N'" & SqlText(cmbClass.Text) & "', blnMulti = " & intMulti & ", strEngine = N'" & SqlText(cmbEngine.Text) & "', blnRetract = " & intRetract & ", blnTailwheel = " & intTailwheel & ",BI_P1_day_SE = " & C_P1_Day_SE & ", BI_Dual_day_SE = " & C_Dual_Day_SE & ", BI_P1_night_SE = " & C_P1_Night_SE & ", BI_Dual_night_SE = " & C_Dual_Night_SE & ", BI_P1_day_ME = " & C_P1_Day & ", BI_P2_day_ME = " & C_P2_Day & ", BI_P3_day_ME = " & C_P3_Day & ", BI_Dual_day_ME = " & C_Dual_Day & ", BI_P1_Night_ME = " & C_P1_Night & ", BI_P2_Night_ME = " & C_P2_Night & ", BI_P3_Night_ME = " & C_P3_Night & ", BI_Dual_Night_ME = " & C_Dual_Night & ", BI_Simulator = " & C_sim & ", BI_IFR = " & C_IFR & ", BI_Instructor = " & C_instruct & " WHERE (intReg =" & intReg & ")"
                If sqlDB(sql) > 0 Then newEntry = True
                ' The aircraft row is found by strReg equal to the key text, the same value the
                ' INSERT stored.
                sql = "UPDATE tblAircraft SET strReg = N'" & SqlText(txtReg.Text) & "', strMake = N'None', strType = N'" & SqlText(txtType.Text) & "', strClass = N'" & SqlText(cmbClass.Text) & "', strEngine = N'" & SqlText(cmbEngine.Text) & "', blnMulti = " & intMulti & ", blnRetract = " & intRetract & ",blnArchive = 1, blnTailwheel = " & intTailwheel & " WHERE (strReg = N'" & SqlText(txtReg.Text) & "')"
                sqlDB(sql)
            End If
            ' Housekeeping and clearing run after both the insert and the update, whatever sqlDB
            ' returned. Because ClearControls empties txtReg, the next save starts a new entry.
            BI_HouseKeeping()
            ClearControls()
            Return newEntry
        Catch exp As Exception
            ' After this message the function returns the default False, so the calling button
            ' also reports the update as failed.
            MsgBox(exp.Message, MsgBoxStyle.Critical, "Update logbook error")

        End Try


    End Function

    ''' <summary>
    ''' The next key is MAX(intReg) + 1; for example, a highest key of 41 gives 42. On an empty
    ''' table MAX yields DBNull, whose ToString is empty, so CLng fails and the Catch returns 1 as
    ''' the first key. Any other failure also returns 1.
    ''' </summary>
    Private Function AutoNumber() As Integer
        Try
            Dim findIndex As New SqlServerCe.SqlCeCommand("SELECT MAX(intReg) AS MaxOfID FROM  tblBIF", cn)
            Return CLng(findIndex.ExecuteScalar.ToString()) + 1
        Catch ee As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Same flow as btnUpdate_Click, so changes to one belong in the other.
    ''' </summary>
    Private Sub btnUpdate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate1.Click
        If UpdateDB() Then
            MsgBox("Intial record updated", MsgBoxStyle.Information, "Succesful update")
            btnUpdate.Visible = False
            btnUpdate1.Visible = False

        Else
            MsgBox("Initial record not updated", MsgBoxStyle.Critical, "Unsuccesful update")
            btnUpdate.Visible = False
            btnUpdate1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each entry box opens the input panel on focus, and ClearControls closes it again.
    ''' </summary>
    Private Sub txtDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub


    Private Sub txtType_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtType.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_P1_Day_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P1_Day.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_Dual_Day_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_Dual_Day.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_P2_Day_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P2_Day.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_P3_Day_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P3_Day.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_P1_Night_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P1_Night.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_Dual_Night_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_Dual_Night.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_P2_Night_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P2_Night.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtBI_P3_Night_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBI_P3_Night.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtSim_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSim.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtIFR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIFR.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    Private Sub txtInstruct_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInstruct.GotFocus
        SIP.Enabled = True  'open input panel
    End Sub

    ''' <summary>
    ''' Loads the selected row's record into the entry boxes and moves to tab 0 for editing.
    ''' Selection changes also fire when a row is deselected, and then no index is available, hence
    ''' the early exit.
    ''' </summary>
    Private Sub lstView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.SelectedIndexChanged
        If lstView.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        '**************** must set to reflect the register field for listview below
        Dim indexList As Integer = lstView.SelectedIndices(0)
        ' The row position is turned into the table key through bifArray. This relies on the list still
        ' matching the last bindBif.
        Dim index As Integer = bifArray(indexList)
        ' Clearing first matters because NULL columns are skipped below, and without it those
        ' boxes would keep the previous record's values.
        ClearControls()
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim sql As String = "SELECT tblBIF.intReg, * FROM tblBIF WHERE intReg  = " & CStr(index)
        Dim cmd As New SqlServerCe.SqlCeCommand(sql, cn)
        Dim dateFormat As String
        Dim dtbDate As Date

        Try
            reader = cmd.ExecuteReader()
            ' If the key has no row, the field reads below throw and the Catch shows the error.
            reader.Read()
            dtbDate = CDate(reader("datDate"))
            dateFormat = dtbDate.ToString("dd MMM yyyy")
            txtDate.Text = dateFormat
            ' txtReg now holds the key, which makes UpdateDB update this record instead of
            ' inserting a new one.
            Dim intReg As Integer = CInt(reader("intReg"))
            txtReg.Text = CStr(intReg)
            ' Setting txtType raises its change handler, which is not tied to a tab, so it shows
            ' the update buttons; they are hidden again after tab 0 is selected below.
            txtType.Text = reader("strType")
            cmbEngine.Text = reader("strEngine")
            cmbClass.Text = reader("strClass")

            ' Stored times are rounded to 2 decimals and passed through IBstr before display, and
            ' a NULL column leaves its box empty.
            If Not IsDBNull(reader("BI_Instructor")) Then
                txtInstruct.Text = IBstr(Math.Round(CDbl(reader("BI_Instructor")), 2))
            End If
            If Not IsDBNull(reader("BI_Simulator")) Then
                txtSim.Text = IBstr(Math.Round(CDbl(reader("BI_Simulator")), 2))
            End If
            If Not IsDBNull(reader("BI_IFR")) Then
                txtIFR.Text = IBstr(Math.Round(CDbl(reader("BI_IFR")), 2))
            End If

            If Not IsDBNull(reader("BI_P1_Day_SE")) Then
                txtBI_P1_Day.Text = IBstr(Math.Round(CDbl(reader("BI_P1_Day_SE")), 2))
            End If
            If Not IsDBNull(reader("BI_Dual_Day_SE")) Then
                txtBI_Dual_Day.Text = IBstr(Math.Round(CDbl(reader("BI_Dual_Day_SE")), 2))
            End If
            If Not IsDBNull(reader("BI_P1_Night_SE")) Then
                txtBI_P1_Night.Text = IBstr(Math.Round(CDbl(reader("BI_P1_Night_SE")), 2))
            End If
            If Not IsDBNull(reader("BI_Dual_Night_SE")) Then
                txtBI_Dual_Night.Text = IBstr(Math.Round(CDbl(reader("BI_Dual_Night_SE")), 2))
            End If

            ' The multi-engine columns are read after the single-engine ones into the same boxes,
            ' for a multi-engine record only, so a single-engine record's zeros there hide nothing.
            If reader("blnMulti") = True Then
                If Not IsDBNull(reader("BI_P1_Day_ME")) Then
                    txtBI_P1_Day.Text = IBstr(Math.Round(CDbl(reader("BI_P1_Day_ME")), 2))
                End If
                If Not IsDBNull(reader("BI_P2_Day_ME")) Then
                    txtBI_P2_Day.Text = IBstr(Math.Round(CDbl(reader("BI_P2_Day_ME")), 2))
                End If
                If Not IsDBNull(reader("BI_P3_Day_ME")) Then
                    txtBI_P3_Day.Text = IBstr(Math.Round(CDbl(reader("BI_P3_Day_ME")), 2))
                End If
                If Not IsDBNull(reader("BI_Dual_Day_ME")) Then
                    txtBI_Dual_Day.Text = IBstr(Math.Round(CDbl(reader("BI_Dual_Day_ME")), 2))
                End If

                If Not IsDBNull(reader("BI_P1_Night_ME")) Then
                    txtBI_P1_Night.Text = IBstr(Math.Round(CDbl(reader("BI_P1_Night_ME")), 2))
                End If
                If Not IsDBNull(reader("BI_P2_Night_ME")) Then
                    txtBI_P2_Night.Text = IBstr(Math.Round(CDbl(reader("BI_P2_Night_ME")), 2))
                End If
                If Not IsDBNull(reader("BI_P3_Night_ME")) Then
                    txtBI_P3_Night.Text = IBstr(Math.Round(CDbl(reader("BI_P3_Night_ME")), 2))
                End If
                If Not IsDBNull(reader("BI_Dual_Night_ME")) Then
                    txtBI_Dual_Night.Text = IBstr(Math.Round(CDbl(reader("BI_Dual_Night_ME")), 2))
                End If
            End If

            ' These checkboxes are set while tab 2 is still selected, so their handlers neither
            ' show the update buttons nor change the P2 and P3 visibility. That visibility is set
            ' explicitly at the end.
            If reader("blnMulti") = True Then
                chkMulti.Checked = True
            End If
            If reader("blnTailwheel") = True Then
                chkTailwheel.Checked = True
            End If
            If reader("blnRetract") = True Then
                chkRetract.Checked = True
            End If
            ' Setting reader to Nothing stops the Finally block from closing it a second time.
            reader.Close()
            reader = Nothing
            ' When HrsMin() is True, each non-empty box is passed through Hm for display and empty
            ' boxes are skipped. This matches the Mh branch UpdateDB uses when saving.
            If HrsMin() Then
                'convert to hrs and min strings for display
                If txtInstruct.Text <> "" Then
                    txtInstruct.Text = Hm(txtInstruct.Text())
                End If
                If txtSim.Text <> "" Then
                    txtSim.Text = Hm(txtSim.Text())
                End If
                If txtIFR.Text <> "" Then
                    txtIFR.Text = Hm(txtIFR.Text())
                End If

                If txtBI_P1_Day.Text <> "" Then
                    txtBI_P1_Day.Text = Hm(txtBI_P1_Day.Text())
                End If

                If txtBI_Dual_Day.Text <> "" Then
                    txtBI_Dual_Day.Text = Hm(txtBI_Dual_Day.Text())
                End If
                If txtBI_P1_Night.Text <> "" Then
                    txtBI_P1_Night.Text = Hm(txtBI_P1_Night.Text())
                End If

                If txtBI_Dual_Night.Text <> "" Then
                    txtBI_Dual_Night.Text = Hm(txtBI_Dual_Night.Text())
                End If
                If txtBI_P2_Day.Text <> "" Then
                    txtBI_P2_Day.Text = Hm(txtBI_P2_Day.Text())
                End If
                If txtBI_P3_Day.Text <> "" Then
                    txtBI_P3_Day.Text = Hm(txtBI_P3_Day.Text())
                End If
                If txtBI_P2_Night.Text <> "" Then
                    txtBI_P2_Night.Text = Hm(txtBI_P2_Night.Text())
                End If
                If txtBI_P3_Night.Text <> "" Then
                    txtBI_P3_Night.Text = Hm(txtBI_P3_Night.Text())
                End If
            End If

            ' Switching to tab 0 raises tbCntrl_SelectedIndexChanged, which hides btnRefresh. The
            ' update buttons shown during the fill are hidden, so only Delete and New are offered
            ' until the user edits something.
            tbCntrl.SelectedIndex = 0
            btnUpdate.Visible = False
            btnUpdate1.Visible = False
            btnDelete.Visible = True
            btnNew.Visible = True
            btnRefresh.Visible = False
            If chkMulti.Checked Then
                txtBI_P2_Day.Visible = True
                txtBI_P3_Day.Visible = True
                txtBI_P2_Night.Visible = True
                txtBI_P3_Night.Visible = True
                Label8.Visible = True
                Label9.Visible = True

            Else
                txtBI_P2_Day.Visible = False
                txtBI_P3_Day.Visible = False
                txtBI_P2_Night.Visible = False
                txtBI_P3_Night.Visible = False
                Label8.Visible = False
                Label9.Visible = False
            End If

        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "Fill in controls module")

        Finally
            ' Closes the reader only when an error left it open; on success it was already set to
            ' Nothing.
            If Not reader Is Nothing Then reader.Close()
        End Try
    End Sub
End Class
