Partial Class frmAircraft
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle

    'Required by the Windows Form Designer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents txtReg As System.Windows.Forms.TextBox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents txtMake As System.Windows.Forms.TextBox
    Friend WithEvents cmbClass As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEngine As System.Windows.Forms.ComboBox
    Friend WithEvents chkMulti As System.Windows.Forms.CheckBox
    Friend WithEvents chkTailwheel As System.Windows.Forms.CheckBox
    Friend WithEvents chkArchive As System.Windows.Forms.CheckBox
    Friend WithEvents chkRetract As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents txtOrgReg As System.Windows.Forms.TextBox
    Friend WithEvents tbPg1 As System.Windows.Forms.TabPage
    Friend WithEvents tbPg2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chk As System.Windows.Forms.CheckBox
    Friend WithEvents tbCntrl As System.Windows.Forms.TabControl
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAircraft))
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.txtReg = New System.Windows.Forms.TextBox()
        Me.txtType = New System.Windows.Forms.TextBox()
        Me.txtMake = New System.Windows.Forms.TextBox()
        Me.cmbClass = New System.Windows.Forms.ComboBox()
        Me.cmbEngine = New System.Windows.Forms.ComboBox()
        Me.chkMulti = New System.Windows.Forms.CheckBox()
        Me.chkArchive = New System.Windows.Forms.CheckBox()
        Me.chkRetract = New System.Windows.Forms.CheckBox()
        Me.chkTailwheel = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.txtOrgReg = New System.Windows.Forms.TextBox()
        Me.tbCntrl = New System.Windows.Forms.TabControl()
        Me.tbPg1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tbPg2 = New System.Windows.Forms.TabPage()
        Me.chk = New System.Windows.Forms.CheckBox()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.MappingName = "REg"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(169, 210)
        Me.btnSearch.Text = "Refresh"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(163, 5)
        Me.btnUpdate.Text = "Update"
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(134, 210)
        Me.btnAll.Size = New System.Drawing.Size(32, 20)
        Me.btnAll.Text = "All"
        '
        'txtReg
        '
        Me.txtReg.Location = New System.Drawing.Point(93, 3)
        Me.txtReg.Size = New System.Drawing.Size(67, 22)
        Me.txtReg.Text = ""
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(93, 33)
        Me.txtType.Size = New System.Drawing.Size(72, 22)
        Me.txtType.Text = ""
        '
        'txtMake
        '
        Me.txtMake.Location = New System.Drawing.Point(93, 63)
        Me.txtMake.Size = New System.Drawing.Size(72, 22)
        Me.txtMake.Text = ""
        '
        'cmbClass
        '
        Me.cmbClass.Items.Add("Landplane")
        Me.cmbClass.Items.Add("Simulator")
        Me.cmbClass.Items.Add("Helicopter")
        Me.cmbClass.Items.Add("Seaplane")
        Me.cmbClass.Location = New System.Drawing.Point(93, 123)
        Me.cmbClass.Size = New System.Drawing.Size(80, 24)
        '
        'cmbEngine
        '
        Me.cmbEngine.Items.Add("Piston")
        Me.cmbEngine.Items.Add("Jet")
        Me.cmbEngine.Items.Add("Turbo")
        Me.cmbEngine.Items.Add("Turbine")
        Me.cmbEngine.Items.Add("Glider")
        Me.cmbEngine.Location = New System.Drawing.Point(93, 93)
        Me.cmbEngine.Size = New System.Drawing.Size(80, 24)
        '
        'chkMulti
        '
        Me.chkMulti.Location = New System.Drawing.Point(18, 148)
        Me.chkMulti.Size = New System.Drawing.Size(104, 20)
        Me.chkMulti.Text = "Multi"
        '
        'chkArchive
        '
        Me.chkArchive.Location = New System.Drawing.Point(130, 172)
        Me.chkArchive.Size = New System.Drawing.Size(104, 20)
        Me.chkArchive.Text = "Archive"
        '
        'chkRetract
        '
        Me.chkRetract.Location = New System.Drawing.Point(130, 148)
        Me.chkRetract.Size = New System.Drawing.Size(104, 20)
        Me.chkRetract.Text = "Retractable"
        '
        'chkTailwheel
        '
        Me.chkTailwheel.Location = New System.Drawing.Point(18, 172)
        Me.chkTailwheel.Size = New System.Drawing.Size(104, 20)
        Me.chkTailwheel.Text = "Tailwheel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(-9, 11)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Registration"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(-9, 39)
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.Text = "Type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(-9, 69)
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.Text = "Make"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(-9, 99)
        Me.Label4.Size = New System.Drawing.Size(88, 20)
        Me.Label4.Text = "Engine"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(-9, 129)
        Me.Label5.Size = New System.Drawing.Size(88, 20)
        Me.Label5.Text = "Class"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstView
        '
        Me.lstView.Columns.Add(Me.ColumnHeader1)
        Me.lstView.Columns.Add(Me.ColumnHeader2)
        Me.lstView.Columns.Add(Me.ColumnHeader3)
        Me.lstView.FullRowSelect = True
        Me.lstView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstView.Size = New System.Drawing.Size(240, 208)
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'txtOrgReg
        '
        Me.txtOrgReg.BackColor = System.Drawing.Color.Red
        Me.txtOrgReg.Location = New System.Drawing.Point(224, 0)
        Me.txtOrgReg.Size = New System.Drawing.Size(16, 22)
        Me.txtOrgReg.Text = ""
        Me.txtOrgReg.Visible = False
        '
        'tbCntrl
        '
        Me.tbCntrl.Controls.Add(Me.tbPg1)
        Me.tbCntrl.Controls.Add(Me.tbPg2)
        Me.tbCntrl.SelectedIndex = 0
        Me.tbCntrl.Size = New System.Drawing.Size(242, 232)
        '
        'tbPg1
        '
        Me.tbPg1.Controls.Add(Me.Panel1)
        Me.tbPg1.Location = New System.Drawing.Point(4, 4)
        Me.tbPg1.Size = New System.Drawing.Size(234, 203)
        Me.tbPg1.Text = "Aircraft"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.btnUpdate)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.chkRetract)
        Me.Panel1.Controls.Add(Me.cmbClass)
        Me.Panel1.Controls.Add(Me.cmbEngine)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkTailwheel)
        Me.Panel1.Controls.Add(Me.txtOrgReg)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtReg)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtType)
        Me.Panel1.Controls.Add(Me.txtMake)
        Me.Panel1.Controls.Add(Me.chkMulti)
        Me.Panel1.Controls.Add(Me.chkArchive)
        Me.Panel1.Size = New System.Drawing.Size(240, 208)
        '
        'tbPg2
        '
        Me.tbPg2.Controls.Add(Me.chk)
        Me.tbPg2.Controls.Add(Me.lstView)
        Me.tbPg2.Location = New System.Drawing.Point(4, 4)
        Me.tbPg2.Size = New System.Drawing.Size(234, 203)
        Me.tbPg2.Text = "Summary"
        '
        'chk
        '
        Me.chk.Location = New System.Drawing.Point(112, 96)
        Me.chk.Size = New System.Drawing.Size(48, 20)
        Me.chk.Text = "chk"
        Me.chk.Visible = False
        '
        'lblRecords
        '
        Me.lblRecords.Location = New System.Drawing.Point(6, 238)
        Me.lblRecords.Size = New System.Drawing.Size(90, 20)
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(168, 240)
        Me.btnDelete.Text = "Delete"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(115, 240)
        Me.btnNew.Size = New System.Drawing.Size(48, 20)
        Me.btnNew.Text = "New"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Registration"
        Me.ColumnHeader1.Width = 90
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Type"
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Make"
        Me.ColumnHeader3.Width = 70
        '
        'frmAircraft
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(242, 266)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.tbCntrl)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.btnNew)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "eLog Aircraft"
    End Sub

End Class
