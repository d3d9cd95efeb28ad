Imports System.Data

Module baseLog

    Public cn As New SqlServerCe.SqlCeConnection("Data Source=\Program Files\eLog\eLog.sdf")
    Public sql As String
    Public cnValid As Boolean = False

    ''' <summary>
    ''' Runs once the opening form closes and leaves the shared cn open with cnValid set to True. If
    ''' eLog.sdf is missing but eLog.sdf.tmp exists, the temporary file is renamed into place first.
    ''' That state is what CompactDatabase leaves if it stops after deleting the old database but
    ''' before moving the compacted copy in. Any failure to open shows one message and leaves
    ''' cnValid False, which StorageCard relies on.
    ''' </summary>
    Sub Start_eLog()

        '---------------
        ' Purpose: Opens 'CnSQL' connection
        ' Called from: opening form close
        '---------------

        Dim filn, tmp As String

        filn = "\Program Files\eLog\eLog.sdf"
        tmp = "\Program Files\eLog\eLog.sdf.tmp"

        If Not System.IO.File.Exists(filn) Then
            If System.IO.File.Exists(tmp) Then
                System.IO.File.Move(tmp, filn)
            End If
        End If

        ' Any .tmp still present at this point is a leftover beside a live database, so it is
        ' removed.
        If System.IO.File.Exists(tmp) Then
            System.IO.File.Delete(tmp)
        End If

        Try
            cn.Open()
            cnValid = True

            ' The schema upgrade runs only after a successful Open because UpgradeBE issues its
            ' command on cn.
            UpgradeBE()

        Catch ex As Exception
            MsgBox("Could not find eLog.sdf.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Could not connect to DB")
        End Try

    End Sub

    ''' <summary>
    ''' Brings an older database up to the current schema by issuing DDL on the already open cn. It
    ''' uses classic On Error handling instead of Try, so a failing statement jumps to ErrHandler
    ''' and Resume Next continues at the statement after it. Here that statement is Exit Sub.
    ''' </summary>
    Sub UpgradeBE()

        '---------------
        ' Purpose: Upgrades database
        ' Date: 05/10/2005
        '---------------

        'next version
        On Error GoTo ErrHandler

        sql = "CREATE TABLE tblRoute (strRoute nvarchar(50) PRIMARY KEY)"
        Dim cmd As New SqlServerCe.SqlCeCommand(sql, cn)
        cmd.ExecuteNonQuery()

        Exit Sub

