Option Explicit On
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSQL = New System.Windows.Forms.Button
        Me.lblOwner = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnAircraft = New System.Windows.Forms.Button
        Me.btnCommanders = New System.Windows.Forms.Button
        Me.btnBIF = New System.Windows.Forms.Button
        Me.btnCoP = New System.Windows.Forms.Button
        Me.btnAdmin = New System.Windows.Forms.Button
        Me.lblSummary = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnSummary = New System.Windows.Forms.Button
        Me.lblRegistered = New System.Windows.Forms.Label
        Me.lblSummary1 = New System.Windows.Forms.Label
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label1.Location = New System.Drawing.Point(68, 5)
        Me.Label1.Size = New System.Drawing.Size(115, 32)
        Me.Label1.Text = "eLogbook"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSQL.Location = New System.Drawing.Point(102, 20)
        Me.btnSQL.Size = New System.Drawing.Size(24, 84)
        Me.btnSQL.Text = "SQL"
        Me.lblOwner.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblOwner.Location = New System.Drawing.Point(61, 32)
        Me.lblOwner.Size = New System.Drawing.Size(128, 24)
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAdd.Location = New System.Drawing.Point(18, 109)
        Me.btnAdd.Size = New System.Drawing.Size(88, 24)
        Me.btnAdd.Text = "eLog"
        Me.btnAircraft.Location = New System.Drawing.Point(18, 143)
        Me.btnAircraft.Size = New System.Drawing.Size(88, 24)
        Me.btnAircraft.Text = "Aircraft"
        Me.btnCommanders.Location = New System.Drawing.Point(18, 177)
        Me.btnCommanders.Size = New System.Drawing.Size(88, 24)
        Me.btnCommanders.Text = "Captains"
        Me.btnBIF.Location = New System.Drawing.Point(8, 117)
        Me.btnBIF.Size = New System.Drawing.Size(136, 24)
        Me.btnBIF.Text = "Starting summary"
        Me.btnCoP.Location = New System.Drawing.Point(129, 17)
        Me.btnCoP.Size = New System.Drawing.Size(88, 24)
        Me.btnCoP.Text = "Co Pilots"
        Me.btnAdmin.Location = New System.Drawing.Point(140, 144)
        Me.btnAdmin.Size = New System.Drawing.Size(87, 24)
        Me.btnAdmin.Text = "Admin"
        Me.lblSummary.Location = New System.Drawing.Point(24, -34)
        Me.lblSummary.Size = New System.Drawing.Size(192, 20)
        Me.lblSummary.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSummary.Visible = False
        Me.Panel1.BackColor = System.Drawing.Color.RosyBrown
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnCoP)
        Me.Panel1.Controls.Add(Me.btnBIF)
        Me.Panel1.Controls.Add(Me.btnSQL)
        Me.Panel1.Controls.Add(Me.btnSummary)
        Me.Panel1.Controls.Add(Me.lblSummary)
        Me.Panel1.Location = New System.Drawing.Point(10, 92)
        Me.Panel1.Size = New System.Drawing.Size(224, 152)
        Me.btnHelp.Location = New System.Drawing.Point(149, 117)
        Me.btnHelp.Size = New System.Drawing.Size(67, 24)
        Me.btnHelp.Text = "Help"
        Me.btnSummary.Location = New System.Drawing.Point(129, 83)
        Me.btnSummary.Size = New System.Drawing.Size(87, 24)
        Me.btnSummary.Text = "Summary"
        Me.lblRegistered.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblRegistered.ForeColor = System.Drawing.Color.Red
        Me.lblRegistered.Location = New System.Drawing.Point(49, 255)
        Me.lblRegistered.Size = New System.Drawing.Size(152, 16)
        Me.lblRegistered.Text = "UNREGISTERED"
        Me.lblRegistered.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSummary1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSummary1.Location = New System.Drawing.Point(36, 54)
        Me.lblSummary1.Size = New System.Drawing.Size(179, 24)
        Me.lblSummary1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(250, 282)
        Me.Controls.Add(Me.lblSummary1)
        Me.Controls.Add(Me.btnAdmin)
        Me.Controls.Add(Me.btnCommanders)
        Me.Controls.Add(Me.btnAircraft)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblOwner)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRegistered)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Text = "eLog : 1.38"

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSQL As System.Windows.Forms.Button
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents btnAdmin As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnAircraft As System.Windows.Forms.Button
    Friend WithEvents btnCommanders As System.Windows.Forms.Button
    Friend WithEvents btnBIF As System.Windows.Forms.Button
    Friend WithEvents btnCoP As System.Windows.Forms.Button
    Friend WithEvents lblSummary As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSummary As System.Windows.Forms.Button
    Friend WithEvents lblRegistered As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents lblSummary1 As System.Windows.Forms.Label
End Class
