' Totals fifteen hour columns from the logbook table tblLogtxt and the same fifteen from the
' brought-in table tblBIF, adds each pair, and shows the rounded results with day and night
' totals. On load the form fills cmbQry with aircraft types and shows totals over all rows.
' Choosing a type reruns the same calculation with both queries filtered to that type. Both paths
' hand a logbook query and a brought-in query to CalcSummary, which reads columns by their SumOf
' alias names, so any query passed to it must keep those aliases. Option Strict Off lets the
' reader's Object values go straight into Double variables and Doubles straight into Text
' properties.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe

Public Class frmSummary

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The type list is filled before the unfiltered totals are shown. Both steps run on cn, which
    ''' must already be open, since ExecuteReader needs an open connection.
    ''' </summary>
    Private Sub frmSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dtrA As SqlCeDataReader
        ' The inner join keeps only types that have at least one logbook row, and blnArchive = 0
        ' drops archived aircraft. GROUP BY folds many rows per type into one, so each type
        ' appears once in the list.
        sql = "SELECT tblAircraft.strType FROM tblAircraft INNER JOIN tblLogtxt ON tblAircraft.strReg = tblLogtxt.strRegn " & _
         "WHERE (tblAircraft.blnArchive = 0) GROUP BY tblAircraft.strType"
        Dim cmdeA As New SqlCeCommand(sql, cn)

        cmbQry.Items.Clear()

        ' Each row's single column becomes one combo item, in the order the reader returns them,
        ' since the query has no ORDER BY.
        dtrA = cmdeA.ExecuteReader
        Do While dtrA.Read = True
            cmbQry.Items.Add(dtrA.GetString(0))
        Loop
        cmdeA = Nothing
        dtrA.Close()
        dtrA = Nothing
        cmbQry.Refresh()

        'Get the original from the logbook
        Dim strCmd As String = _
          "SELECT Sum(tblLogtxt.P1_day_SE) AS SumOfP1_day_SE, Sum(tblLogtxt.Dual_day_SE) AS SumOfDual_day_SE, Sum(tblLogtxt.P1_night_SE) AS SumOfP1_night_SE, Sum(tblLogtxt.Dual_night_SE) AS SumOfDual_night_SE, Sum(tblLogtxt.P1_day_ME) AS SumOfP1_day_ME, Sum(tblLogtxt.P2_day_ME) AS SumOfP2_day_ME, Sum(tblLogtxt.P3_day_ME) AS SumOfP3_day_ME, Sum(tblLogtxt.Dual_day_ME) AS SumOfDual_day_ME, Sum(tblLogtxt.P1_night_ME) AS SumOfP1_night_ME, Sum(tblLogtxt.P3_night_ME) AS SumOfP3_night_ME, Sum(tblLogtxt.P2_night_ME) AS SumOfP2_night_ME, Sum(tblLogtxt.Dual_night_ME) AS SumOfDual_night_ME, Sum(tblLogtxt.Simulator) AS SumOfSimulator, Sum(tblLogtxt.IFR) AS SumOfIFR, Sum(tblLogtxt.Instructor) AS SumOfInstructor " & _
          "FROM tblLogtxt"

        ' Neither unfiltered query has a WHERE, so every row counts. Without GROUP BY an aggregate
        ' returns exactly one row even on an empty table, with NULL sums that CalcSummary turns
        ' into zero.
        Dim strBI_Cmd As String = _
        "SELECT Sum(tblBIF.BI_P1_day_SE) AS SumOfBI_P1_day_SE, Sum(tblBIF.BI_Dual_day_SE) AS SumOfBI_Dual_day_SE, Sum(tblBIF.BI_P1_night_SE) AS SumOfBI_P1_night_SE, Sum(tblBIF.BI_Dual_night_SE) AS SumOfBI_Dual_night_SE, Sum(tblBIF.BI_P1_day_ME) AS SumOfBI_P1_day_ME, Sum(tblBIF.BI_P2_day_ME) AS SumOfBI_P2_day_ME, Sum(tblBIF.BI_P3_day_ME) AS SumOfBI_P3_day_ME, Sum(tblBIF.BI_Dual_day_ME) AS SumOfBI_Dual_day_ME, Sum(tblBIF.BI_P1_night_ME) AS SumOfBI_P1_night_ME, Sum(tblBIF.BI_P2_night_ME) AS SumOfBI_P2_night_ME, Sum(tblBIF.BI_P3_night_ME) AS SumOfBI_P3_night_ME, Sum(tblBIF.BI_Dual_night_ME) AS SumOfBI_Dual_night_ME, Sum(tblBIF.BI_Simulator) AS SumOfBI_Simulator, Sum(tblBIF.BI_IFR) AS SumOfBI_IFR, Sum(tblBIF.BI_Instructor) AS SumOfBI_Instructor " & _
        "FROM tblBIF"

        ' No type is passed, so strType stays Nothing and no @strType parameter is bound, matching
        ' these parameterless queries.
        CalcSummary(strCmd, strBI_Cmd)
    End Sub

    Private Sub CalcSummary(ByVal strSql As String, _
       ByVal strBI_Sql As String, _
       Optional ByVal strType As String = Nothing)


        'Get the original from the logbook
        Dim cmd As New SqlCeCommand(strSql, cn)
        ' Only the filtered queries contain @strType, so the parameter is added only when a type
        ' is passed.
        If Not strType Is Nothing Then
            cmd.Parameters.Add(New SqlCeParameter("@strType", strType))
        End If
        Dim dtr As SqlCeDataReader
        ' Every total starts at zero as a local Double. A NULL sum, a missing row or a failed
        ' query therefore leaves that value at zero rather than stopping the summary.
        Dim Bi_P1_SE_Day As Double     'Brought in from Past Book
        Dim Bi_Dual_SE_Day As Double
        Dim Bi_P1_SE_Night As Double
        Dim Bi_Dual_SE_Night As Double
        Dim Bi_P1_ME_Day As Double
        Dim Bi_P2_ME_Day As Double
        Dim Bi_P3_ME_Day As Double
        Dim Bi_Dual_ME_Day As Double
        Dim Bi_P1_ME_Night As Double
        Dim Bi_P2_ME_Night As Double
        Dim Bi_P3_ME_Night As Double
        Dim Bi_Dual_ME_Night As Double
        Dim Bi_Simulator As Double
        Dim Bi_IFR As Double
        Dim Bi_Instructor As Double

        Dim P1_SE_Day As Double
        Dim Dual_SE_Day As Double
        Dim P1_SE_Night As Double
        Dim Dual_SE_Night As Double
        Dim P1_ME_Day As Double
        Dim P2_ME_Day As Double
        Dim P3_ME_Day As Double
        Dim Dual_ME_Day As Double
        Dim P1_ME_Night As Double
        Dim P2_ME_Night As Double
        Dim P3_ME_Night As Double
        Dim Dual_ME_Night As Double
        Dim Simulator As Double
        Dim IFR As Double
        Dim Instructor As Double

        ' Any error in this block is swallowed, so the brought-in step and the display still run
        ' with whatever values were read before the failure.
        Try
            dtr = cmd.ExecuteReader()
            ' The result of Read is not checked. An ungrouped aggregate always has one row, but a
            ' filtered query whose HAVING matches nothing returns none. The first column access
            ' then throws, and the Catch leaves all fifteen logbook values at zero.
            dtr.Read()
            ' SUM over no rows gives NULL, so each column is tested with IsDBNull before the
            ' implicit conversion to Double.
            If Not IsDBNull(dtr("SumOfP1_day_SE")) Then
                P1_SE_Day = dtr("SumOfP1_day_SE")
            End If
            If Not IsDBNull(dtr("SumOfDual_day_SE")) Then
                Dual_SE_Day = dtr("SumOfDual_day_SE")
            End If
            If Not IsDBNull(dtr("SumOfP1_Night_SE")) Then
                P1_SE_Night = dtr("SumOfP1_night_SE")
            End If
            If Not IsDBNull(dtr("SumOfDual_Night_SE")) Then
                Dual_SE_Night = dtr("SumOfDual_night_SE")
            End If
            If Not IsDBNull(dtr("SumOfP1_day_ME")) Then
                P1_ME_Day = dtr("SumOfP1_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfP2_day_ME")) Then
                P2_ME_Day = dtr("SumOfP2_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfP3_day_ME")) Then
                P3_ME_Day = dtr("SumOfP3_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfDual_day_ME")) Then
                Dual_ME_Day = dtr("SumOfDual_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfP1_night_ME")) Then
                P1_ME_Night = dtr("SumOfP1_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfP2_night_ME")) Then
                P2_ME_Night = dtr("SumOfP2_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfP3_night_ME")) Then
                P3_ME_Night = dtr("SumOfP3_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfDual_night_ME")) Then
                Dual_ME_Night = dtr("SumOfDual_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfSimulator")) Then
                Simulator = dtr("SumOfSimulator")
            End If
            If Not IsDBNull(dtr("SumOfIFR")) Then
                IFR = dtr("SumOfIFR")
            End If
            If Not IsDBNull(dtr("SumOfInstructor")) Then
                Instructor = dtr("SumOfInstructor")
            End If
            dtr.Close()
            cmd = Nothing
        Catch
        End Try
        'Get Bring in details
        Try
            ' A fresh command runs the second query, and the type is bound again because
            ' parameters belong to each command.
            cmd = New SqlCeCommand(strBI_Sql, cn)
            If Not strType Is Nothing Then
                cmd.Parameters.Add(New SqlCeParameter("@strType", strType))
            End If
            dtr = cmd.ExecuteReader()
            ' Take a type that has log rows but no tblBIF row with that strType: Read finds
            ' nothing, the Catch keeps every Bi_ value at zero, and the shown figures are the
            ' logbook sums alone.
            dtr.Read()

            If Not IsDBNull(dtr("SumOfBI_P1_day_SE")) Then
                Bi_P1_SE_Day = dtr("SumOfBI_P1_day_SE")
            End If
            If Not IsDBNull(dtr("SumOfBI_Dual_day_SE")) Then
                Bi_Dual_SE_Day = dtr("SumOfBI_Dual_day_SE")
            End If
            If Not IsDBNull(dtr("SumOfBI_P1_Night_SE")) Then
                Bi_P1_SE_Night = dtr("SumOfBI_P1_night_SE")
            End If
            If Not IsDBNull(dtr("SumOfBI_Dual_Night_SE")) Then
                Bi_Dual_SE_Night = dtr("SumOfBI_Dual_night_SE")
            End If
            If Not IsDBNull(dtr("SumOfBI_P1_day_ME")) Then
                Bi_P1_ME_Day = dtr("SumOfBI_P1_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_P2_day_ME")) Then
                Bi_P2_ME_Day = dtr("SumOfBI_P2_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_P3_day_ME")) Then
                Bi_P3_ME_Day = dtr("SumOfBI_P3_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_Dual_day_ME")) Then
                Bi_Dual_ME_Day = dtr("SumOfBI_Dual_day_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_P1_night_ME")) Then
                Bi_P1_ME_Night = dtr("SumOfBI_P1_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_P2_night_ME")) Then
                Bi_P2_ME_Night = dtr("SumOfBI_P2_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_P3_night_ME")) Then
                Bi_P3_ME_Night = dtr("SumOfBI_P3_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_Dual_night_ME")) Then
                Bi_Dual_ME_Night = dtr("SumOfBI_Dual_night_ME")
            End If
            If Not IsDBNull(dtr("SumOfBI_Simulator")) Then
                Bi_Simulator = dtr("SumOfBI_Simulator")
            End If
            If Not IsDBNull(dtr("SumOfBI_IFR")) Then
                Bi_IFR = dtr("SumOfBI_IFR")
            End If
            If Not IsDBNull(dtr("SumOfBI_Instructor")) Then
                Bi_Instructor = dtr("SumOfBI_Instructor")
            End If
            dtr.Close()
            cmd = Nothing
        Catch
        Finally
            ' Closes whatever reader dtr last held, including one left open if reading failed
            ' above, so no open reader is left on cn.
            If Not dtr Is Nothing Then dtr.Close()
        End Try
        ' Brought-in hours are added before rounding, so each shown figure is rounded once: 12.34
        ' logged plus 5.0 brought in gives 17.34, shown as 17.3. Unlike the query steps, a failure
        ' here is reported in a message box.
        Try
            'Add Bring in (Bi)
            P1_SE_Day = P1_SE_Day + Bi_P1_SE_Day
            Dual_SE_Day = Dual_SE_Day + Bi_Dual_SE_Day
            P1_SE_Night = P1_SE_Night + Bi_P1_SE_Night
            Dual_SE_Night = Dual_SE_Night + Bi_Dual_SE_Night
            P1_ME_Day = P1_ME_Day + Bi_P1_ME_Day
            P2_ME_Day = P2_ME_Day + Bi_P2_ME_Day
            P3_ME_Day = P3_ME_Day + Bi_P3_ME_Day
            Dual_ME_Day = Dual_ME_Day + Bi_Dual_ME_Day
            P1_ME_Night = P1_ME_Night + Bi_P1_ME_Night
            P2_ME_Night = P2_ME_Night + Bi_P2_ME_Night
            P3_ME_Night = P3_ME_Night + Bi_P3_ME_Night
            Dual_ME_Night = Dual_ME_Night + Bi_Dual_ME_Night
            Simulator = Simulator + Bi_Simulator
            IFR = IFR + Bi_IFR
            Instructor = Instructor + Bi_Instructor
            ' Math.Round to one place uses banker's rounding by default, so an exact midpoint goes
            ' to the even digit: 2.25 shows as 2.2 and 2.75 as 2.8.
            txtP1_Day_SE.Text = (Math.Round(P1_SE_Day, 1))
            txtDual_Day_SE.Text = (Math.Round(Dual_SE_Day, 1))
            txtP1_Night_SE.Text = (Math.Round(P1_SE_Night, 1))
            txtDual_Night_SE.Text = (Math.Round(Dual_SE_Night, 1))
            txtP1_day_ME.Text = (Math.Round(P1_ME_Day, 1))
            txtP2_Day_ME.Text = (Math.Round(P2_ME_Day, 1))
            txtP3_Day_ME.Text = (Math.Round(P3_ME_Day, 1))
            txtDual_Day_ME.Text = (Math.Round(Dual_ME_Day, 1))
            txtP1_Night_ME.Text = (Math.Round(P1_ME_Night, 1))
            txtP2_Night_ME.Text = (Math.Round(P2_ME_Night, 1))
            txtP3_Night_ME.Text = (Math.Round(P3_ME_Night, 1))
            txtDual_Night_ME.Text = (Math.Round(Dual_ME_Night, 1))
            txtSim.Text = (Math.Round(Simulator, 1))
            txtIFR.Text = (Math.Round(IFR, 1))
            txtInstruct.Text = (Math.Round(Instructor, 1))
            ' The day total adds the six unrounded day columns and rounds once, so it can differ
            ' from the sum of the shown figures: two day columns of 1.04 each show as 1.0, but the
            ' total is 2.1. Simulator, IFR and Instructor belong to neither total.
            Dim dttl As Double = Math.Round(P1_SE_Day + Dual_SE_Day + P1_ME_Day + P2_ME_Day + P3_ME_Day + Dual_ME_Day, 1)
            txtDayTotal.Text = dttl
            ' The night total uses the six matching night columns, also rounded once from
            ' unrounded values.
            Dim nttl As Double = Math.Round(P1_SE_Night + Dual_SE_Night + P1_ME_Night + P2_ME_Night + P3_ME_Night + Dual_ME_Night, 1)
            txtNightTotal.Text = nttl
            ' The grand total adds the two already rounded totals, not the raw values.
            lblTotal.Text = "= " & (dttl + nttl)
        Catch ex As Exception
            ' Only failures in the adding and display step reach this message. The two query steps
            ' catch their own errors without one.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Summary form load module")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both queries filtered to the chosen type and recalculates. Every text box is
    ''' overwritten, so the form shows either all-type or one-type totals, never both.
    ''' </summary>
    Private Sub cmbQry_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbQry.SelectedIndexChanged
        Dim strCmd As String
        ' The selected type goes into the SQL as the @strType parameter value rather than being
        ' pasted into the query text.
        Dim Qry As String = cmbQry.Text
        ' Unlike the type list, this join has no blnArchive test, so log rows of archived aircraft
        ' with the same strType count too. GROUP BY with HAVING yields one row for the type or
        ' none. The extra strType column is ignored, because CalcSummary reads by alias.
        strCmd = "SELECT SUM(tblLogtxt.P1_day_SE) AS SumOfP1_day_SE, SUM(tblLogtxt.Dual_day_SE) AS " & _
          "SumOfDual_day_SE, SUM(tblLogtxt.P1_night_SE) AS SumOfP1_night_SE, " & _
          "SUM(tblLogtxt.Dual_night_SE) AS SumOfDual_night_SE, SUM(tblLogtxt.P1_day_ME) " & _
          "AS SumOfP1_day_ME, SUM(tblLogtxt.P2_day_ME) AS SumOfP2_day_ME, SUM(tblLogtxt.P3_day_ME) " & _
          "AS SumOfP3_day_ME, SUM(tblLogtxt.Dual_day_ME) AS SumOfDual_day_ME, " & _
          "SUM(tblLogtxt.P1_night_ME) AS SumOfP1_night_ME, SUM(tblLogtxt.P3_night_ME) " & _
          "AS SumOfP3_night_ME, SUM(tblLogtxt.P2_night_ME) AS SumOfP2_night_ME, " & _
          "SUM(tblLogtxt.Dual_night_ME) AS SumOfDual_night_ME, " & _
          "SUM(tblLogtxt.Simulator) AS SumOfSimulator, SUM(tblLogtxt.IFR) AS SumOfIFR, " & _
          "SUM(tblLogtxt.Instructor) AS SumOfInstructor, tblAircraft.strType FROM  tblLogtxt " & _
          "INNER JOIN tblAircraft ON tblLogtxt.strRegn = tblAircraft.strReg GROUP BY tblAircraft.strType " & _
          "HAVING (tblAircraft.strType = @strType)"

        ' Filters tblBIF on its own strType column, so brought-in hours match by type name alone,
        ' with no link to tblAircraft.
        Dim strBI_Cmd As String = "SELECT SUM(tblBIF.BI_P1_day_SE) AS SumOfBI_P1_day_SE, SUM(tblBIF.BI_Dual_day_SE) " & _
          "AS SumOfBI_Dual_day_SE, SUM(tblBIF.BI_P1_night_SE) AS SumOfBI_P1_night_SE, " & _
          "SUM(tblBIF.BI_Dual_night_SE) AS SumOfBI_Dual_night_SE, SUM(tblBIF.BI_P1_day_ME) " & _
          "AS SumOfBI_P1_day_ME, SUM(tblBIF.BI_P2_day_ME) AS SumOfBI_P2_day_ME, " & _
          "SUM(tblBIF.BI_P3_day_ME) AS SumOfBI_P3_day_ME, SUM(tblBIF.BI_Dual_day_ME) " & _
          "AS SumOfBI_Dual_day_ME, SUM(tblBIF.BI_P1_night_ME) AS SumOfBI_P1_night_ME, " & _
          "SUM(tblBIF.BI_P2_night_ME) AS SumOfBI_P2_night_ME, " & _
          "SUM(tblBIF.BI_P3_night_ME) AS SumOfBI_P3_night_ME, SUM(tblBIF.BI_Dual_night_ME) " & _
          "AS SumOfBI_Dual_night_ME, SUM(tblBIF.BI_Simulator) AS SumOfBI_Simulator, " & _
          "SUM(tblBIF.BI_IFR) AS SumOfBI_IFR, SUM(tblBIF.BI_Instructor) " & _
          "AS SumOfBI_Instructor, strType FROM  tblBIF GROUP BY strType HAVING (strType = @strType)"
        ' Passing a third argument switches CalcSummary into filtered mode; ComboBox.Text returns
        ' a string rather than Nothing, so both commands get @strType.
        CalcSummary(strCmd, strBI_Cmd, Qry)
    End Sub
End Class