ErrHandler:

        ' An error numbered 5 passes silently; any other error is shown with its number before
        ' execution resumes.
        If Err.Number <> 5 Then
            MsgBox(Err.Description & " : " & CStr(Err.Number))
        End If
        Resume Next

    End Sub

    ''' <summary>
    ''' Refills the local database from a SQL Server catalog through SQL Server CE Remote Data
    ''' Access. It returns False when the user declines, and True only after every pull has run. On
    ''' a SqlCeException the result keeps its default of False and the local file is removed. It
    ''' uses its own local sql, which shadows the module-level string. Each constraint statement is
    ''' still passed to sqlDB.
    ''' </summary>
    Function PullSQLdata() As Boolean

        '--------------------------------------------------------------
        ' Purpose: Pulls data from SQL server db and inserts into this db
        ' Called from: Import SQL data button
        '--------------------------------------------------------------

        Dim msg As String
        Dim iret As MsgBoxResult
        Dim sql As String

        msg = "You can only perform a data transfer if connected to the IIS server. Do you want to continue?"
        iret = MsgBox(msg, MsgBoxStyle.YesNo, "eLog data download")
        If iret = MsgBoxResult.No Then
            PullSQLdata = False
            Exit Function
        End If

        ' The catalog name typed here is placed into the provider connection string through the
        ' builder below, not by string concatenation.
        Dim NavDB As String = InputBox("Enter the name of the SQL database:", "SQL server import", "NavDB")
        basIBgeneral.createDB("\Program Files\eLog\eLog.sdf")

        'Requires SQL Server 2000 SP3a; the builder quotes the typed name, so it stays one value
        Dim csb As New Common.DbConnectionStringBuilder()
        csb.ConnectionString = "Provider=sqloledb; Data Source=rdaserver.example;User Id=sa;Password="
        csb("Initial Catalog") = NavDB
        Dim SqlString As String = csb.ConnectionString

        Dim InternetUrl As String = "http://rdaserver.example/sqlce/sscesa20.dll"
        Dim rda As SqlServerCe.SqlCeRemoteDataAccess

        Try

            ' The local connection string points at the same file as cn. The pulls write into
            ' eLog.sdf directly, and the shared cn is opened only after they finish.
            rda = New SqlServerCe.SqlCeRemoteDataAccess()
            rda.InternetUrl = InternetUrl
            rda.LocalConnectionString = "Data Source=\Program Files\eLog\eLog.sdf"

            'fixed data - no changes on client
            rda.Pull("tblAdmin", "SELECT * FROM tblAdmin", SqlString)
            ' tblAdmin and tblBIF are pulled without tracking. The four tables below use
            ' TrackingOnWithIndexes, so RDA records changes made to them on the device.
            rda.Pull("tblBIF", "SELECT * FROM tblBIF", SqlString)

            'records added on client
            rda.Pull("tblAircraft", "SELECT * FROM tblAircraft", SqlString, SqlServerCe.RdaTrackOption.TrackingOnWithIndexes)
            rda.Pull("tblCommanders", "SELECT * FROM tblCommanders", SqlString, SqlServerCe.RdaTrackOption.TrackingOnWithIndexes)
            rda.Pull("tblCoPilots", "SELECT * FROM tblCoPilots", SqlString, SqlServerCe.RdaTrackOption.TrackingOnWithIndexes)

            'new logbook records added on client
            rda.Pull("tblLogtxt", "SELECT * FROM tblLogtxt", SqlString, SqlServerCe.RdaTrackOption.TrackingOnWithIndexes)

            'reopen client connection
            cn.Open()
            ' From here on the rest of the module can use cn again.
            cnValid = True

            'create constraints
            sql = "ALTER TABLE tblLogtxt ADD CONSTRAINT FK_tblLogtxt_tblAircraft " & _
            "FOREIGN KEY (strRegn) REFERENCES tblAircraft(strReg) ON UPDATE CASCADE"
            ' The foreign keys are added after the pull because each references a table created by
            ' a separate Pull call. sqlDB shows its own message on failure and returns 0, so a
            ' rejected constraint does not abort the pull or reach the Catch below.
            sqlDB(sql)

            sql = "ALTER TABLE tblLogtxt ADD CONSTRAINT FK_tblLogtxt_tblCommander " & _
            "FOREIGN KEY (strCommander) REFERENCES tblCommanders(strName) ON UPDATE CASCADE"
            sqlDB(sql)

            sql = "ALTER TABLE tblLogtxt ADD CONSTRAINT FK_tblLogtxt_tblCoPilot " & _
            "FOREIGN KEY (strCoPilot) REFERENCES tblCoPilots(strName) ON UPDATE CASCADE"
            sqlDB(sql)

            MsgBox("eLog data pull operation completed succesfully.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "eLog pull")

            ' This line is reached only when every Pull and the Open above succeeded.
            PullSQLdata = True

        Catch e As SqlServerCe.SqlCeException
            ' The message is shown twice: once as plain text, then with the native error number
            ' through ShowErrors.
            MsgBox(e.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Pull SQL data module")
            ShowErrors(e)
            'no half-made eLog.sdf: the next start says it is missing and offers the pull again
            System.IO.File.Delete("\Program Files\eLog\eLog.sdf")
        Finally
            ' Dispose runs on every path, including after the file delete in the Catch block.
            rda.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Normalises tblLogtxt so that a zero in any time or count column becomes NULL. It then
    ''' deletes log entries that carry no time at all. Every statement goes through sqlDB, so a
    ''' failing column shows a message and the remaining statements still run.
    ''' </summary>
    Public Sub HouseKeeping()

        ' The zero-to-NULL updates must run before the DELETE at the end, which tests IS NULL. For
        ' example, a row with FltTime 0, IFR 0, Instructor 0, Simulator 0 and blnPending 0 has all
        ' four columns nulled here and is then removed.
        sql = "UPDATE tblLogtxt SET FltTime = NULL WHERE (FltTime = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P1_day_SE = NULL WHERE (P1_day_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET Dual_day_SE = NULL WHERE (Dual_day_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P1_night_SE = NULL WHERE (P1_night_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET Dual_night_SE = NULL WHERE (Dual_night_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P1_day_ME = NULL WHERE (P1_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P2_day_ME = NULL WHERE (P2_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P3_day_ME = NULL WHERE (P3_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET Dual_day_ME = NULL WHERE (Dual_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P1_night_ME = NULL WHERE (P1_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P2_night_ME = NULL WHERE (P2_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET P3_night_ME = NULL WHERE (P3_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET Dual_night_ME = NULL WHERE (Dual_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET Simulator = NULL WHERE (Simulator = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET IFR = NULL WHERE (IFR = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET Instructor = NULL WHERE (Instructor = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET InstApps = NULL WHERE (InstApps = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET DayLdg = NULL WHERE (DayLdg = 0)"
        sqlDB(sql)
        sql = "UPDATE tblLogtxt SET NightLdg = NULL WHERE (NightLdg = 0)"
        sqlDB(sql)
        ' Only rows with blnPending = 0 are eligible, so pending entries survive even when every
        ' time column is NULL.
        sql = "DELETE FROM tblLogtxt WHERE (blnPending = 0) AND (FltTime IS NULL) AND (IFR IS NULL) AND " & _
        "(Instructor IS NULL) AND (Simulator IS NULL)"
        sqlDB(sql)

    End Sub

    ''' <summary>
    ''' Applies the same zero-to-NULL rule to the bring-in totals in tblBIF. No rows are deleted
    ''' here.
    ''' </summary>
    Public Sub BI_HouseKeeping()

        sql = "UPDATE tblBIF SET BI_P1_day_SE = NULL WHERE (BI_P1_day_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_Dual_day_SE = NULL WHERE (BI_Dual_day_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P1_night_SE = NULL WHERE (BI_P1_night_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_Dual_night_SE = NULL WHERE (BI_Dual_night_SE = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P1_day_ME = NULL WHERE (BI_P1_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P2_day_ME = NULL WHERE (BI_P2_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P3_day_ME = NULL WHERE (BI_P3_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_Dual_day_ME = NULL WHERE (BI_Dual_day_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P1_night_ME = NULL WHERE (BI_P1_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P2_night_ME = NULL WHERE (BI_P2_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_P3_night_ME = NULL WHERE (BI_P3_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_Dual_night_ME = NULL WHERE (BI_Dual_night_ME = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_Simulator = NULL WHERE (BI_Simulator = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_IFR = NULL WHERE (BI_IFR = 0)"
        sqlDB(sql)
        sql = "UPDATE tblBIF SET BI_Instructor = NULL WHERE (BI_Instructor = 0)"
        sqlDB(sql)

    End Sub

    ''' <summary>
    ''' Returns "SE" or "ME" for an aircraft by reading its blnMulti flag.
    ''' </summary>
    Function SingleMulti(ByVal strReg As String) As String

        Dim retrieveValue As String

        ' Each apostrophe in the registration is doubled, so the value stays a single N'...'
        ' literal in the query text.
        sql = "SELECT blnMulti, strReg FROM tblAircraft WHERE (strReg = N'" & Replace(strReg, "'", "''") & "')"

        Dim sqlSrchCmd As New SqlServerCe.SqlCeCommand(sql, cn)
        ' ExecuteScalar yields the first column of the first matching row. If no aircraft matches,
        ' it returns Nothing and the ToString call throws.
        retrieveValue = sqlSrchCmd.ExecuteScalar.ToString()

        ' Only the text "False" maps to single engine. True, or a NULL flag (whose ToString is
        ' empty), both give "ME".
        If retrieveValue = "False" Then
            SingleMulti = "SE"
        Else
            SingleMulti = "ME"
        End If

    End Function

    ''' <summary>
    ''' Writes the whole database to a caret-separated text file, one section per table, in a fixed
    ''' order: aircraft, commanders, co-pilots, bring-in records, logbook entries, then an [END]
    ''' marker. GetString reads fields back out of lines in this " ^ " layout. Only SqlCeException
    ''' is caught; the success message is shown only after the writer is closed.
    ''' </summary>
    Public Sub ExportData()

        '--------------------------------------------------------------------------
        ' Purpose: Exports entire library of data to 'eLog.txt' text file
        ' Called from: Data Transfer form; Export All Data button
        '--------------------------------------------------------------------------

        Dim RS As SqlServerCe.SqlCeDataReader

        Dim strReg, strMake, strType, strClass, strEngine As String
        Dim blnMulti, blnRetract, blnTailwheel, blnArchive, intInstApps As Integer
        Dim strName, strPhone, strNotes As String
        Dim datDate As Date
        Dim lngID_masterLog As Long
        Dim strRegistration As String
        Dim strCapacity, strCommander, strCoPilot, strRoute As String
        Dim dblFlightTime, dblP1_day_SE, dblDual_day_SE, dblP1_night_SE, dblDual_night_SE As Double
        Dim dblP1_day_ME, dblP2_day_ME, dblP3_day_ME, dblDual_day_ME, dblP1_night_ME As Double
        Dim dblP2_night_ME, dblP3_night_ME, dblDual_night_ME, dblSimulatorTime, DblIFR, dblInstructor As Double
        Dim intDayLdg, intNightLdg As Integer
        Dim strNavAids, strPlace, strRemarks As String
        Dim blnPending As Integer
        Dim rowData As String
        Dim strOwner As String

        'file id
        Dim path As String = "\My Documents\eLog\eLog.txt"

        'get owner name
        sql = "SELECT strOwner FROM tblAdmin"
        ' The owner is the first column of the first tblAdmin row. It goes into the file's header
        ' line.
        Dim cmd As New SqlServerCe.SqlCeCommand(sql, cn)
        strOwner = cmd.ExecuteScalar.ToString
        cmd = Nothing

        'select aircraft
        cmd = New SqlServerCe.SqlCeCommand("SELECT strReg, * FROM tblAircraft ORDER BY strReg", cn)

        Try

            ' StreamWriter with only a path creates or overwrites eLog.txt, so each export
            ' replaces the previous file completely.
            Dim sw As New IO.StreamWriter(path)

            sw.WriteLine("[elog text data file PDA] [" & strOwner & "]")

            'aircraft
            sw.WriteLine("[eLog_Aircraft]")

            RS = cmd.ExecuteReader()
            Do While RS.Read

                strReg = CStr(RS.Item("strReg"))
                If Not IsDBNull(RS.Item("strMake")) Then
                    strMake = CStr(RS.Item("strMake"))
                End If
                ' A NULL make is written as the literal <None>, so the field is never empty in the
                ' file.
                If IsDBNull(RS.Item("strMake")) Then
                    strMake = "<None>"
                End If
                strType = CStr(RS.Item("strType"))
                strClass = CStr(RS.Item("strClass"))
                strEngine = CStr(RS.Item("strEngine"))
                blnMulti = CInt(RS.Item("blnMulti"))
                blnRetract = CInt(RS.Item("blnRetract"))
                blnTailwheel = CInt(RS.Item("blnTailwheel"))
                blnArchive = CInt(RS.Item("blnArchive"))

                ' Fields are joined with space, caret, space. GetString depends on exactly one
                ' space after each caret when it cuts out a field.
                rowData = strReg & " ^ " & strMake & " ^ " & strType & " ^ " & strClass & " ^ " & strEngine & " ^ " & CStr(blnMulti) & " ^ " & CStr(blnRetract) & " ^ " & CStr(blnTailwheel) & " ^ " & CStr(blnArchive)
                sw.WriteLine(rowData)

                'reset
                strReg = Nothing
                ' The per-row variables are cleared so that a value from one record cannot be
                ' written into the next.
                strType = Nothing
                strMake = Nothing
                strClass = Nothing
                blnMulti = 0
                blnRetract = 0
                blnTailwheel = 0
                blnArchive = 0

            Loop

            RS.Close()
            cmd = Nothing

            '------------------------------------------------------------
            ' commanders
            '------------------------------------------------------------
            cmd = New SqlServerCe.SqlCeCommand("SELECT strName, * FROM tblCommanders ORDER BY strName", cn)

            sw.WriteLine("[eLog_Commanders]")

            RS = cmd.ExecuteReader()
            Do While RS.Read

                strName = CStr(RS.Item("strName"))
                ' A NULL phone or notes value is skipped. Because the reset below sets both to
                ' Nothing, such a field is written as an empty string between separators.
                If Not IsDBNull(RS.Item("strPhone")) Then
                    strPhone = CStr(RS.Item("strPhone"))
                End If
                If Not IsDBNull(RS.Item("strNotes")) Then
                    strNotes = CStr(RS.Item("strNotes"))
                End If
                blnArchive = CInt(RS.Item("blnarchive"))

                ' The archive flag is written as its integer value, not as True or False text.
                rowData = strName & " ^ " & strPhone & " ^ " & strNotes & " ^ " & CStr(blnArchive)
                sw.WriteLine(rowData)

                'reset
                strName = Nothing
                strPhone = Nothing
                strNotes = Nothing
                blnArchive = 0
            Loop

            cmd = Nothing
            RS.Close()

            ' Clearing the name fields again after the loop means the co-pilot section starts from
            ' empty values even if the last commander row set them.
            strName = Nothing
            strPhone = Nothing
            strNotes = Nothing

            '------------------------------------------------------------
            ' co-pilots
            '------------------------------------------------------------
            cmd = New SqlServerCe.SqlCeCommand("SELECT strName, * FROM tblCoPilots ORDER BY strName", cn)

            sw.WriteLine("[eLog_CoPilots]")

            RS = cmd.ExecuteReader()
            Do While RS.Read

                strName = CStr(RS.Item("strName"))
                If Not IsDBNull(RS.Item("strPhone")) Then
                    strPhone = CStr(RS.Item("strPhone"))
                End If
                If Not IsDBNull(RS.Item("strNotes")) Then
                    strNotes = CStr(RS.Item("strNotes"))
                End If
                blnArchive = CInt(RS.Item("blnarchive"))

                rowData = strName & " ^ " & strPhone & " ^ " & strNotes & " ^ " & CStr(blnArchive)
                sw.WriteLine(rowData)

                'reset
                strName = Nothing
                strPhone = Nothing
                strNotes = Nothing
                blnArchive = 0
            Loop

            cmd = Nothing
            RS.Close()

            strName = Nothing
            strPhone = Nothing
            strNotes = Nothing

            '------------------------------------------------------------
            ' bif records
            '------------------------------------------------------------
            cmd = New SqlServerCe.SqlCeCommand("SELECT intReg, * FROM tblBIF ORDER BY intReg", cn)

            sw.WriteLine("[eLog_BIF]")

            Dim intRegID As Integer
            Dim dblTotalBIF_P1_day_ME, dblTotalBIF_Dual_day_ME, dblTotalBIF_P1_day_SE, dblTotalBIF_Dual_day_SE As Double
            Dim dblTotalBIF_P1_night_ME, dblTotalBIF_Dual_night_ME, dblTotalBIF_P1_night_SE, dblTotalBIF_Dual_night_SE As Double
            Dim dblTotalBIF_P2_day_ME, dblTotalBIF_P3_day_ME, dblTotalBIF_Sim, dblTotalBIF_IFR, dblTotalBIF_Instr As Double
            Dim dblTotalBIF_P2_night_ME, dblTotalBIF_P3_night_ME As Double
            Dim strDate As String

            RS = cmd.ExecuteReader()
            ' Bring-in rows are written in intReg order. Each NULL hours column is written as 0,
            ' because its variable stays at the 0 set by the reset below.
            Do While RS.Read

                intRegID = CInt(RS.Item("intReg"))
                datDate = CDate(RS.Item("datDate"))
                ' Dates are written as a two-digit day, the abbreviated month name and a
                ' four-digit year. The month text therefore follows the current culture.
                strDate = datDate.ToString("dd MMM yyyy")
                strType = CStr(RS.Item("strType"))
                strClass = CStr(RS.Item("strClass"))
                blnMulti = CInt(RS.Item("blnMulti"))
                blnRetract = CInt(RS.Item("blnRetract"))
                blnTailwheel = CInt(RS.Item("blnTailwheel"))
                strEngine = CStr(RS.Item("strEngine"))
                ' Each hours value is rounded to two decimal places before it is written. For
                ' example, 1.2549 becomes 1.25.
                If Not IsDBNull(RS.Item("BI_P1_day_SE")) Then
                    dblTotalBIF_P1_day_SE = Math.Round(CDbl(RS.Item("BI_P1_day_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_Dual_day_SE")) Then
                    dblTotalBIF_Dual_day_SE = Math.Round(CDbl(RS.Item("BI_Dual_day_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P1_night_SE")) Then
                    dblTotalBIF_P1_night_SE = Math.Round(CDbl(RS.Item("BI_P1_night_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_Dual_night_SE")) Then
                    dblTotalBIF_Dual_night_SE = Math.Round(CDbl(RS.Item("BI_Dual_night_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P1_day_ME")) Then
                    dblTotalBIF_P1_day_ME = Math.Round(CDbl(RS.Item("BI_P1_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P2_day_ME")) Then
                    dblTotalBIF_P2_day_ME = Math.Round(CDbl(RS.Item("BI_P2_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P3_day_ME")) Then
                    dblTotalBIF_P3_day_ME = Math.Round(CDbl(RS.Item("BI_P3_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_Dual_day_ME")) Then
                    dblTotalBIF_Dual_day_ME = Math.Round(CDbl(RS.Item("BI_Dual_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P1_night_ME")) Then
                    dblTotalBIF_P1_night_ME = Math.Round(CDbl(RS.Item("BI_P1_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P2_night_ME")) Then
                    dblTotalBIF_P2_night_ME = Math.Round(CDbl(RS.Item("BI_P2_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_P3_night_ME")) Then
                    dblTotalBIF_P3_night_ME = Math.Round(CDbl(RS.Item("BI_P3_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_Dual_night_ME")) Then
                    dblTotalBIF_Dual_night_ME = Math.Round(CDbl(RS.Item("BI_Dual_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_Simulator")) Then
                    dblTotalBIF_Sim = Math.Round(CDbl(RS.Item("BI_Simulator")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_IFR")) Then
                    dblTotalBIF_IFR = Math.Round(CDbl(RS.Item("BI_IFR")), 2)
                End If
                If Not IsDBNull(RS.Item("BI_Instructor")) Then
                    dblTotalBIF_Instr = Math.Round(CDbl(RS.Item("BI_Instructor")), 2)
                End If

                ' The BIF line has 23 fields, in a fixed order that a reader of this file must
                ' follow position by position.
                rowData = CStr(intRegID) & " ^ " & strDate & " ^ " & strType & " ^ " & strClass & " ^ " & CStr(blnMulti) & " ^ " & _
                CStr(blnRetract) & " ^ " & CStr(blnTailwheel) & " ^ " & strEngine & " ^ " & CStr(dblTotalBIF_P1_day_SE) & " ^ " & _
                CStr(dblTotalBIF_Dual_day_SE) & " ^ " & CStr(dblTotalBIF_P1_night_SE) & " ^ " & CStr(dblTotalBIF_Dual_night_SE) & " ^ " & _
                CStr(dblTotalBIF_P1_day_ME) & " ^ " & CStr(dblTotalBIF_P2_day_ME) & " ^ " & CStr(dblTotalBIF_P3_day_ME) & " ^ " & _
                CStr(dblTotalBIF_Dual_day_ME) & " ^ " & CStr(dblTotalBIF_P1_night_ME) & " ^ " & CStr(dblTotalBIF_P2_night_ME) & " ^ " & _
                CStr(dblTotalBIF_P3_night_ME) & " ^ " & CStr(dblTotalBIF_Dual_night_ME) & " ^ " & CStr(dblTotalBIF_Sim) & " ^ " & _
                CStr(dblTotalBIF_IFR) & " ^ " & CStr(dblTotalBIF_Instr)

                sw.WriteLine(rowData)

                'reset
                dblTotalBIF_P1_day_SE = 0
                ' Without these resets, a NULL column would carry forward the previous row's
                ' rounded value, because the assignments above run only for non-NULL values.
                dblTotalBIF_Dual_day_SE = 0
                dblTotalBIF_P1_night_SE = 0
                dblTotalBIF_Dual_night_SE = 0
                dblTotalBIF_P1_day_ME = 0
                dblTotalBIF_P2_day_ME = 0
                dblTotalBIF_P3_day_ME = 0
                dblTotalBIF_Dual_day_ME = 0
                dblTotalBIF_P1_night_ME = 0
                dblTotalBIF_P2_night_ME = 0
                dblTotalBIF_P3_night_ME = 0
                dblTotalBIF_Dual_night_ME = 0
                dblTotalBIF_Sim = 0
                dblTotalBIF_IFR = 0
                dblTotalBIF_Instr = 0

            Loop

            cmd = Nothing
            RS.Close()

            '------------------------------------------------------------
            ' logbook entries
            '------------------------------------------------------------
            sql = "SELECT * FROM tblLogtxt ORDER BY datDate, ID"
            ' Log entries are ordered by date and then by ID, so entries on the same day keep
            ' their insertion order.
            cmd = New SqlServerCe.SqlCeCommand(sql, cn)

            sw.WriteLine("[eLog_Logtxt]")

            RS = cmd.ExecuteReader()
            ' Registration, capacity and commander are read without a NULL check, so a NULL in any
            ' of them makes CStr throw.
            Do While RS.Read

                lngID_masterLog = CLng(RS.Item("ID"))
                datDate = CDate(RS.Item("datDate"))
                strDate = datDate.ToString("dd MMM yyyy")
                strRegistration = CStr(RS.Item("strRegn"))
                strCapacity = CStr(RS.Item("strCapacity"))
                strCommander = CStr(RS.Item("strCommander"))
                If Not IsDBNull(RS.Item("strCoPilot")) Then
                    strCoPilot = CStr(RS.Item("strCoPilot"))
                End If
                If Not IsDBNull(RS.Item("strRte")) Then
                    strRoute = CStr(RS.Item("strRte"))
                End If
                If Not IsDBNull(RS.Item("FltTime")) Then
                    ' Flight time is rounded to two decimals like the other hour columns. Landing
                    ' and approach counts are written as integers.
                    dblFlightTime = Math.Round(CDbl(RS.Item("FltTime")), 2)
                End If
                If Not IsDBNull(RS.Item("P1_day_SE")) Then
                    dblP1_day_SE = Math.Round(CDbl(RS.Item("P1_day_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("Dual_day_SE")) Then
                    dblDual_day_SE = Math.Round(CDbl(RS.Item("Dual_day_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("P1_night_SE")) Then
                    dblP1_night_SE = Math.Round(CDbl(RS.Item("P1_night_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("Dual_night_SE")) Then
                    dblDual_night_SE = Math.Round(CDbl(RS.Item("Dual_night_SE")), 2)
                End If
                If Not IsDBNull(RS.Item("P1_day_ME")) Then
                    dblP1_day_ME = Math.Round(CDbl(RS.Item("P1_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("P2_day_ME")) Then
                    dblP2_day_ME = Math.Round(CDbl(RS.Item("P2_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("P3_day_ME")) Then
                    dblP3_day_ME = Math.Round(CDbl(RS.Item("P3_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("Dual_day_ME")) Then
                    dblDual_day_ME = Math.Round(CDbl(RS.Item("Dual_day_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("P1_night_ME")) Then
                    dblP1_night_ME = Math.Round(CDbl(RS.Item("P1_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("P2_night_ME")) Then
                    dblP2_night_ME = Math.Round(CDbl(RS.Item("P2_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("P3_night_ME")) Then
                    dblP3_night_ME = Math.Round(CDbl(RS.Item("P3_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("Dual_night_ME")) Then
                    dblDual_night_ME = Math.Round(CDbl(RS.Item("Dual_night_ME")), 2)
                End If
                If Not IsDBNull(RS.Item("Simulator")) Then
                    dblSimulatorTime = Math.Round(CDbl(RS.Item("Simulator")), 2)
                End If
                If Not IsDBNull(RS.Item("IFR")) Then
                    DblIFR = Math.Round(CDbl(RS.Item("IFR")), 2)
                End If
                If Not IsDBNull(RS.Item("Instructor")) Then
                    dblInstructor = Math.Round(CDbl(RS.Item("Instructor")), 2)
                End If
                If Not IsDBNull(RS.Item("InstApps")) Then
                    intInstApps = CInt(RS.Item("InstApps"))
                End If
                If Not IsDBNull(RS.Item("DayLdg")) Then
                    intDayLdg = CInt(RS.Item("DayLdg"))
                End If
                If Not IsDBNull(RS.Item("NightLdg")) Then
                    intNightLdg = CInt(RS.Item("NightLdg"))
                End If
                If Not IsDBNull(RS.Item("NavAids")) Then
                    strNavAids = CStr(RS.Item("NavAids"))
                End If
                If Not IsDBNull(RS.Item("Place")) Then
                    strPlace = CStr(RS.Item("Place"))
                End If
                If Not IsDBNull(RS.Item("Remarks")) Then
                    strRemarks = CStr(RS.Item("Remarks"))
                End If
                If Not IsDBNull(RS.Item("blnPending")) Then
                    blnPending = CInt(RS.Item("blnPending"))
                End If

                ' The logbook line has 30 fields. It ends with navigation aids, place, remarks and
                ' the pending flag.
                rowData = CStr(lngID_masterLog) & " ^ " & strDate & " ^ " & strRegistration & " ^ " & strCapacity & " ^ " & _
                strCommander & " ^ " & strCoPilot & " ^ " & strRoute & " ^ " & CStr(dblFlightTime) & " ^ " & CStr(dblP1_day_SE) & " ^ " & _
                CStr(dblDual_day_SE) & " ^ " & CStr(dblP1_night_SE) & " ^ " & CStr(dblDual_night_SE) & " ^ " & CStr(dblP1_day_ME) & " ^ " & _
                CStr(dblP2_day_ME) & " ^ " & CStr(dblP3_day_ME) & " ^ " & CStr(dblDual_day_ME) & " ^ " & CStr(dblP1_night_ME) & " ^ " & _
                CStr(dblP2_night_ME) & " ^ " & CStr(dblP3_night_ME) & " ^ " & CStr(dblDual_night_ME) & " ^ " & CStr(dblSimulatorTime) & " ^ " & _
                CStr(DblIFR) & " ^ " & CStr(dblInstructor) & " ^ " & CStr(intInstApps) & " ^ " & CStr(intDayLdg) & " ^ " & CStr(intNightLdg) & " ^ " & _
                strNavAids & " ^ " & strPlace & " ^ " & strRemarks & " ^ " & CStr(blnPending)

                sw.WriteLine(rowData)

                'reset
                lngID_masterLog = 0
                ' Strings reset to Nothing are written as empty text, and numbers reset to 0 are
                ' written as 0, for any column that is NULL in the next row.
                strDate = Nothing
                strCapacity = Nothing
                strCommander = Nothing
                strCoPilot = Nothing
                strRegistration = Nothing
                strRoute = Nothing
                strRemarks = Nothing
                strNavAids = Nothing
                strPlace = Nothing

                blnPending = 0
                intInstApps = 0
                intDayLdg = 0
                intNightLdg = 0
                dblP1_day_SE = 0
                dblDual_day_SE = 0
                dblP1_night_SE = 0
                dblDual_night_SE = 0
                dblP1_day_ME = 0
                dblP2_day_ME = 0
                dblP3_day_ME = 0
                dblDual_day_ME = 0
                dblP1_night_ME = 0
                dblP2_night_ME = 0
                dblP3_night_ME = 0
                dblDual_night_ME = 0
                dblSimulatorTime = 0
                DblIFR = 0
                dblInstructor = 0
                dblFlightTime = 0

            Loop

            ' The [END] line marks the end of the data for whatever reads the file back.
            sw.WriteLine("[END]")

            sw.Close()
            sw = Nothing
            cmd = Nothing
            RS.Close()
            RS = Nothing

            MsgBox("Text data export successful.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Export to eLog.txt")

        Catch e As SqlServerCe.SqlCeException
            ' Only SQL CE errors land here. Text already written stays in the file that was
            ' opened.
            MsgBox(e.Message)
        End Try

    End Sub

    '05 Dec 2005 [START]
    Function GetString(ByVal strLine As String, ByVal intField As Integer) As String

        '-----------------------------------------------------------------
        'Gets character string (intField) from line of field data (strLine)
        '-----------------------------------------------------------------

        Dim Counter, intMaxLen, StartChr As Integer
        Dim tmpStr As String
        Dim intCount As Integer

        ' Returns field intField, counted from 1, of a line laid out as "a ^ b ^ c". For "A ^ B ^
        ' C", field 1 is cut at the first caret at position 3, giving Mid(s, 1, 1) = "A". Field 2
        ' starts at 4 and ends before the caret at 7, giving "B". Field 3 is taken at the last
        ' character as Mid(s, 9, 1) = "C".
        intMaxLen = Len(strLine)
        StartChr = 1
        For Counter = 1 To intMaxLen
            If Counter = intMaxLen Then
                ' At the last character, the remainder after StartChr + 1 is returned, which skips
                ' the space after the final caret. Asking for a field number beyond the last field
                ' therefore also returns the last field.
                tmpStr = Trim(Mid(strLine, StartChr + 1, Counter - StartChr))
                GoTo FoundField
            ElseIf Mid(strLine, Counter, 1) = "^" Or Counter = intMaxLen Then
                intCount += 1
                If intCount = intField Then
                    ' The length subtracts one extra character, dropping the space in front of the
                    ' caret. Trim removes any other padding.
                    tmpStr = Trim(Mid(strLine, StartChr, Counter - StartChr - 1))
                    GoTo FoundField
                End If
                StartChr = Counter + 1
            End If
        Next

FoundField:
        ' An empty line never enters the loop, so the result is Nothing.
        GetString = tmpStr

    End Function

    ''' <summary>
    ''' Clears the logbook from a given date onward, removes all aircraft and bring-in records, and
    ''' removes every commander and co-pilot except 'Self'. It then inserts a 'Self' row into each
    ''' of those two tables. Every statement has its own empty Catch, so a failure is silent and the
    ''' remaining steps still run. The function returns True in every case where the date converts.
    ''' </summary>
    Function DeleteAllData(ByVal strDate As String) As Boolean

        '05 Jul 2006 [START]
        'Fix that causes issue when removing eLog.sdf

        Dim cmd As SqlServerCe.SqlCeCommand
        ' CDate parses strDate with the current culture and throws before any delete runs if it
        ' cannot. That exception is not caught here.
        Dim dateFilter As Date = CDate(strDate)
        Dim strfilterdate As String = dateFilter.ToString("yyyy-MM-dd")
        Dim rows As Long

        Try
            ' The date is written as yyyy-MM-dd and converted with style 102, the ANSI yyyy.mm.dd
            ' style, so the comparison does not depend on the device's date format. Entries on the
            ' given date itself are deleted, because the test is >=.
            sql = "DELETE FROM  tblLogtxt WHERE (datDate >= CONVERT(DATETIME, '" & strfilterdate & "', 102))"
            cmd = New SqlServerCe.SqlCeCommand(sql, cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try

        'clear co-pilots
        Try
            ' Rows named 'Self' are kept, so log entries that reference 'Self' as commander or
            ' co-pilot still have a matching row.
            cmd = New SqlServerCe.SqlCeCommand("DELETE FROM tblCoPilots WHERE strName <> 'Self'", cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try

        'clear commanders
        Try
            cmd = New SqlServerCe.SqlCeCommand("DELETE FROM tblCommanders WHERE strName <> 'Self'", cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try

        ' Clear Aircraft
        Try
            cmd = New SqlServerCe.SqlCeCommand("DELETE FROM tblAircraft", cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try

        ' clear BIF
        Try
            cmd = New SqlServerCe.SqlCeCommand("DELETE FROM tblBIF", cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try

        ' Add default records to tables
        Try
            ' The 'Self' rows are inserted with blnArchive 0. Errors here, such as any rejection
            ' of a second 'Self' row, are swallowed like the others.
            cmd = New SqlServerCe.SqlCeCommand( _
           "INSERT INTO tblCoPilots (strName, blnArchive) " & _
           "SELECT 'Self' AS Exp1, 0 AS Expr2", cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try
        Try
            cmd = New SqlServerCe.SqlCeCommand( _
           "INSERT INTO tblCommanders (strName, blnArchive) " & _
           "SELECT 'Self' AS Exp1, 0 AS Expr2", cn)
            rows = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
        End Try

        DeleteAllData = True

    End Function

    ''' <summary>
    ''' Rebuilds eLog.sdf by compacting it into eLog.sdf.tmp and swapping the new file in. The
    ''' shared cn must be closed for this, and the Finally block reopens it on every path. The
    ''' result is True only when the swap happened. A SqlCeException shows its message and leaves
    ''' the result False.
    ''' </summary>
    Public Function CompactDatabase() As Boolean

        Dim dbFilename As String, Tmp As String

        dbFilename = "\Program Files\eLog\eLog.sdf"
        Tmp = "\Program Files\eLog\eLog.sdf.tmp"

        Dim engine As New SqlServerCe.SqlCeEngine("Data Source = " & dbFilename)

        ' SqlCeEngine.Compact needs the source database closed, so the module-wide connection is
        ' shut and cnValid cleared first.
        cn.Close()
        cnValid = False

        Try
            ' A stale .tmp is removed because Compact writes to a destination that must not
            ' already exist.
            If System.IO.File.Exists(Tmp) Then System.IO.File.Delete(Tmp)

            engine.Compact("Data Source = " & Tmp)
            engine.Dispose()

            ' Between the Delete and the Move only the .tmp copy exists. If the program stops
            ' here, Start_eLog moves it into place on the next run.
            If System.IO.File.Exists(Tmp) Then
                System.IO.File.Delete(dbFilename)
                System.IO.File.Move(Tmp, dbFilename)
                CompactDatabase = True
            Else
                CompactDatabase = False
            End If

        Catch ex As SqlServerCe.SqlCeException
            MsgBox(ex.Message)
        Finally
            engine.Dispose()
            ' The connection is reopened even after a failure, so callers can keep using cn.
            cn.Open()
            cnValid = True

        End Try

    End Function

    'Sum Bring in Total
    Public BI_summed As Boolean
    ''' <summary>
    ''' Holds the cached result of SumBringIn. It is valid only while BI_summed is True.
    ''' </summary>
    Public BI_total As Double
    ''' <summary>
    ''' Returns the sum of the twelve pilot-hour bring-in columns over all tblBIF rows, rounded to
    ''' one decimal place. The first call computes the sum and caches it. Later calls return
    ''' BI_total without touching the database until some caller sets BI_summed back to False.
    ''' </summary>
    Function SumBringIn() As Double

        Dim total As Double
        Dim RS As SqlServerCe.SqlCeDataReader

        ' Nothing in this module clears BI_summed, so after tblBIF changes, any caller that needs
        ' a fresh total must reset the flag first.
        If BI_summed Then
            SumBringIn = BI_total
        Else
            sql = "SELECT *, tblBIF.* FROM  tblBIF"
            Dim cmd As New SqlServerCe.SqlCeCommand(sql, cn)

            Try
                RS = cmd.ExecuteReader

                ' NULL columns are skipped rather than counted as 0. Simulator, IFR and instructor
                ' columns are not part of this total.
                Do While RS.Read
                    If Not IsDBNull(RS.Item("BI_P1_Day_SE")) Then
                        total = total + CDbl(RS.Item("BI_P1_Day_SE"))
                    End If
                    If Not IsDBNull(RS.Item("BI_Dual_Day_SE")) Then
                        total = total + CDbl(RS.Item("BI_Dual_Day_SE"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P1_Night_SE")) Then
                        total = total + CDbl(RS.Item("BI_P1_Night_SE"))
                    End If
                    If Not IsDBNull(RS.Item("BI_Dual_Night_SE")) Then
                        total = total + CDbl(RS.Item("BI_Dual_Night_SE"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P1_Day_ME")) Then
                        total = total + CDbl(RS.Item("BI_P1_Day_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P2_Day_ME")) Then
                        total = total + CDbl(RS.Item("BI_P2_Day_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P3_Day_ME")) Then
                        total = total + CDbl(RS.Item("BI_P3_Day_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_Dual_Day_ME")) Then
                        total = total + CDbl(RS.Item("BI_Dual_Day_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P1_Night_ME")) Then
                        total = total + CDbl(RS.Item("BI_P1_Night_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P2_Night_ME")) Then
                        total = total + CDbl(RS.Item("BI_P2_Night_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_P3_Night_ME")) Then
                        total = total + CDbl(RS.Item("BI_P3_Night_ME"))
                    End If
                    If Not IsDBNull(RS.Item("BI_Dual_Night_ME")) Then
                        total = total + CDbl(RS.Item("BI_Dual_Night_ME"))
                    End If
                Loop

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If Not RS Is Nothing Then RS.Close()
            RS = Nothing

            BI_summed = True
            ' The cached total and the returned value are both rounded to one place. For example,
            ' a raw sum of 12.04 is stored and returned as 12.0. If the read failed partway, the
            ' partial sum is cached as well.
            BI_total = Math.Round(total, 1)

            SumBringIn = Math.Round(total, 1)

        End If

    End Function

    'Check Hrs:Min or not
    Function HrsMin() As Boolean

        ' Only the first row of tblAdmin is read.
        Dim cmd As New SqlServerCe.SqlCeCommand("SELECT blnHrsMin FROM tblAdmin", cn)
        Dim RS As SqlServerCe.SqlCeDataReader

        Try
            RS = cmd.ExecuteReader
            RS.Read()
            ' Any nonzero flag means times are shown as hours and minutes.
            If CInt(RS.Item("blnHrsMin")) <> 0 Then
                HrsMin = True
            Else
                ' Leaving here returns False, the default value. An error also returns False after
                ' its message.
                Exit Function
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Check Hrs:min or not module")
        Finally
            If Not RS Is Nothing Then RS.Close()
            cmd = Nothing
        End Try

    End Function

    'Converts x.xxx into x:xx Hrs
    Function Hm(ByVal dblInput As Double) As String

        Dim dblMin_encoded As Double

        ' The fraction is matched against fixed decimal steps, each standing for a five-minute
        ' increment. For example, 2.5 gives "2:30" and 1.75 gives "1:45". A fraction that matches
        ' none of them gives ":00".
        Dim intHrs As Integer = Int(dblInput)
        If Math.Round(dblInput - intHrs, 1) = 0 Then dblMin_encoded = 0
        If Math.Round(dblInput - intHrs, 1) = 0.1 Then dblMin_encoded = 5
        If Math.Round(dblInput - intHrs, 1) = 0.2 Then dblMin_encoded = 10
        ' This test must come after the 0.2 test. Math.Round(0.25, 1) rounds half to even and
        ' yields 0.2, which first sets 10; this two-place test then corrects it to 15.
        If Math.Round(dblInput - intHrs, 2) = 0.25 Then dblMin_encoded = 15
        If Math.Round(dblInput - intHrs, 1) = 0.3 Then dblMin_encoded = 20
        If Math.Round(dblInput - intHrs, 1) = 0.4 Then dblMin_encoded = 25
        If Math.Round(dblInput - intHrs, 1) = 0.5 Then dblMin_encoded = 30
        If Math.Round(dblInput - intHrs, 1) = 0.6 Then dblMin_encoded = 35
        If Math.Round(dblInput - intHrs, 1) = 0.7 Then dblMin_encoded = 40
        If Math.Round(dblInput - intHrs, 1) = 0.8 Then dblMin_encoded = 50
        ' Placed after the 0.8 test for the same reason: 0.75 rounds to 0.8 at one place and first
        ' sets 50, then this line corrects it to 45.
        If Math.Round(dblInput - intHrs, 2) = 0.75 Then dblMin_encoded = 45
        If Math.Round(dblInput - intHrs, 1) = 0.9 Then dblMin_encoded = 55
        Dim strHrs As String = CStr(intHrs)
        Dim strMin As String = CStr(dblMin_encoded)
        ' A single-digit minute gets a leading zero, so 5 becomes "05" and 1.1 gives "1:05".
        If Len(strMin) = 1 Then strMin = "0" & strMin
        Hm = strHrs & ":" & strMin

    End Function

    'HH:MM (converts to floating point -> x.xx)
    Function Mh(ByVal strInput As String) As Double

        Dim dblMin_encoded As Double
        Dim intHrs, intMin, intPos As Integer
        ' Empty or missing input counts as zero hours.
        If IsDBNull(strInput) Or IsNothing(strInput) Or strInput = "" Then
            Mh = 0
            Exit Function
        End If
        ' The value 99 marks "no minute step matched" until the lookup below replaces it.
        dblMin_encoded = 99
        Dim intLen As Integer = Len(strInput)
        ' A leading separator gets a zero in front, so ":30" becomes "0:30" and has an hours part
        ' to parse.
        If Left(strInput, 1) = ":" Or Left(strInput, 1) = "." Or Left(strInput, 1) = "-" Then strInput = "0" & strInput
        intLen = Len(strInput)
        ' The separator may be ':', '.' or '-', followed by one or two minute digits. For "1:35",
        ' the third character from the end is ':', so intPos is 2.
        If Left(Right(strInput, 3), 1) = ":" Then intPos = 2
        If Left(Right(strInput, 2), 1) = ":" Then intPos = 1
        If Left(Right(strInput, 3), 1) = "." Then intPos = 2
        If Left(Right(strInput, 2), 1) = "." Then intPos = 1
        If Left(Right(strInput, 3), 1) = "-" Then intPos = 2
        If Left(Right(strInput, 2), 1) = "-" Then intPos = 1
        'no separator: whole hours
        If intPos = 0 Then MsgBox("Format error") : Mh = CInt(strInput) : Exit Function
        ' For "1:35", the hours are Left(s, 4 - 2 - 1) = "1" and the minutes are Right(s, 2) =
        ' "35". The minutes map to 0.6, giving 1.6.
        intHrs = CInt(Left(strInput, intLen - intPos - 1))
        intMin = CInt(Right(strInput, intPos))
        If intMin = 0 Then dblMin_encoded = 0
        If intMin = 5 Then dblMin_encoded = 0.1
        If intMin = 10 Then dblMin_encoded = 0.2
        If intMin = 15 Then dblMin_encoded = 0.25
        If intMin = 20 Then dblMin_encoded = 0.3
        If intMin = 25 Then dblMin_encoded = 0.4
        If intMin = 30 Then dblMin_encoded = 0.5
        If intMin = 35 Then dblMin_encoded = 0.6
        If intMin = 40 Then dblMin_encoded = 0.7
        If intMin = 45 Then dblMin_encoded = 0.75
        If intMin = 50 Then dblMin_encoded = 0.8
        If intMin = 55 Then dblMin_encoded = 0.9
        ' Minutes that are not a multiple of five show a warning and are converted exactly
        ' instead. For example, 17 minutes gives Math.Round(17 / 60, 2) = 0.28.
        If dblMin_encoded = 99 Then
            MsgBox("The minutes should only be entered in increments of 5.", MsgBoxStyle.Critical, "5 minute increments")
            dblMin_encoded = Math.Round(intMin / 60, 2)
        End If
        Mh = intHrs + dblMin_encoded

    End Function

    'Unique computer ID code
    Function TheCode(ByVal lngUnique As Long, ByVal lngCode As Long) As Boolean

        '--------------------------------------------------------------------------------------------------
        ' Purpose: Checks that user access code is valid for computer ID
        ' Called from: frmSplash
        '--------------------------------------------------------------------------------------------------

        Dim lngserialCode As Long

        ' The sign of the ID is dropped, and the result is truncated toward zero by Fix. For
        ' example, an ID of 3 gives (3 * 5555 / 15 - 1) / 1967 = 1110 / 1967, about 0.56, so the
        ' expected code is 0.
        lngserialCode = Fix((Math.Abs(lngUnique) * 5555 / 15 - 1) / 1967)

        If lngCode = lngserialCode Then
            TheCode = True
        Else
            TheCode = False
        End If

    End Function

    'Julian Days
    Function Julian_days(ByVal yy As Integer, ByVal mm As Integer, ByVal dd As Integer) As Long

        Dim lngJuldays As Long

        ' Two-digit years are windowed: values below 50 become 20yy, and 50 or above become 19yy.
        If yy < 50 Then
            yy = 2000 + yy
        Else
            yy = 1900 + yy
        End If

        ' The divisions here use /, which yields Double in Visual Basic. Each intermediate result
        ' is rounded to a whole number when it is stored in the Long.
        lngJuldays = dd - 32075 + 1461 * (yy + 4800 + (mm - 14) / 12) / 4
        lngJuldays = lngJuldays + 367 * (mm - 2 - ((mm - 14) / 12) * 12) / 12
        lngJuldays = lngJuldays - 3 * ((yy + 4900 + (mm - 14) / 12) / 100) / 4
        Julian_days = lngJuldays

    End Function

    ''' <summary>
    ''' Backs up eLog.txt and eLog.sdf to an "eLog backup" folder on a storage card. It returns
    ''' False only when neither card folder exists. The shared connection is closed around the
    ''' database copy and reopened only if this call closed it.
    ''' </summary>
    Function StorageCard() As Boolean

        '---------------------------------------------------------------------------------------
        'Description: Copies eLog.txt and eLog.sdf to storage card
        'Date: 20 Sep 2005 [START]
        'Called From: Exit button; StorageCard button ('Data transfer'); 'LocalCard' timer
        '---------------------------------------------------------------------------------------

        'location of storage card
        Dim strStorageCard As String
        Dim blnCloseConnection As Boolean
        Dim lngLocalDBsize As Long
        Dim lngStorageDBSize As Long

        'check for storage card ("\Storage Card" or "\SD Card")
        If Not System.IO.Directory.Exists("\Storage Card") And Not System.IO.Directory.Exists("\SD Card") Then
            StorageCard = False
            Exit Function
        End If

        'set location of memory card
        If System.IO.Directory.Exists("\Storage Card") Then strStorageCard = "Storage Card"
        ' When both folders exist, this later test wins, so SD Card is used.
        If System.IO.Directory.Exists("\SD Card") Then strStorageCard = "SD Card"

        'create eLog folder on storage card if it doesn't already exist
        If Not System.IO.Directory.Exists("\" & strStorageCard & "\eLog backup") Then
            System.IO.Directory.CreateDirectory("\" & strStorageCard & "\eLog backup")
        End If

        'copy elog.txt to SC
        If System.IO.File.Exists("\My Documents\eLog\eLog.txt") Then
            System.IO.File.Copy("\My Documents\eLog\eLog.txt", "\" & strStorageCard & "\eLog backup\eLog.txt", True)
        End If

        ' close connection
        If cnValid Then
            ' eLog.sdf is open through cn, so the connection is closed before the file is copied.
            cn.Close()
            cnValid = False
            blnCloseConnection = True
        End If

        ' The size of an existing backup is read first. With no backup present, lngStorageDBSize
        ' stays 0, so any local file qualifies for the copy.
        If System.IO.File.Exists("\" & strStorageCard & "\eLog backup\eLog.sdf") Then
            Dim fi As New System.IO.FileInfo("\" & strStorageCard & "\eLog backup\eLog.sdf")
            lngStorageDBSize = fi.Length
        End If

        'copy elog.sdf to SC
        If System.IO.File.Exists("\Program Files\eLog\eLog.sdf") Then
            Dim fi As New System.IO.FileInfo("\Program Files\eLog\eLog.sdf")
            lngLocalDBsize = fi.Length
            'XP bug
            If lngLocalDBsize >= lngStorageDBSize Then
                ' The copy happens only when the local file is at least as large as the backup. A
                ' smaller local database never overwrites a larger copy on the card.
                System.IO.File.Copy("\Program Files\eLog\eLog.sdf", "\" & strStorageCard & "\eLog backup\eLog.sdf", True)
            End If
        End If

        'reopen connection
        If blnCloseConnection Then
            ' The connection is reopened only if it was open on entry.
            cn.Open()
            cnValid = True
        End If

        ' True means a card was found. It does not confirm that either file was copied.
        StorageCard = True

    End Function

    ''' <summary>
    ''' The parameter sql shadows the module-level string of the same name. Callers usually pass
    ''' that module string in anyway.
    ''' </summary>
    Function sqlDB(ByVal sql As String) As Integer

        '---------------------------------------------------------------------------------------
        'Description: Runs an action query on cn; returns the rows it touched (0 on error)
        '---------------------------------------------------------------------------------------

        Try
            Dim cmd As New SqlServerCe.SqlCeCommand(sql, cn)
            ' ExecuteNonQuery returns the number of affected rows. An UPDATE that matches nothing
            ' returns 0, the same value reported after an error.
            sqlDB = cmd.ExecuteNonQuery()
            cmd = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "eLog database")
            sqlDB = 0
        End Try

    End Function

    'Number of rows the command's SELECT returns
    Function RowCount(ByVal cmd As SqlServerCe.SqlCeCommand) As Integer

        ' Counts rows by reading through the whole result, so the cost grows with the row count.
        ' An empty result gives 0. The reader is closed before returning, so cmd can be reused.
        Dim RS As SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
        Do While RS.Read
            RowCount += 1
        Loop
        RS.Close()

    End Function

    ''' <summary>
    ''' Converts a check box to the 1 or 0 stored in the tables' bln columns.
    ''' </summary>
    Function CheckBoxVal(ByVal chk As CheckBox) As Integer

        If chk.Checked Then
            CheckBoxVal = 1
        Else
            CheckBoxVal = 0
        End If

    End Function

    'Number in a text box, 0 when empty
    Function Nz(ByVal strValue As String) As Double

        ' Blank or all-space text gives 0. Anything else goes through CDbl, which uses the current
        ' culture and throws on text that is not a number.
        If Trim(strValue) = "" Then
            Nz = 0
        Else
            Nz = CDbl(strValue)
        End If

    End Function

    'Text for an hours box
    Function IBstr(ByVal dblValue As Double) As String

        ' The value is converted with the current culture, so it matches what Nz reads back.
        IBstr = CStr(dblValue)

    End Function

    ''' <summary>
    ''' Adds the native SQL Server CE error number, which the exception's Message does not contain.
    ''' </summary>
    Sub ShowErrors(ByVal e As SqlServerCe.SqlCeException)

        MsgBox("Native error: " & CStr(e.NativeError) & vbCrLf & e.Message, MsgBoxStyle.Critical, "SQL Server CE error")

    End Sub

    ''' <summary>
    ''' Returns a copy of the text with each apostrophe changed to a space, so the length is
    ''' unchanged. For example, "O'Neil" becomes "O Neil". Nothing gives length 0 and comes back as
    ''' Nothing.
    ''' </summary>
    Function NoApostrophe(ByVal strString As String) As String

        '---------------------------------------------------------------------------------------
        'Description: Removes 'apostrophes'; 'single quotes' from input string
        '---------------------------------------------------------------------------------------

        Dim loopCounter, intStrLen As Integer

        Try
            intStrLen = Len(strString)
            For loopCounter = 1 To intStrLen
                If Mid(strString, loopCounter, 1) = "'" Then
                    ' The Mid statement overwrites one character of the local copy in place. The
                    ' caller's string is unaffected because the parameter is ByVal.
                    Mid(strString, loopCounter, 1) = " "
                End If
            Next
            NoApostrophe = strString
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Function

End Module
