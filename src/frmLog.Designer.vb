<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tbCntrl As System.Windows.Forms.TabControl
    Friend WithEvents pg1 As System.Windows.Forms.TabPage
    Friend WithEvents pg2 As System.Windows.Forms.TabPage
    Friend WithEvents pg3 As System.Windows.Forms.TabPage
    Friend WithEvents pg4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents cmbReg As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCapacity As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCommander As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCoPilot As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRoute As System.Windows.Forms.ComboBox
    Friend WithEvents btnRoute As System.Windows.Forms.Button
    Friend WithEvents chkPending As System.Windows.Forms.CheckBox
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents txtNight As System.Windows.Forms.TextBox
    Friend WithEvents txtIFR As System.Windows.Forms.TextBox
    Friend WithEvents txtSim As System.Windows.Forms.TextBox
    Friend WithEvents txtInstruct As System.Windows.Forms.TextBox
    Friend WithEvents txtInstApps As System.Windows.Forms.TextBox
    Friend WithEvents txtDayLdg As System.Windows.Forms.TextBox
    Friend WithEvents txtNightLdg As System.Windows.Forms.TextBox
    Friend WithEvents txtNavAids As System.Windows.Forms.TextBox
    Friend WithEvents txtPlace As System.Windows.Forms.TextBox
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chk As System.Windows.Forms.CheckBox
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbCntrl = New System.Windows.Forms.TabControl()
        Me.pg1 = New System.Windows.Forms.TabPage()
        Me.pg2 = New System.Windows.Forms.TabPage()
        Me.pg3 = New System.Windows.Forms.TabPage()
        Me.pg4 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.cmbReg = New System.Windows.Forms.ComboBox()
        Me.cmbCapacity = New System.Windows.Forms.ComboBox()
        Me.cmbCommander = New System.Windows.Forms.ComboBox()
        Me.cmbCoPilot = New System.Windows.Forms.ComboBox()
        Me.cmbRoute = New System.Windows.Forms.ComboBox()
        Me.btnRoute = New System.Windows.Forms.Button()
        Me.chkPending = New System.Windows.Forms.CheckBox()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.txtNight = New System.Windows.Forms.TextBox()
        Me.txtIFR = New System.Windows.Forms.TextBox()
        Me.txtSim = New System.Windows.Forms.TextBox()
        Me.txtInstruct = New System.Windows.Forms.TextBox()
        Me.txtInstApps = New System.Windows.Forms.TextBox()
        Me.txtDayLdg = New System.Windows.Forms.TextBox()
        Me.txtNightLdg = New System.Windows.Forms.TextBox()
        Me.txtNavAids = New System.Windows.Forms.TextBox()
        Me.txtPlace = New System.Windows.Forms.TextBox()
        Me.txtRemarks = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.chk = New System.Windows.Forms.CheckBox()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel()
        '
        'tbCntrl
        '
        Me.tbCntrl.Controls.Add(Me.pg1)
        Me.tbCntrl.Controls.Add(Me.pg2)
        Me.tbCntrl.Controls.Add(Me.pg3)
        Me.tbCntrl.Controls.Add(Me.pg4)
        Me.tbCntrl.SelectedIndex = 0
        Me.tbCntrl.Size = New System.Drawing.Size(258, 232)
        '
        'pg1
        '
        Me.pg1.Controls.Add(Me.Panel1)
        Me.pg1.Location = New System.Drawing.Point(4, 4)
        Me.pg1.Size = New System.Drawing.Size(250, 203)
        Me.pg1.Text = "Flight"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtDate)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cmbReg)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cmbCapacity)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cmbCommander)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cmbCoPilot)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.cmbRoute)
        Me.Panel1.Controls.Add(Me.btnRoute)
        Me.Panel1.Controls.Add(Me.chkPending)
        Me.Panel1.Controls.Add(Me.txtID)
        Me.Panel1.Size = New System.Drawing.Size(280, 208)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Date"
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(72, 6)
        Me.txtDate.Size = New System.Drawing.Size(83, 26)
        Me.txtDate.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Aircraft"
        '
        'cmbReg
        '
        Me.cmbReg.Location = New System.Drawing.Point(72, 34)
        Me.cmbReg.Size = New System.Drawing.Size(100, 26)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 66)
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Capacity"
        '
        'cmbCapacity
        '
        Me.cmbCapacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCapacity.Items.Add("P1")
        Me.cmbCapacity.Items.Add("P2")
        Me.cmbCapacity.Items.Add("P3")
        Me.cmbCapacity.Items.Add("Dual")
        Me.cmbCapacity.Location = New System.Drawing.Point(72, 62)
        Me.cmbCapacity.Size = New System.Drawing.Size(60, 26)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 94)
        Me.Label4.Size = New System.Drawing.Size(60, 20)
        Me.Label4.Text = "Captain"
        '
        'cmbCommander
        '
        Me.cmbCommander.Location = New System.Drawing.Point(72, 90)
        Me.cmbCommander.Size = New System.Drawing.Size(130, 26)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 122)
        Me.Label5.Size = New System.Drawing.Size(60, 20)
        Me.Label5.Text = "Co Pilot"
        '
        'cmbCoPilot
        '
        Me.cmbCoPilot.Location = New System.Drawing.Point(72, 118)
        Me.cmbCoPilot.Size = New System.Drawing.Size(130, 26)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 150)
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.Text = "Route"
        '
        'cmbRoute
        '
        Me.cmbRoute.Location = New System.Drawing.Point(72, 146)
        Me.cmbRoute.Size = New System.Drawing.Size(120, 26)
        '
        'btnRoute
        '
        Me.btnRoute.Location = New System.Drawing.Point(196, 146)
        Me.btnRoute.Size = New System.Drawing.Size(48, 22)
        Me.btnRoute.Text = "Save"
        '
        'chkPending
        '
        Me.chkPending.Location = New System.Drawing.Point(8, 176)
        Me.chkPending.Size = New System.Drawing.Size(100, 20)
        Me.chkPending.Text = "Pending"
        '
        'txtID
        '
        Me.txtID.BackColor = System.Drawing.Color.Red
        Me.txtID.Location = New System.Drawing.Point(200, 176)
        Me.txtID.Size = New System.Drawing.Size(32, 26)
        Me.txtID.Text = ""
        Me.txtID.Visible = False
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
        Me.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.txtDay)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.txtNight)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.txtIFR)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.txtSim)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.txtInstruct)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.txtInstApps)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.txtDayLdg)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.txtNightLdg)
        Me.Panel2.Size = New System.Drawing.Size(280, 208)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 10)
        Me.Label7.Size = New System.Drawing.Size(50, 20)
        Me.Label7.Text = "Day"
        '
        'txtDay
        '
        Me.txtDay.Location = New System.Drawing.Point(60, 6)
        Me.txtDay.Size = New System.Drawing.Size(50, 26)
        Me.txtDay.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 38)
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.Text = "Night"
        '
        'txtNight
        '
        Me.txtNight.Location = New System.Drawing.Point(60, 34)
        Me.txtNight.Size = New System.Drawing.Size(50, 26)
        Me.txtNight.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 66)
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.Text = "IFR"
        '
        'txtIFR
        '
        Me.txtIFR.Location = New System.Drawing.Point(60, 62)
        Me.txtIFR.Size = New System.Drawing.Size(50, 26)
        Me.txtIFR.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 94)
        Me.Label10.Size = New System.Drawing.Size(50, 20)
        Me.Label10.Text = "Sim"
        '
        'txtSim
        '
        Me.txtSim.Location = New System.Drawing.Point(60, 90)
        Me.txtSim.Size = New System.Drawing.Size(50, 26)
        Me.txtSim.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 122)
        Me.Label11.Size = New System.Drawing.Size(50, 20)
        Me.Label11.Text = "Instrc"
        '
        'txtInstruct
        '
        Me.txtInstruct.Location = New System.Drawing.Point(60, 118)
        Me.txtInstruct.Size = New System.Drawing.Size(50, 26)
        Me.txtInstruct.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(124, 10)
        Me.Label12.Size = New System.Drawing.Size(60, 20)
        Me.Label12.Text = "Inst apps"
        '
        'txtInstApps
        '
        Me.txtInstApps.Location = New System.Drawing.Point(188, 6)
        Me.txtInstApps.Size = New System.Drawing.Size(40, 26)
        Me.txtInstApps.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(124, 38)
        Me.Label13.Size = New System.Drawing.Size(60, 20)
        Me.Label13.Text = "Day ldg"
        '
        'txtDayLdg
        '
        Me.txtDayLdg.Location = New System.Drawing.Point(188, 34)
        Me.txtDayLdg.Size = New System.Drawing.Size(40, 26)
        Me.txtDayLdg.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(124, 66)
        Me.Label14.Size = New System.Drawing.Size(60, 20)
        Me.Label14.Text = "Night ldg"
        '
        'txtNightLdg
        '
        Me.txtNightLdg.Location = New System.Drawing.Point(188, 62)
        Me.txtNightLdg.Size = New System.Drawing.Size(40, 26)
        Me.txtNightLdg.Text = ""
        '
        'pg3
        '
        Me.pg3.Controls.Add(Me.Panel3)
        Me.pg3.Location = New System.Drawing.Point(4, 4)
        Me.pg3.Size = New System.Drawing.Size(250, 203)
        Me.pg3.Text = "Notes"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.txtNavAids)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.txtPlace)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.txtRemarks)
        Me.Panel3.Size = New System.Drawing.Size(280, 208)
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 10)
        Me.Label15.Size = New System.Drawing.Size(60, 20)
        Me.Label15.Text = "Nav aids"
        '
        'txtNavAids
        '
        Me.txtNavAids.Location = New System.Drawing.Point(72, 6)
        Me.txtNavAids.Size = New System.Drawing.Size(160, 26)
        Me.txtNavAids.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 38)
        Me.Label16.Size = New System.Drawing.Size(60, 20)
        Me.Label16.Text = "Place"
        '
        'txtPlace
        '
        Me.txtPlace.Location = New System.Drawing.Point(72, 34)
        Me.txtPlace.Size = New System.Drawing.Size(160, 26)
        Me.txtPlace.Text = ""
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 66)
        Me.Label17.Size = New System.Drawing.Size(60, 20)
        Me.Label17.Text = "Remarks"
        '
        'txtRemarks
        '
        Me.txtRemarks.Location = New System.Drawing.Point(8, 88)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Size = New System.Drawing.Size(224, 80)
        Me.txtRemarks.Text = ""
        '
        'pg4
        '
        Me.pg4.Controls.Add(Me.lstView)
        Me.pg4.Controls.Add(Me.chk)
        Me.pg4.Location = New System.Drawing.Point(4, 4)
        Me.pg4.Size = New System.Drawing.Size(250, 203)
        Me.pg4.Text = "Summary"
        '
        'lstView
        '
        Me.lstView.Columns.Add(Me.ColumnHeader1)
        Me.lstView.Columns.Add(Me.ColumnHeader2)
        Me.lstView.Columns.Add(Me.ColumnHeader3)
        Me.lstView.FullRowSelect = True
        Me.lstView.Location = New System.Drawing.Point(-1, -1)
        Me.lstView.Size = New System.Drawing.Size(240, 209)
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Date"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Aircraft"
        Me.ColumnHeader2.Width = 60
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Route"
        Me.ColumnHeader3.Width = 90
        '
        'chk
        '
        Me.chk.Location = New System.Drawing.Point(96, 96)
        Me.chk.Size = New System.Drawing.Size(48, 20)
        Me.chk.Text = "chk"
        Me.chk.Visible = False
        '
        'lblRecords
        '
        Me.lblRecords.Location = New System.Drawing.Point(4, 240)
        Me.lblRecords.Size = New System.Drawing.Size(48, 20)
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(52, 240)
        Me.btnUpdate.Size = New System.Drawing.Size(58, 22)
        Me.btnUpdate.Text = "Update"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(112, 240)
        Me.btnNew.Size = New System.Drawing.Size(48, 20)
        Me.btnNew.Text = "New"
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
        'frmLog
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(258, 266)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.tbCntrl)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "eLog"

    End Sub

End Class
