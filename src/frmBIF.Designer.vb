<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBIF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pg1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chk As System.Windows.Forms.CheckBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents chkRetract As System.Windows.Forms.CheckBox
    Friend WithEvents cmbClass As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEngine As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkTailwheel As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents chkMulti As System.Windows.Forms.CheckBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents tbCntrl As System.Windows.Forms.TabControl
    Friend WithEvents txtReg As System.Windows.Forms.TextBox
    Friend WithEvents pg3 As System.Windows.Forms.TabPage
    Friend WithEvents pg2 As System.Windows.Forms.TabPage
    Friend WithEvents txtIFR As System.Windows.Forms.TextBox
    Friend WithEvents txtInstruct As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSim As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate1 As System.Windows.Forms.Button
    Friend WithEvents txtBI_P1_Night As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_P1_Day As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_Dual_Day As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_P3_Day As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_P3_Night As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_P2_Night As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_P2_Day As System.Windows.Forms.TextBox
    Friend WithEvents txtBI_Dual_Night As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lstView As System.Windows.Forms.ListView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbCntrl = New System.Windows.Forms.TabControl()
        Me.pg1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtReg = New System.Windows.Forms.TextBox()
        Me.cmbClass = New System.Windows.Forms.ComboBox()
        Me.cmbEngine = New System.Windows.Forms.ComboBox()
        Me.txtType = New System.Windows.Forms.TextBox()
        Me.chkRetract = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkTailwheel = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkMulti = New System.Windows.Forms.CheckBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.pg2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtBI_P2_Night = New System.Windows.Forms.TextBox()
        Me.txtBI_P3_Night = New System.Windows.Forms.TextBox()
        Me.txtBI_P3_Day = New System.Windows.Forms.TextBox()
        Me.txtBI_P2_Day = New System.Windows.Forms.TextBox()
        Me.txtBI_Dual_Night = New System.Windows.Forms.TextBox()
        Me.txtBI_Dual_Day = New System.Windows.Forms.TextBox()
        Me.txtBI_P1_Day = New System.Windows.Forms.TextBox()
        Me.txtBI_P1_Night = New System.Windows.Forms.TextBox()
        Me.txtIFR = New System.Windows.Forms.TextBox()
        Me.txtInstruct = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSim = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnUpdate1 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.pg3 = New System.Windows.Forms.TabPage()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.chk = New System.Windows.Forms.CheckBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel()
        '
        'tbCntrl
        '
        Me.tbCntrl.Controls.Add(Me.pg1)
        Me.tbCntrl.Controls.Add(Me.pg2)
        Me.tbCntrl.Controls.Add(Me.pg3)
        Me.tbCntrl.SelectedIndex = 0
        Me.tbCntrl.Size = New System.Drawing.Size(258, 232)
        '
        'pg1
        '
        Me.pg1.Controls.Add(Me.Panel1)
        Me.pg1.Location = New System.Drawing.Point(4, 4)
        Me.pg1.Size = New System.Drawing.Size(250, 203)
        Me.pg1.Text = "Initialise"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.RosyBrown
        Me.Panel1.Controls.Add(Me.txtDate)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtReg)
        Me.Panel1.Controls.Add(Me.cmbClass)
        Me.Panel1.Controls.Add(Me.cmbEngine)
        Me.Panel1.Controls.Add(Me.txtType)
        Me.Panel1.Controls.Add(Me.chkRetract)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkTailwheel)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.chkMulti)
        Me.Panel1.Controls.Add(Me.btnUpdate)
        Me.Panel1.Size = New System.Drawing.Size(280, 208)
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(77, 8)
        Me.txtDate.Size = New System.Drawing.Size(83, 26)
        Me.txtDate.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(29, 16)
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.Text = "Date"
        '
        'txtReg
        '
        Me.txtReg.BackColor = System.Drawing.Color.Red
        Me.txtReg.Location = New System.Drawing.Point(200, 176)
        Me.txtReg.Size = New System.Drawing.Size(32, 26)
        Me.txtReg.Text = ""
        Me.txtReg.Visible = False
        '
        'cmbClass
        '
        Me.cmbClass.Items.Add("Landplane")
        Me.cmbClass.Items.Add("Simulator")
        Me.cmbClass.Items.Add("Helicopter")
        Me.cmbClass.Items.Add("Seaplane")
        Me.cmbClass.Location = New System.Drawing.Point(77, 92)
        Me.cmbClass.Size = New System.Drawing.Size(80, 26)
        '
        'cmbEngine
        '
        Me.cmbEngine.Items.Add("Piston")
        Me.cmbEngine.Items.Add("Jet")
        Me.cmbEngine.Items.Add("Turbo")
        Me.cmbEngine.Items.Add("Turbine")
        Me.cmbEngine.Items.Add("Glider")
        Me.cmbEngine.Location = New System.Drawing.Point(77, 66)
        Me.cmbEngine.Size = New System.Drawing.Size(80, 26)
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(77, 36)
        Me.txtType.Size = New System.Drawing.Size(83, 26)
        Me.txtType.Text = ""
        '
        'chkRetract
        '
        Me.chkRetract.Location = New System.Drawing.Point(102, 161)
        Me.chkRetract.Size = New System.Drawing.Size(104, 20)
        Me.chkRetract.Text = "Retractable"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(29, 42)
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.Text = "Type"
        '
        'chkTailwheel
        '
        Me.chkTailwheel.Location = New System.Drawing.Point(66, 141)
        Me.chkTailwheel.Size = New System.Drawing.Size(104, 20)
        Me.chkTailwheel.Text = "Tailwheel"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(29, 98)
        Me.Label5.Size = New System.Drawing.Size(56, 20)
        Me.Label5.Text = "Class"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(29, 72)
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.Text = "Engine"
        '
        'chkMulti
        '
        Me.chkMulti.Location = New System.Drawing.Point(30, 121)
        Me.chkMulti.Size = New System.Drawing.Size(104, 20)
        Me.chkMulti.Text = "Multi"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(163, 6)
        Me.btnUpdate.Text = "Update"
        '
        'pg2
        '
        Me.pg2.Controls.Add(Me.Panel2)
        Me.pg2.Location = New System.Drawing.Point(4, 4)
        Me.pg2.Size = New System.Drawing.Size(250, 203)
        Me.pg2.Text = "Times"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.RosyBrown
        Me.Panel2.Controls.Add(Me.txtBI_P2_Night)
        Me.Panel2.Controls.Add(Me.txtBI_P3_Night)
        Me.Panel2.Controls.Add(Me.txtBI_P3_Day)
        Me.Panel2.Controls.Add(Me.txtBI_P2_Day)
        Me.Panel2.Controls.Add(Me.txtBI_Dual_Night)
        Me.Panel2.Controls.Add(Me.txtBI_Dual_Day)
        Me.Panel2.Controls.Add(Me.txtBI_P1_Day)
        Me.Panel2.Controls.Add(Me.txtBI_P1_Night)
        Me.Panel2.Controls.Add(Me.txtIFR)
        Me.Panel2.Controls.Add(Me.txtInstruct)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.txtSim)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.btnUpdate1)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.lblType)
        Me.Panel2.Location = New System.Drawing.Point(0, -8)
        Me.Panel2.Size = New System.Drawing.Size(248, 216)
        '
        'txtBI_P2_Night
        '
        Me.txtBI_P2_Night.Location = New System.Drawing.Point(89, 102)
        Me.txtBI_P2_Night.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_P2_Night.Text = ""
        '
        'txtBI_P3_Night
        '
        Me.txtBI_P3_Night.Location = New System.Drawing.Point(89, 128)
        Me.txtBI_P3_Night.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_P3_Night.Text = ""
        '
        'txtBI_P3_Day
        '
        Me.txtBI_P3_Day.Location = New System.Drawing.Point(37, 128)
        Me.txtBI_P3_Day.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_P3_Day.Text = ""
        '
        'txtBI_P2_Day
        '
        Me.txtBI_P2_Day.Location = New System.Drawing.Point(37, 102)
        Me.txtBI_P2_Day.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_P2_Day.Text = ""
        '
        'txtBI_Dual_Night
        '
        Me.txtBI_Dual_Night.Location = New System.Drawing.Point(89, 76)
        Me.txtBI_Dual_Night.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_Dual_Night.Text = ""
        '
        'txtBI_Dual_Day
        '
        Me.txtBI_Dual_Day.Location = New System.Drawing.Point(37, 76)
        Me.txtBI_Dual_Day.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_Dual_Day.Text = ""
        '
        'txtBI_P1_Day
        '
        Me.txtBI_P1_Day.Location = New System.Drawing.Point(37, 50)
        Me.txtBI_P1_Day.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_P1_Day.Text = ""
        '
        'txtBI_P1_Night
        '
        Me.txtBI_P1_Night.Location = New System.Drawing.Point(89, 50)
        Me.txtBI_P1_Night.Size = New System.Drawing.Size(51, 26)
        Me.txtBI_P1_Night.Text = ""
        '
        'txtIFR
        '
        Me.txtIFR.Location = New System.Drawing.Point(186, 89)
        Me.txtIFR.Size = New System.Drawing.Size(48, 26)
        Me.txtIFR.Text = ""
        '
        'txtInstruct
        '
        Me.txtInstruct.Location = New System.Drawing.Point(186, 128)
        Me.txtInstruct.Size = New System.Drawing.Size(48, 26)
        Me.txtInstruct.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(145, 136)
        Me.Label10.Size = New System.Drawing.Size(48, 20)
        Me.Label10.Text = "Instrc"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(160, 95)
        Me.Label1.Size = New System.Drawing.Size(33, 20)
        Me.Label1.Text = "IFR"
        '
        'txtSim
        '
        Me.txtSim.Location = New System.Drawing.Point(186, 50)
        Me.txtSim.Size = New System.Drawing.Size(48, 26)
        Me.txtSim.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(42, 28)
        Me.Label7.Size = New System.Drawing.Size(32, 20)
        Me.Label7.Text = "Day"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(90, 28)
        Me.Label6.Size = New System.Drawing.Size(48, 20)
        Me.Label6.Text = "Night"
        '
        'btnUpdate1
        '
        Me.btnUpdate1.Location = New System.Drawing.Point(159, 13)
        Me.btnUpdate1.Text = "Update"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(158, 56)
        Me.Label13.Size = New System.Drawing.Size(33, 20)
        Me.Label13.Text = "Sim"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(14, 55)
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.Text = "P1"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(14, 109)
        Me.Label9.Size = New System.Drawing.Size(24, 20)
        Me.Label9.Text = "P2"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 134)
        Me.Label8.Size = New System.Drawing.Size(24, 20)
        Me.Label8.Text = "P3"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(4, 82)
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.Text = "Dual"
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(9, 12)
        '
        'pg3
        '
        Me.pg3.Controls.Add(Me.lstView)
        Me.pg3.Controls.Add(Me.chk)
        Me.pg3.Location = New System.Drawing.Point(4, 4)
        Me.pg3.Size = New System.Drawing.Size(250, 203)
        Me.pg3.Text = "Summary"
        '
        'lstView
        '
        Me.lstView.FullRowSelect = True
        Me.lstView.Location = New System.Drawing.Point(-1, -1)
        Me.lstView.Size = New System.Drawing.Size(240, 209)
        '
        'chk
        '
        Me.chk.Location = New System.Drawing.Point(96, 96)
        Me.chk.Size = New System.Drawing.Size(48, 20)
        Me.chk.Text = "chk"
        Me.chk.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(166, 240)
        Me.btnDelete.Text = "Delete"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(171, 211)
        Me.btnRefresh.Text = "Refresh"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(112, 240)
        Me.btnNew.Size = New System.Drawing.Size(48, 20)
        Me.btnNew.Text = "New"
        '
        'lblRecords
        '
        Me.lblRecords.Location = New System.Drawing.Point(8, 240)
        Me.lblRecords.Size = New System.Drawing.Size(92, 20)
        '
        'frmBIF
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(258, 266)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.tbCntrl)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "eLog initial"

    End Sub

End Class
