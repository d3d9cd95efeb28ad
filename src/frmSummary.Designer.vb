Option Strict Off
Option Explicit On

Partial Class frmSummary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtP2_Night_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtP3_Night_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtP3_Day_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtP2_Day_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtDual_Night_SE As System.Windows.Forms.TextBox
    Friend WithEvents txtDual_Day_SE As System.Windows.Forms.TextBox
    Friend WithEvents txtP1_Day_SE As System.Windows.Forms.TextBox
    Friend WithEvents txtP1_Night_SE As System.Windows.Forms.TextBox
    Friend WithEvents txtIFR As System.Windows.Forms.TextBox
    Friend WithEvents txtInstruct As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSim As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDual_Night_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtDual_Day_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtP1_day_ME As System.Windows.Forms.TextBox
    Friend WithEvents txtP1_Night_ME As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDayTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtNightTotal As System.Windows.Forms.TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbQry As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtP2_Night_ME = New System.Windows.Forms.TextBox
        Me.txtP3_Night_ME = New System.Windows.Forms.TextBox
        Me.txtP3_Day_ME = New System.Windows.Forms.TextBox
        Me.txtP2_Day_ME = New System.Windows.Forms.TextBox
        Me.txtDual_Night_SE = New System.Windows.Forms.TextBox
        Me.txtDual_Day_SE = New System.Windows.Forms.TextBox
        Me.txtP1_Day_SE = New System.Windows.Forms.TextBox
        Me.txtP1_Night_SE = New System.Windows.Forms.TextBox
        Me.txtIFR = New System.Windows.Forms.TextBox
        Me.txtInstruct = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSim = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtDual_Night_ME = New System.Windows.Forms.TextBox
        Me.txtDual_Day_ME = New System.Windows.Forms.TextBox
        Me.txtP1_day_ME = New System.Windows.Forms.TextBox
        Me.txtP1_Night_ME = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDayTotal = New System.Windows.Forms.TextBox
        Me.txtNightTotal = New System.Windows.Forms.TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbQry = New System.Windows.Forms.ComboBox
        '
        'txtP2_Night_ME
        '
        Me.txtP2_Night_ME.Location = New System.Drawing.Point(104, 157)
        Me.txtP2_Night_ME.Size = New System.Drawing.Size(57, 26)
        Me.txtP2_Night_ME.Text = ""
        Me.txtP2_Night_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP3_Night_ME
        '
        Me.txtP3_Night_ME.Location = New System.Drawing.Point(104, 184)
        Me.txtP3_Night_ME.Size = New System.Drawing.Size(57, 26)
        Me.txtP3_Night_ME.Text = ""
        Me.txtP3_Night_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP3_Day_ME
        '
        Me.txtP3_Day_ME.Location = New System.Drawing.Point(35, 184)
        Me.txtP3_Day_ME.Size = New System.Drawing.Size(61, 26)
        Me.txtP3_Day_ME.Text = ""
        Me.txtP3_Day_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP2_Day_ME
        '
        Me.txtP2_Day_ME.Location = New System.Drawing.Point(35, 157)
        Me.txtP2_Day_ME.Size = New System.Drawing.Size(61, 26)
        Me.txtP2_Day_ME.Text = ""
        Me.txtP2_Day_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDual_Night_SE
        '
        Me.txtDual_Night_SE.Location = New System.Drawing.Point(104, 71)
        Me.txtDual_Night_SE.Size = New System.Drawing.Size(57, 26)
        Me.txtDual_Night_SE.Text = ""
        Me.txtDual_Night_SE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDual_Day_SE
        '
        Me.txtDual_Day_SE.Location = New System.Drawing.Point(35, 71)
        Me.txtDual_Day_SE.Size = New System.Drawing.Size(61, 26)
        Me.txtDual_Day_SE.Text = ""
        Me.txtDual_Day_SE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP1_Day_SE
        '
        Me.txtP1_Day_SE.Location = New System.Drawing.Point(35, 45)
        Me.txtP1_Day_SE.Size = New System.Drawing.Size(61, 26)
        Me.txtP1_Day_SE.Text = ""
        Me.txtP1_Day_SE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP1_Night_SE
        '
        Me.txtP1_Night_SE.Location = New System.Drawing.Point(104, 45)
        Me.txtP1_Night_SE.Size = New System.Drawing.Size(57, 26)
        Me.txtP1_Night_SE.Text = ""
        Me.txtP1_Night_SE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIFR
        '
        Me.txtIFR.Location = New System.Drawing.Point(176, 168)
        Me.txtIFR.Size = New System.Drawing.Size(56, 26)
        Me.txtIFR.Text = ""
        Me.txtIFR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtInstruct
        '
        Me.txtInstruct.Location = New System.Drawing.Point(176, 210)
        Me.txtInstruct.Size = New System.Drawing.Size(56, 26)
        Me.txtInstruct.Text = ""
        Me.txtInstruct.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(174, 193)
        Me.Label10.Size = New System.Drawing.Size(93, 20)
        Me.Label10.Text = "Instructor"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(188, 152)
        Me.Label1.Size = New System.Drawing.Size(33, 20)
        Me.Label1.Text = "IFR"
        '
        'txtSim
        '
        Me.txtSim.Location = New System.Drawing.Point(176, 126)
        Me.txtSim.Size = New System.Drawing.Size(56, 26)
        Me.txtSim.Text = ""
        Me.txtSim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(53, 0)
        Me.Label7.Size = New System.Drawing.Size(32, 20)
        Me.Label7.Text = "Day"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(111, 0)
        Me.Label6.Size = New System.Drawing.Size(48, 20)
        Me.Label6.Text = "Night"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(188, 109)
        Me.Label13.Size = New System.Drawing.Size(33, 20)
        Me.Label13.Text = "Sim"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 53)
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.Text = "P1"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 166)
        Me.Label9.Size = New System.Drawing.Size(24, 20)
        Me.Label9.Text = "P2"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 194)
        Me.Label8.Size = New System.Drawing.Size(24, 20)
        Me.Label8.Text = "P3"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(2, 77)
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.Text = "Dual"
        '
        'txtDual_Night_ME
        '
        Me.txtDual_Night_ME.Location = New System.Drawing.Point(104, 211)
        Me.txtDual_Night_ME.Size = New System.Drawing.Size(57, 26)
        Me.txtDual_Night_ME.Text = ""
        Me.txtDual_Night_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDual_Day_ME
        '
        Me.txtDual_Day_ME.Location = New System.Drawing.Point(35, 211)
        Me.txtDual_Day_ME.Size = New System.Drawing.Size(61, 26)
        Me.txtDual_Day_ME.Text = ""
        Me.txtDual_Day_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP1_day_ME
        '
        Me.txtP1_day_ME.Location = New System.Drawing.Point(35, 130)
        Me.txtP1_day_ME.Size = New System.Drawing.Size(61, 26)
        Me.txtP1_day_ME.Text = ""
        Me.txtP1_day_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtP1_Night_ME
        '
        Me.txtP1_Night_ME.Location = New System.Drawing.Point(104, 130)
        Me.txtP1_Night_ME.Size = New System.Drawing.Size(57, 26)
        Me.txtP1_Night_ME.Text = ""
        Me.txtP1_Night_ME.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 138)
        Me.Label2.Size = New System.Drawing.Size(24, 20)
        Me.Label2.Text = "P1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 219)
        Me.Label3.Size = New System.Drawing.Size(40, 20)
        Me.Label3.Text = "Dual"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(55, 108)
        Me.Label4.Size = New System.Drawing.Size(96, 20)
        Me.Label4.Text = "Multi Engine"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtDayTotal
        '
        Me.txtDayTotal.Location = New System.Drawing.Point(34, 239)
        Me.txtDayTotal.Size = New System.Drawing.Size(64, 26)
        Me.txtDayTotal.Text = ""
        Me.txtDayTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNightTotal
        '
        Me.txtNightTotal.Location = New System.Drawing.Point(103, 239)
        Me.txtNightTotal.Size = New System.Drawing.Size(64, 26)
        Me.txtNightTotal.Text = ""
        Me.txtNightTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(168, 246)
        Me.lblTotal.Size = New System.Drawing.Size(63, 20)
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(50, 22)
        Me.Label5.Size = New System.Drawing.Size(98, 20)
        Me.Label5.Text = "Single Engine"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmbQry
        '
        Me.cmbQry.Location = New System.Drawing.Point(152, 3)
        Me.cmbQry.Size = New System.Drawing.Size(88, 26)
        '
        'frmSummary
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(234, 270)
        Me.Controls.Add(Me.cmbQry)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.txtNightTotal)
        Me.Controls.Add(Me.txtDayTotal)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDual_Night_ME)
        Me.Controls.Add(Me.txtDual_Day_ME)
        Me.Controls.Add(Me.txtP1_day_ME)
        Me.Controls.Add(Me.txtP1_Night_ME)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtP2_Night_ME)
        Me.Controls.Add(Me.txtP3_Night_ME)
        Me.Controls.Add(Me.txtP3_Day_ME)
        Me.Controls.Add(Me.txtP2_Day_ME)
        Me.Controls.Add(Me.txtDual_Night_SE)
        Me.Controls.Add(Me.txtDual_Day_SE)
        Me.Controls.Add(Me.txtP1_Day_SE)
        Me.Controls.Add(Me.txtP1_Night_SE)
        Me.Controls.Add(Me.txtIFR)
        Me.Controls.Add(Me.txtInstruct)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtSim)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.Text = "eLog Summary"

    End Sub

End Class
