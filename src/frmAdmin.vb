' Edits the settings row of tblAdmin in the local SQL Server Compact database through the shared
' connection cn, and hosts the export, import, delete, compact, backup and server-pull actions.
' Load uses the stored owner to decide which controls can be edited or seen, and GetAdminData
' fills the controls only when cnValid is set; every close writes them back through UpdateDB.
' Export, import and delete first read blnRegistered and stop when it is false. ImportData reads
' the text file twice: first to check section headers and count lines, then to load them into
' arrays. It then calls DeleteAllData with the chosen date and inserts the file's rows.
Imports System.Data.SqlServerCe
Imports System.IO

Public Class frmAdmin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmAdmin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strOwner As String
        ' ExecuteScalar returns the first column of the first row, so tblAdmin is read as one
        ' settings row here and in the registration checks below.
        Dim cmdAdm As New SqlCeCommand("SELECT strOwner FROM tblAdmin", cn)
        strOwner = cmdAdm.ExecuteScalar.ToString
        strOwner = Trim(strOwner)
        ' Only the placeholder owner leaves txtOwner editable, so once an owner name is saved it
        ' cannot be changed on this form.
        If strOwner = "<User undefined>" Then
            txtOwner.Enabled = True
        Else
            txtOwner.Enabled = False
        End If
        ' The SQL pull button appears only when the stored owner matches one fixed name exactly,
        ' after trimming.
        If strOwner = "Pat Morgan" Then
            btnSQL.Visible = True
        Else
            btnSQL.Visible = False
        End If
        btnExport.Visible = True
        If cnValid Then GetAdminData()
        ' BI_summed is cleared on every load of this form, whether or not the admin data was read.
        BI_summed = False
    End Sub

    Private Function UpdateDB() As Boolean
        ' The check box is turned into 1 or 0 because the UPDATE below writes the flag as a
        ' number.
        Dim intHrsMin As Integer
        If chkHrsMin.Checked = True Then
            intHrsMin = 1
        Else
            intHrsMin = 0
        End If
        Dim blnregistered As Boolean
        Dim registered As Integer
        Dim lngCode As Long
        ' An empty owner returns False at once, so nothing is written and the Closing handler
        ' reports invalid data.
        If txtOwner.Text = "" Then
            UpdateDB = False
            Exit Function
        End If

        ' An empty value defaults to 30 and anything above 180 is capped at 180. A non-numeric
        ' value is invalid data, like an empty owner.
        If txtSumDays.Text = "" Then
            txtSumDays.Text = 30
        End If
        ' Exit Function here leaves the Boolean result at its default False, which the Closing
        ' handler reports as invalid data.
        If Not IsNumeric(txtSumDays.Text) Then Exit Function
        If CType(txtSumDays.Text, Double) > 180 Then

            MsgBox("You cannot go back for more than 180 Days.", MsgBoxStyle.Critical, "Too many records")
            txtSumDays.Text = 180
        End If
        Dim cmdReg As New SqlCeCommand("SELECT blnRegistered FROM tblAdmin", cn)
        ' The column value is turned into text and then converted back to Boolean, so a stored
        ' "True" or "False" becomes the matching flag.
        blnregistered = cmdReg.ExecuteScalar.ToString
        If blnregistered = False Then
            ' An empty code is passed to TheCode as 0, so the check still runs with a number.
            If IsDBNull(txtCode.Text) = True Or txtCode.Text = "" Or IsNothing(txtCode.Text) = True Then
                lngCode = 0
            Else
                lngCode = CType(txtCode.Text, Long)
            End If
            ' Only a True result from TheCode marks the copy as registered. A stored registration
            ' is never cleared by this method.
            If TheCode(CType(txtUnique.Text, Long), lngCode) = True Then
                blnregistered = True
            End If

        End If
        If blnregistered = True Then
            registered = 1
        Else : registered = 0
        End If
        Dim uniq As Long
        ' The unique number shown on the form is written back, which keeps a random value from
        ' GetAdminData once the form closes.
        uniq = CType(txtUnique.Text, Long)
        Dim sql As String
        Try
            ' Single quotes in owner and profile are doubled so they stay inside the SQL string
            ' literals. The numbers are written unquoted. There is no WHERE clause, so the
            ' statement sets every row of tblAdmin.
            sql = "UPDATE tblAdmin SET strOwner = '" & Replace(Trim(txtOwner.Text), "'", "''") & "', " & _
                                "strProfile = '" & Replace(Trim(cmbProfile.Text), "'", "''") & "', " & _
                                "intSumDays = " & txtSumDays.Text & ", " & _
                                "blnHrsMin = " & intHrsMin & ", " & _
                                "blnRegistered = " & registered & ", " & _
                                    "lngUnique = " & uniq
            sqlDB(sql)
            UpdateDB = True
        Catch ex As Exception
            ' Any failure from sqlDB is shown and turned into a False result instead of being
            ' passed to the caller.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Admin update error")
            UpdateDB = False
        End Try
    End Function


    Private Sub frmAdmin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The save runs on every close. A False result only shows a message; e.Cancel is not set,
        ' so the form still closes.
        If UpdateDB() = False Then
            MsgBox("There is invalid data", MsgBoxStyle.Critical, "Incorrect data")
        End If
    End Sub

    ''' <summary>
    ''' Fills the controls from the single tblAdmin row and shows the registration fields only while
    ''' the copy is unregistered.
    ''' </summary>
    Private Sub GetAdminData()
        Dim cmdAdmin As New SqlCeCommand("SELECT strOwner, strProfile, intSumDays, blnHrsMin, lngUnique, lngCode, blnRegistered FROM tblAdmin", cn)
        Dim admRead As SqlCeDataReader
        Dim dtNow As Date = Today
        Dim monthNo As Integer = Month(dtNow)
        Dim dayNo As Integer = DateAndTime.Day(dtNow)
        Dim yearNo As Integer = Year(dtNow)
        Dim lngSerial As Long
        lngSerial = Julian_days(yearNo, monthNo, dayNo) + 1000000
        ' Randomize seeds Rnd from the system timer, so each load can offer a different number.
        Randomize()
        ' Rnd returns a value in [0, 1). Times 10,000,000 and rounded by CLng, this gives 0
        ' through 10,000,000; for example 0.12345678 gives 1234568.
        lngSerial = CLng(Rnd() * 10000000) ' Generates 0-10,000,000
        Try
            admRead = cmdAdmin.ExecuteReader
            admRead.Read()
            txtOwner.Text = Trim(admRead("strOwner"))
            cmbProfile.Text = Trim(admRead("strProfile"))
            txtSumDays.Text = CInt(admRead("intSumDays"))
            ' The box follows the stored setting, also when the form is reloaded after a pull.
            chkHrsMin.Checked = CBool(admRead("blnHrsMin"))
            ' A stored 0 means no unique number has been saved yet. The random one is shown and is
            ' saved by UpdateDB when the form closes.
            If admRead("lngUnique") = 0 Then
                txtUnique.Text = lngSerial
            Else
                txtUnique.Text = admRead("lngUnique")
            End If
            ' Once registered, the unique number and code fields are hidden, so a code can only be
            ' entered while unregistered.
            If CInt(admRead("blnRegistered")) = 0 Then 'not registered, allow show and add code.
                txtUnique.Visible = True
                txtCode.Visible = True
                lblUnique.Visible = True
                lblCode.Visible = True
            Else
                txtUnique.Visible = False
                txtCode.Visible = False
                lblUnique.Visible = False
                lblCode.Visible = False
            End If
            admRead.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Get admin module")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the local connection and clears cnValid before PullSQLdata rebuilds the local
    ''' database. Finally makes the pull run even when the close throws.
    ''' </summary>
    Private Sub btnSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSQL.Click
        Try
            cn.Close()
            cnValid = False
        Catch ex As Exception
            'do nothing
        Finally
            If PullSQLdata() = True Then 'this pulls data from SQL server and buids DB locally
                ' The controls are reloaded only after a successful pull, because the old values
                ' may no longer match the rebuilt database.
                GetAdminData()
            End If
        End Try

    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim msg, title As String, response As MsgBoxResult
        Dim cmd As New SqlCeCommand("SELECT blnRegistered FROM tblAdmin", cn)
        ' The scalar's text is compared with False through VB conversion, so a stored false flag
        ' stops the export here.
        If cmd.ExecuteScalar.ToString = False Then
            MsgBox("This feature is only available to registered users", MsgBoxStyle.Critical, "Software not registered")
            Exit Sub
        End If
        ' This is the same path ImportData reads, so a file exported here can be imported later.
        Dim tfile As String = "\My Documents\eLog\eLog.txt"
        If Not Directory.Exists("\My Documents\eLog") Then
            Directory.CreateDirectory("\My Documents\eLog")
        End If

        ' An existing export is overwritten only after a Yes. A No leaves the file untouched.
        If File.Exists(tfile) Then
            msg = "The file eLog.txt will be overwritten. Do you want to continue?"
            title = "eLog data export"
            response = MsgBox(msg, vbYesNo, title)

            If response = vbNo Then
                Exit Sub
            End If
        End If
        msg = "This will take a little while! Tap OK to continue"
        title = "Please be patient"
        MsgBox(msg, MsgBoxStyle.Information, title)
        ' The label is shown and Refresh forces a repaint, so it is visible while ExportData runs
        ' on the UI thread.
        lblExport.Visible = True
        Me.Refresh()
        ExportData()
        lblExport.Visible = False
    End Sub

    ''' <summary>
    ''' Asks for a start date, shows how many log entries from that date on will be removed, then
    ''' calls ImportData with the date in "dd MMM yyyy" form.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim cmd As New SqlCeCommand("SELECT blnRegistered FROM tblAdmin", cn)
        If cmd.ExecuteScalar.ToString = False Then
            MsgBox("This feature is only available to registered users", MsgBoxStyle.Critical, "Software not registered")
            Exit Sub
        End If
        cmd = Nothing
        Dim frmID As New frmImpDate
        Dim strDate As String


        frmID.ShowDialog()
        If frmID.DialogResult = DialogResult.OK Then
            ' An OK with an empty date box ends the import before any query runs.
            If frmID.txtDate.Text = "" Or frmID.txtDate.Text = Nothing Or IsDBNull(frmID.txtDate.Text) = True Then
                Exit Sub
            End If
            ' The date is parsed from the box and formatted as day, short month name and
            ' four-digit year. This is the text used by the count query and passed to ImportData.
            strDate = CType(frmID.txtDate.Text, Date).ToString("dd MMM yyyy")
        ElseIf frmID.DialogResult = DialogResult.Cancel Then
            Exit Sub
        End If
        ' Counts tblLogtxt rows dated on or after the chosen day, the rows the confirmation
        ' message says will be deleted.
        sql = "SELECT COUNT(ID) AS CountOfID FROM tblLogtxt WHERE (datDate >= CONVERT(DATETIME, '" & strDate & "', 102))"

        cmd = New SqlCeCommand(sql, cn)
        Dim intCount As Integer = cmd.ExecuteScalar.ToString
        Dim msg, title As String, response As MsgBoxResult
        msg = "There are " & CStr(intCount) & " records that will be deleted. Do you want to continue?"
        title = strDate
        response = MsgBox(msg, vbYesNo, title)

        If response = vbNo Then
            Exit Sub
        End If
        lblImport.Visible = True
        Me.Refresh()
        ' Label and Refresh give visible progress while ImportData runs, the same pattern as
        ' export.
        Call ImportData(strDate)
        lblImport.Visible = False
    End Sub

    ''' <summary>
    ''' After the registration check and a Yes, calls DeleteAllData with one fixed cutoff string and
    ''' reports success only when it returns True.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim msg, title As String, response As MsgBoxResult
        Dim cmd As New SqlCeCommand("SELECT blnRegistered FROM tblAdmin", cn)
        If cmd.ExecuteScalar.ToString = False Then
            MsgBox("This feature is only available to registered users", MsgBoxStyle.Critical, "Software not registered")
            Exit Sub
        End If
        msg = "All of your eLog data will be deleted. Do you want to continue?"
        title = "eLog data delete"
        response = MsgBox(msg, vbYesNo, title)

        If response = vbNo Then
            Exit Sub
        End If
        If DeleteAllData("1 Jan 1910") = True Then
            MsgBox("All eLog data has been deleted.", MsgBoxStyle.Information, "Delete successfull")
        End If


    End Sub

    Private Sub btnCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompact.Click
        ' A success message appears only when CompactDatabase returns True. Any failure message is
        ' left to that function.
        If CompactDatabase() = True Then MsgBox("Compacted successfully.", MsgBoxStyle.Information, "DB compact")
    End Sub

    Private Sub txtSumDays_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSumDays.GotFocus
        ' SIP is enabled when this text box gets focus, the same as for the owner and code boxes.
        SIP.Enabled = True
    End Sub

    Private Sub txtOwner_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwner.GotFocus
        SIP.Enabled = True
    End Sub

    Private Sub txtCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.GotFocus
        SIP.Enabled = True
    End Sub

    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        MsgBox("eLog data will be backed up to the SD storage card", MsgBoxStyle.Information, "eLog backup")
        ' The export label is reused as the busy indicator during the backup.
        lblExport.Visible = True
        Me.Refresh()
        ' The return value of StorageCard chooses between the success and failure messages.
        If StorageCard() = True Then
            MsgBox("eLog data backed up to Storage Card.", MsgBoxStyle.Information, "Backup successful")

        Else : MsgBox("eLog data could not be backed up to Storage Card.", MsgBoxStyle.Critical, "Backup unsuccessful")
        End If
        lblExport.Visible = False
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reads eLog.txt: a header line, then sections [eLog_Aircraft], [eLog_Commanders],
    ''' [eLog_CoPilots], [eLog_BIF] and [eLog_Logtxt], ending with [END]. Returns True only when the
    ''' final data adapter update succeeds.
    ''' </summary>
    Private Function ImportData(ByVal datImpDate As String) As Boolean
        Dim txtFile As String = "\My Documents\eLog\eLog.txt"
        Dim AirCount, CmdCount, PilCount, BIFcount, LogTXTCount As Integer, LogID, LastID, CountID As Long
        If File.Exists(txtFile) = False Then
            MsgBox("Cannot find the required file.", MsgBoxStyle.Critical, "eLog.txt not found")
            ImportData = False
            Exit Function
        End If


        Dim sr As New StreamReader(txtFile)
        Dim strSection As String
        Dim strTest As String = "Start"
        ' ReadLine returns Nothing at end of file, and VB treats Nothing and "" as equal here. An
        ' empty line therefore ends each scan the same way and jumps to DataError.
        Do Until strTest = Nothing 'Verify all the section headers are there
            strTest = sr.ReadLine
            ' The first 20 characters must match exactly, including the lowercase "elog"; lines
            ' before the header are skipped in this pass.
            If Strings.Left(strTest, 20) = "[elog text data file" Then GoTo HeaderFound
        Loop
        ' strSection holds the name shown in the error title when the scan fails before finding
        ' the next marker.
        strSection = "eLog header"
        GoTo DataError
HeaderFound:
        Do Until strTest = Nothing
            strTest = sr.ReadLine
            If strTest = "[eLog_Aircraft]" Then GoTo AircraftFound
        Loop
        strSection = "eLog_Aircraft"
        GoTo DataError
AircraftFound:
        Do Until strTest = Nothing
            strTest = sr.ReadLine
            If strTest = "[eLog_Commanders]" Then GoTo CommandersFound

            ' Counts every line between two section markers; the marker line itself is not
            ' counted. Three aircraft lines give AirCount = 3.
            AirCount += 1
        Loop
        strSection = "eLog_Commanders"
        GoTo DataError

CommandersFound: 'Head straight for commanders
        Do Until strTest = Nothing
            strTest = sr.ReadLine
            If strTest = "[eLog_CoPilots]" Then GoTo CoPilotsFound

            CmdCount += 1
        Loop
        strSection = "eLog_CoPilots"
        GoTo DataError
CoPilotsFound:
        Do Until strTest = Nothing
            strTest = sr.ReadLine
            If strTest = "[eLog_BIF]" Then GoTo BIFFound

            PilCount += 1
        Loop
        strSection = "eLog_BIF"
        GoTo DataError
BIFFound:
        Do Until strTest = Nothing
            strTest = sr.ReadLine
            If strTest = "[eLog_Logtxt]" Then GoTo LogtxtFound

            BIFcount += 1
        Loop
        strSection = "eLog_Logtxt"
        GoTo DataError

LogtxtFound:
        ' For each log line, field 2 is its date and field 1 its ID. LogID becomes the ID of the
        ' first line dated on or after the import date, LogTXTCount counts those lines, and LastID
        ' keeps the highest ID of all lines. IDs 5, 6, 7 on days 1, 3, 5 with cutoff day 3 give
        ' LogID 6, count 2 and LastID 7.
        Do Until strTest = Nothing 'this pass flies though to find the last Logtxt
            strTest = sr.ReadLine
            Dim strDate As String = GetString(strTest, 2)
            If strTest = "[END]" Then GoTo EndFound
            ' A field 2 that is not a date closes the file and leaves with the default False
            ' result.
            Try
                Dim test As Date = CDate(strDate)
            Catch
                MsgBox("There is an error in the data format in the eLog.txt file.", MsgBoxStyle.Critical, "Date format error")
                sr.Close()
                Exit Function
            End Try
            ' The second pass copies LogTXTCount consecutive lines starting at the LogID line. The
            ' log lines must therefore be in date order for the copied lines to be the counted
            ' ones.
            If CDate(strDate) >= CDate(datImpDate) Then
                If LogID = 0 Then LogID = GetString(strTest, 1)
                LogTXTCount += 1
            End If
            Dim lngLineID As Long
            lngLineID = GetString(strTest, 1)
            If lngLineID > LastID Then LastID = lngLineID
        Loop
        strSection = "[END]"
        GoTo DataError

EndFound:
        sr.Close()
        sr = Nothing

        ' Each array gets count + 1 slots and is filled from index 1, so index 0 is not used.
        Dim strAirData(AirCount) As String
        Dim strComData(CmdCount) As String
        Dim strPilData(PilCount) As String
        Dim strBIFData(BIFcount) As String
        Dim strLogTxtData(LogTXTCount) As String
        sr = New StreamReader(txtFile)
        ' This pass assumes the header is the first line and [eLog_Aircraft] the second; the first
        ' pass allowed other lines before the header.
        sr.ReadLine() ' [eLog text data file]
        sr.ReadLine()
        Dim AirTemp As Integer
        For AirTemp = 1 To AirCount
            strTest = sr.ReadLine
            ' Quotes are doubled now because these lines are later placed inside SQL string
            ' literals.
            strAirData(AirTemp) = Replace(strTest, "'", "''")
        Next

        strTest = sr.ReadLine
        ' After each section, the next line must be the expected marker. This confirms the counts
        ' from the first pass still line up with the file.
        If strTest <> "[eLog_Commanders]" Then
            MsgBox("There is a formatting error in the eLog.txt file", MsgBoxStyle.Critical, "txt Format error.")
            sr.Close()
            ImportData = False
            Exit Function
        End If

        For AirTemp = 1 To CmdCount
            strTest = sr.ReadLine
            strComData(AirTemp) = Replace(strTest, "'", "''")
        Next
        strTest = sr.ReadLine
        If strTest <> "[eLog_CoPilots]" Then
            MsgBox("There is a formatting error in the eLog.txt file", MsgBoxStyle.Critical, "txt Format error.")
            sr.Close()
            ImportData = False
            Exit Function
        End If
        For AirTemp = 1 To PilCount
            strTest = sr.ReadLine
            strPilData(AirTemp) = Replace(strTest, "'", "''")
        Next
        strTest = sr.ReadLine
        If strTest <> "[eLog_BIF]" Then
            MsgBox("There is a formatting error in the eLog.txt file", MsgBoxStyle.Critical, "txt Format error.")
            sr.Close()
            ImportData = False
            Exit Function
        End If
        For AirTemp = 1 To BIFcount
            strTest = sr.ReadLine
            strBIFData(AirTemp) = Replace(strTest, "'", "''")
        Next
        strTest = sr.ReadLine
        If strTest <> "[eLog_Logtxt]" Then
            MsgBox("There is a formatting error in the eLog.txt file", MsgBoxStyle.Critical, "txt Format error.")
            sr.Close()
            ImportData = False
            Exit Function
        End If
        Dim startValue As Integer = 0
        AirTemp = 1
        ' The index advances only once the LogID line has been read. Earlier lines keep
        ' overwriting slot 1, so with LogID on the third line, slot 1 ends up holding that line,
        ' and the loop stops after LogTXTCount lines are kept.
        Do While AirTemp <> LogTXTCount + 1
            strTest = sr.ReadLine
            ' Log lines are kept without quote doubling because they go through DataRow values and
            ' the adapter, not literal SQL.
            strLogTxtData(AirTemp) = strTest
            If LogID = CLng(GetString(strTest, 1)) Then startValue = 1
            If startValue = 1 Then
                AirTemp += 1
            End If
        Loop

        sr.Close()
        sr = Nothing
        Dim msg, title As String, response As MsgBoxResult
        msg = "Data import process will take a while. Do you want to continue?"
        ' The title shows the log entries to import and the total line count of all five sections.
        title = CStr(LogTXTCount) & " eLog Entries (" & CStr(AirCount + CmdCount + PilCount + LogTXTCount + BIFcount) & " Total)"
        response = MsgBox(msg, vbYesNo, title)

        If response = vbNo Then
            ImportData = False
            Exit Function
        End If

        Dim strRegn, strType As String
        lblImport.Visible = True
        Me.Refresh()
        ' Rows from the cutoff date are removed before any insert. The return value is not
        ' checked, so the import goes on even if it is False.
        DeleteAllData(datImpDate)

        ' Aircraft fields are read by position: 1 registration, 2 make, 3 type, 4 class, 5 engine,
        ' 6 to 9 the numeric flags.
        For AirTemp = 1 To AirCount
            strTest = strAirData(AirTemp)
            strRegn = GetString(strTest, 1)
            strType = GetString(strTest, 3)

            Dim strMake As String = GetString(strTest, 2)
            Dim strClass As String = GetString(strTest, 4)
            Dim strEngine As String = GetString(strTest, 5)
            Dim blnMulti, blnRetract, blnTailWheel, blnArchive As Integer
            blnMulti = GetString(strTest, 6)
            blnRetract = GetString(strTest, 7)
            blnTailWheel = GetString(strTest, 8)
            blnArchive = GetString(strTest, 9)
            strTest = Nothing
            sql = " INSERT INTO tblAircraft " & _
            "(strReg, strMake, strType, strClass, strEngine, blnMulti, blnRetract, blnTailwheel, blnArchive) VALUES " & _
            "(N'" & strRegn & "', N'" & strMake & "', N'" & strType & "', N'" & strClass & "', N'" & strEngine & "', " & _
            CStr(blnMulti) & ", " & CStr(blnRetract) & ", " & CStr(blnTailWheel) & ", " & CStr(blnArchive) & ")"
            ' A failing insert is ignored and the loop continues, so a bad or rejected line is
            ' skipped without any message.
            Try
                Dim cmdAir As New SqlCeCommand(sql, cn)
                CountID = cmdAir.ExecuteNonQuery()
                cmdAir = Nothing
            Catch
            End Try
        Next ' End o aircraft import
        ' Commander lines are name, phone, notes and archive flag in that order. Co-pilots below
        ' use the same layout with another table.
        For AirTemp = 1 To CmdCount
            strTest = strComData(AirTemp)
            Dim strCmdName, strCmdPhone, strCmdNotes As String

            strCmdName = GetString(strTest, 1)
            strCmdPhone = GetString(strTest, 2)
            strCmdNotes = GetString(strTest, 3)
            Dim intBlnArchive As Integer
            intBlnArchive = GetString(strTest, 4)
            strTest = Nothing
            sql = " INSERT INTO tblCommanders (" & _
                "strName, strPhone, strNotes, blnArchive) VALUES " & _
                "(N'" & strCmdName & "', N'" & strCmdPhone & "', N'" & strCmdNotes & "', " & intBlnArchive & ")"
            Try
                Dim cmdAir As New SqlCeCommand(sql, cn)
                CountID = cmdAir.ExecuteNonQuery()
                cmdAir = Nothing
            Catch
            End Try
        Next ' End of commanders
        For AirTemp = 1 To PilCount
            strTest = strPilData(AirTemp)
            Dim strCmdName, strCmdPhone, strCmdNotes As String
            strCmdName = GetString(strTest, 1)
            strCmdPhone = GetString(strTest, 2)
            strCmdNotes = GetString(strTest, 3)
            Dim intBlnArchive As Integer
            intBlnArchive = GetString(strTest, 4)
            strTest = Nothing
            sql = " INSERT INTO tblCoPilots " & _
                "(strName, strPhone, strNotes, blnArchive) VALUES " & _
                "(N'" & strCmdName & "', N'" & strCmdPhone & "', N'" & strCmdNotes & "', " & intBlnArchive & ")"
            Try
                Dim cmdAir As New SqlCeCommand(sql, cn)
                CountID = cmdAir.ExecuteNonQuery()
                cmdAir = Nothing
            Catch
            End Try
        Next ' End of co-pilots import
        ' The BIF file fields follow the listed column order, which interleaves P1 and Dual
        ' values. Each is read into a named variable and written back to its matching column.
        For AirTemp = 1 To BIFcount
            strTest = strBIFData(AirTemp)
            Dim strBIFEngine, strDate, strBIFType, strBIFClass As String
            Dim intMulti, intRetract, intTailwheel As Integer
            Dim dblBI_P1_day_SE, dblBI_Dual_day_SE, dblBI_P1_night_SE, dblBI_Dual_night_SE, dblBI_P1_day_ME, dblBI_P2_day_ME, dblBI_P3_day_ME, dblBI_Dual_day_ME As Double
            Dim dblBI_P1_Night_ME, dblBI_P2_Night_ME, dblBI_P3_Night_ME, dblBI_Dual_Night_ME, dblBI_Simulator, dblBI_IFR, dblBI_Instructor As Double
            Dim intRegID As Integer
            intRegID = GetString(strTest, 1)
            Dim BIdate As Date
            ' Field 2 is parsed as a Date and then formatted as "dd MMM yyyy", the same text form
            ' the other date values use.
            BIdate = GetString(strTest, 2)
            strDate = BIdate.ToString("dd MMM yyyy")
            strBIFType = GetString(strTest, 3)
            strBIFClass = GetString(strTest, 4)
            intMulti = GetString(strTest, 5)
            intRetract = GetString(strTest, 6)
            intTailwheel = GetString(strTest, 7)
            strBIFEngine = GetString(strTest, 8)
            dblBI_P1_day_SE = GetString(strTest, 9)
            dblBI_P1_night_SE = GetString(strTest, 11)
            dblBI_P1_day_ME = GetString(strTest, 13)
            dblBI_P1_Night_ME = GetString(strTest, 17)
            dblBI_P2_day_ME = GetString(strTest, 14)
            dblBI_P2_Night_ME = GetString(strTest, 18)
            dblBI_P3_day_ME = GetString(strTest, 15)
            dblBI_P3_Night_ME = GetString(strTest, 19)
            dblBI_Dual_day_SE = GetString(strTest, 10)
            dblBI_Dual_night_SE = GetString(strTest, 12)
            dblBI_Dual_day_ME = GetString(strTest, 16)
            dblBI_Dual_Night_ME = GetString(strTest, 20)
            dblBI_Simulator = GetString(strTest, 21)
            dblBI_IFR = GetString(strTest, 22)
            dblBI_Instructor = GetString(strTest, 23)
            strTest = Nothing
            sql = "INSERT INTO tblBIF " & _
                "(intReg, datDate, strType, strClass, blnMulti, strEngine, blnRetract, blnTailwheel, BI_P1_day_SE, BI_Dual_day_SE, BI_P1_night_SE, BI_Dual_night_SE, BI_P1_day_ME, BI_P2_day_ME, BI_P3_day_ME," & _
                " BI_Dual_day_ME, BI_P1_Night_ME, BI_P2_Night_ME, BI_P3_Night_ME, BI_Dual_Night_ME, BI_Simulator, BI_IFR, BI_Instructor )" & _
                " VALUES (" & intRegID & ", N'" & strDate & "', N'" & strBIFType & "', N'" & strBIFClass & "', " & intMulti & ", N'" & strBIFEngine & "', " & intRetract & ", " & intTailwheel & ", " & _
                CStr(dblBI_P1_day_SE) & ", " & CStr(dblBI_Dual_day_SE) & ", " & CStr(dblBI_P1_night_SE) & ", " & CStr(dblBI_Dual_night_SE) & ", " & CStr(dblBI_P1_day_ME) & ", " & CStr(dblBI_P2_day_ME) & ", " & CStr(dblBI_P3_day_ME) & ", " & CStr(dblBI_Dual_day_ME) & ", " & CStr(dblBI_P1_Night_ME) & ", " & _
                CStr(dblBI_P2_Night_ME) & ", " & CStr(dblBI_P3_Night_ME) & ", " & CStr(dblBI_Dual_Night_ME) & ", " & CStr(dblBI_Simulator) & ", " & CStr(dblBI_IFR) & ", " & CStr(dblBI_Instructor) & ")"
            Try
                Dim cmdAir As New SqlCeCommand(sql, cn)
                CountID = cmdAir.ExecuteNonQuery()
                cmdAir = Nothing
            Catch
            End Try


        Next ' End of BIF import
        ' Now on to LOGBOOK Entries
        Dim cmdLogBook As New SqlCeCommand("SELECT * FROM tblLogtxt", cn)
        ' The command builder creates the INSERT from the SELECT *. Filling the whole table gives
        ' NewRow the table's schema and column types.
        Dim daLog As New SqlCeDataAdapter(cmdLogBook)
        Dim cbLog As New SqlCeCommandBuilder(daLog)
        Dim ds As New DataSet
        daLog.Fill(ds, "tblLogtxt")
        Dim rowLog As DataRow
        For AirTemp = 1 To LogTXTCount
            strTest = strLogTxtData(AirTemp)
            rowLog = ds.Tables("tblLogtxt").NewRow
            ' New IDs continue after the highest ID seen in the file: with LastID 7 and two
            ' entries, the rows get 8 and 9.
            rowLog("ID") = LastID + AirTemp
            rowLog("datDate") = CDate(GetString(strTest, 2)).ToString("dd MMM yyyy")
            rowLog("strRegn") = GetString(strTest, 3)
            rowLog("strCapacity") = GetString(strTest, 4)
            rowLog("strCommander") = GetString(strTest, 5)
            ' An empty co-pilot field leaves the column at DBNull instead of an empty string.
            If GetString(strTest, 6) <> "" Then rowLog("strCoPilot") = GetString(strTest, 6)
            rowLog("strRte") = GetString(strTest, 7)
            ' Time and count fields go through CDbl or CInt, so a field that is not numeric throws
            ' out of the loop before the update is sent.
            rowLog("FltTime") = CDbl(GetString(strTest, 8))

            rowLog("P1_day_SE") = CDbl(GetString(strTest, 9))
            rowLog("Dual_day_SE") = CDbl(GetString(strTest, 10))
            rowLog("P1_night_SE") = CDbl(GetString(strTest, 11))
            rowLog("Dual_night_SE") = CDbl(GetString(strTest, 12))
            rowLog("P1_day_ME") = CDbl(GetString(strTest, 13))
            rowLog("P2_day_ME") = CDbl(GetString(strTest, 14))
            rowLog("P3_day_ME") = CDbl(GetString(strTest, 15))
            rowLog("Dual_day_ME") = CDbl(GetString(strTest, 16))
            rowLog("P1_night_ME") = CDbl(GetString(strTest, 17))
            rowLog("P2_night_ME") = CDbl(GetString(strTest, 18))
            rowLog("P3_night_ME") = CDbl(GetString(strTest, 19))
            rowLog("Dual_night_ME") = CDbl(GetString(strTest, 20))
            rowLog("Simulator") = CDbl(GetString(strTest, 21))
            rowLog("IFR") = CDbl(GetString(strTest, 22))
            rowLog("Instructor") = CDbl(GetString(strTest, 23))
            rowLog("InstApps") = CInt(GetString(strTest, 24))
            rowLog("DayLdg") = CInt(GetString(strTest, 25))
            rowLog("NightLdg") = CInt(GetString(strTest, 26))
            rowLog("NavAids") = GetString(strTest, 27)

            rowLog("Place") = GetString(strTest, 28)
            rowLog("Remarks") = GetString(strTest, 29)
            rowLog("blnPending") = CInt(GetString(strTest, 30))
            ds.Tables("tblLogtxt").Rows.Add(rowLog)
            rowLog = Nothing
            strTest = Nothing
        Next ' End of logbook import
        cmdLogBook = Nothing
        rowLog = Nothing
        Try
            ' All added rows are sent in this one Update call. Only when it succeeds is the
            ' import reported as done.
            daLog.Update(ds, "tblLogtxt")
            ImportData = True
        Catch ex As SqlCeException
            ' Only SqlCeException is caught here. ImportData stays False, and the housekeeping
            ' below still runs.
            ShowErrors(ex)
        End Try
        daLog = Nothing
        ds = Nothing
        ' Both housekeeping calls run whether or not the update succeeded.
        HouseKeeping() 'This is just to come back to summary FTs that got lost .eg. IFR
        BI_HouseKeeping()
        If ImportData Then MsgBox("Logbook data imported successfully.", MsgBoxStyle.Information, "eLog data import")
        Exit Function

DataError:
        ' Reached only from the first pass. The reader is closed, and the message title names the
        ' section that could not be found.
        sr.Close()
        MsgBox("The eLog.txt is incorrectly formatted.", MsgBoxStyle.Critical, strSection & ":  error")
        ImportData = False
        Exit Function
    End Function


End Class
