''' <summary>
''' Checks the summary screen's totals, which add starting hours from tblBIF to the hours flown in
''' the entries made by Seed, and checks that picking a type limits both to that type. The combo
''' lists the types, and the day, night and overall totals leave the simulator hours out.
''' </summary>
Public Class SummaryTests

    <Fact>
    Public Sub TotalsAddStartingSummariesAndATypeNarrowsThem()
        Fresh()
        Seed()
        Exec("INSERT INTO tblBIF (intReg, datDate, strType, strClass, blnMulti, strEngine, blnRetract, blnTailwheel, BI_P1_day_SE, BI_P2_day_ME, BI_Simulator)" &
             " VALUES (1, '2020-01-01 00:00:00', 'PA28', 'Landplane', 0, 'Piston', 0, 0, 10, NULL, 4);" &
             "INSERT INTO tblBIF (intReg, datDate, strType, strClass, blnMulti, strEngine, blnRetract, blnTailwheel, BI_P1_day_SE, BI_P2_day_ME, BI_Simulator)" &
             " VALUES (2, '2020-01-01 00:00:00', 'PA34', 'Landplane', 1, 'Piston', 0, 0, NULL, 20, NULL)")
        Ui(Sub()
               Dim f As frmSummary = Open(Of frmSummary)()
               Assert.Equal({"PA28", "PA34"}, f.cmbQry.Items.Cast(Of String)())
               ' P1 day SE 1 + 10 = 11 and P2 day ME 1.5 + 20 = 21.5, so day 32.5, night 2 + 2.5 =
               ' 4.5, and 37 overall; the simulator's 4 is not included.
               Assert.Equal({"11", "2", "21.5", "2.5", "4", "0.5"},
                            {f.txtP1_Day_SE.Text, f.txtDual_Night_SE.Text, f.txtP2_Day_ME.Text, f.txtP1_Night_ME.Text, f.txtSim.Text, f.txtIFR.Text})
               Assert.Equal({"32.5", "4.5", "= 37"}, {f.txtDayTotal.Text, f.txtNightTotal.Text, f.lblTotal.Text})
               f.cmbQry.SelectedIndex = 0
               Assert.Equal({"11", "2", "0", "0", "4"}, {f.txtP1_Day_SE.Text, f.txtDual_Night_SE.Text, f.txtP2_Day_ME.Text, f.txtP1_Night_ME.Text, f.txtSim.Text})
               ' With PA28 alone, the twin's hours drop out, leaving 11 + 2 = 13.
               Assert.Equal({"11", "2", "= 13"}, {f.txtDayTotal.Text, f.txtNightTotal.Text, f.lblTotal.Text})
           End Sub)
    End Sub
End Class
