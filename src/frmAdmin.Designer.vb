Partial Class frmAdmin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Friend WithEvents txtOwner As System.Windows.Forms.TextBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents btnSQL As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents cmbProfile As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSumDays As System.Windows.Forms.TextBox
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnCompact As System.Windows.Forms.Button
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents chkHrsMin As System.Windows.Forms.CheckBox
    Friend WithEvents txtUnique As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblUnique As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtOwner = New System.Windows.Forms.TextBox
        Me.lblOwner = New System.Windows.Forms.Label
        Me.btnSQL = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.cmbProfile = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSumDays = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnCompact = New System.Windows.Forms.Button
        Me.chkHrsMin = New System.Windows.Forms.CheckBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblUnique = New System.Windows.Forms.Label
        Me.txtUnique = New System.Windows.Forms.Label
        Me.btnBackup = New System.Windows.Forms.Button
        Me.lblExport = New System.Windows.Forms.Label
        Me.lblImport = New System.Windows.Forms.Label
        '
        'txtOwner
        '
        Me.txtOwner.Location = New System.Drawing.Point(80, 2)
        Me.txtOwner.Size = New System.Drawing.Size(144, 26)
        Me.txtOwner.Text = ""
        '
        'lblOwner
        '
        Me.lblOwner.Location = New System.Drawing.Point(8, 4)
        Me.lblOwner.Size = New System.Drawing.Size(56, 16)
        Me.lblOwner.Text = "Owner"
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnSQL
        '
        Me.btnSQL.Location = New System.Drawing.Point(112, 214)
        Me.btnSQL.Size = New System.Drawing.Size(128, 24)
        Me.btnSQL.Text = "SQL data import"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(4, 158)
        Me.btnExport.Size = New System.Drawing.Size(158, 24)
        Me.btnExport.Text = "Export data to file"
        '
        'cmbProfile
        '
        Me.cmbProfile.Items.Add("Airline")
        Me.cmbProfile.Items.Add("Charter")
        Me.cmbProfile.Items.Add("Recreation")
        Me.cmbProfile.Items.Add("SAA")
        Me.cmbProfile.Location = New System.Drawing.Point(80, 29)
        Me.cmbProfile.Size = New System.Drawing.Size(88, 26)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 33)
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.Text = "Profile"
        '
        'txtSumDays
        '
        Me.txtSumDays.Location = New System.Drawing.Point(80, 52)
        Me.txtSumDays.Size = New System.Drawing.Size(48, 26)
        Me.txtSumDays.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 57)
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.Text = "Sum days"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(4, 186)
        Me.btnImport.Size = New System.Drawing.Size(158, 24)
        Me.btnImport.Text = "Import data from file"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(4, 214)
        Me.btnDelete.Size = New System.Drawing.Size(118, 24)
        Me.btnDelete.Text = "Delete all data"
        '
        'btnCompact
        '
        Me.btnCompact.Location = New System.Drawing.Point(4, 242)
        Me.btnCompact.Size = New System.Drawing.Size(104, 24)
        Me.btnCompact.Text = "Compact DB"
        '
        'chkHrsMin
        '
        Me.chkHrsMin.Location = New System.Drawing.Point(81, 81)
        Me.chkHrsMin.Text = "Hrs && mins"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(80, 129)
        Me.txtCode.Text = ""
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(8, 135)
        Me.lblCode.Size = New System.Drawing.Size(72, 20)
        Me.lblCode.Text = "Code"
        '
        'lblUnique
        '
        Me.lblUnique.Location = New System.Drawing.Point(8, 109)
        Me.lblUnique.Size = New System.Drawing.Size(72, 20)
        Me.lblUnique.Text = "Unique #"
        '
        'txtUnique
        '
        Me.txtUnique.Location = New System.Drawing.Point(80, 109)
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(112, 242)
        Me.btnBackup.Size = New System.Drawing.Size(104, 24)
        Me.btnBackup.Text = "Backup eLog"
        '
        'lblExport
        '
        Me.lblExport.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblExport.ForeColor = System.Drawing.Color.Red
        Me.lblExport.Location = New System.Drawing.Point(34, 111)
        Me.lblExport.Size = New System.Drawing.Size(172, 16)
        Me.lblExport.Text = "EXPORTING DATA ......."
        Me.lblExport.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblExport.Visible = False
        '
        'lblImport
        '
        Me.lblImport.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblImport.ForeColor = System.Drawing.Color.Red
        Me.lblImport.Location = New System.Drawing.Point(34, 110)
        Me.lblImport.Size = New System.Drawing.Size(172, 16)
        Me.lblImport.Text = "IMPORTING DATA ......."
        Me.lblImport.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblImport.Visible = False
        '
        'frmAdmin
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Controls.Add(Me.lblImport)
        Me.Controls.Add(Me.lblExport)
        Me.Controls.Add(Me.btnBackup)
        Me.Controls.Add(Me.txtUnique)
        Me.Controls.Add(Me.lblUnique)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.chkHrsMin)
        Me.Controls.Add(Me.btnCompact)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.txtSumDays)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbProfile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnSQL)
        Me.Controls.Add(Me.lblOwner)
        Me.Controls.Add(Me.txtOwner)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "eLog admin"

    End Sub

End Class
