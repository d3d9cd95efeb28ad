<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommanders
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbCntrl As System.Windows.Forms.TabControl
    Friend WithEvents tbPg1 As System.Windows.Forms.TabPage
    Friend WithEvents tbPg2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents lstView As System.Windows.Forms.ListView
    Friend WithEvents chk As System.Windows.Forms.CheckBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtTel As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents chkArchive As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOrgName As System.Windows.Forms.TextBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tbCntrl = New System.Windows.Forms.TabControl()
        Me.tbPg1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtOrgName = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkArchive = New System.Windows.Forms.CheckBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.tbPg2 = New System.Windows.Forms.TabPage()
        Me.chk = New System.Windows.Forms.CheckBox()
        Me.lstView = New System.Windows.Forms.ListView()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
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
        Me.tbPg1.Text = "Captains"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel1.Controls.Add(Me.txtOrgName)
        Me.Panel1.Controls.Add(Me.txtNotes)
        Me.Panel1.Controls.Add(Me.txtTel)
        Me.Panel1.Controls.Add(Me.txtName)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.chkArchive)
        Me.Panel1.Controls.Add(Me.btnUpdate)
        Me.Panel1.Location = New System.Drawing.Point(-7, -5)
        Me.Panel1.Size = New System.Drawing.Size(275, 233)
        '
        'txtOrgName
        '
        Me.txtOrgName.BackColor = System.Drawing.Color.Red
        Me.txtOrgName.Location = New System.Drawing.Point(32, 160)
        Me.txtOrgName.Size = New System.Drawing.Size(32, 22)
        Me.txtOrgName.Text = ""
        Me.txtOrgName.Visible = False
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(29, 124)
        Me.txtNotes.Size = New System.Drawing.Size(202, 22)
        Me.txtNotes.Text = ""
        '
        'txtTel
        '
        Me.txtTel.Location = New System.Drawing.Point(29, 78)
        Me.txtTel.Size = New System.Drawing.Size(144, 22)
        Me.txtTel.Text = ""
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(29, 31)
        Me.txtName.Size = New System.Drawing.Size(144, 22)
        Me.txtName.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(29, 61)
        Me.Label3.Text = "Tel number"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(29, 107)
        Me.Label2.Text = "Notes"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(29, 13)
        Me.Label1.Text = "Name"
        '
        'chkArchive
        '
        Me.chkArchive.Location = New System.Drawing.Point(160, 160)
        Me.chkArchive.Size = New System.Drawing.Size(72, 20)
        Me.chkArchive.Text = "Archive"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(168, 8)
        Me.btnUpdate.Text = "Update"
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
        Me.chk.Location = New System.Drawing.Point(80, 96)
        Me.chk.Size = New System.Drawing.Size(48, 20)
        Me.chk.Text = "chk"
        Me.chk.Visible = False
        '
        'lstView
        '
        Me.lstView.Columns.Add(Me.ColumnHeader1)
        Me.lstView.Columns.Add(Me.ColumnHeader2)
        Me.lstView.FullRowSelect = True
        Me.lstView.Size = New System.Drawing.Size(240, 209)
        Me.lstView.View = System.Windows.Forms.View.Details
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(134, 211)
        Me.btnAll.Size = New System.Drawing.Size(32, 20)
        Me.btnAll.Text = "All"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(169, 211)
        Me.btnRefresh.Text = "Refresh"
        '
        'MainMenu1
        '
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(168, 240)
        Me.btnDelete.Text = "Delete"
        '
        'lblRecords
        '
        Me.lblRecords.Location = New System.Drawing.Point(9, 240)
        Me.lblRecords.Size = New System.Drawing.Size(95, 20)
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(110, 240)
        Me.btnNew.Size = New System.Drawing.Size(48, 20)
        Me.btnNew.Text = "New"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Commander"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Telephone"
        Me.ColumnHeader2.Width = 80
        '
        'frmCommanders
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(242, 266)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.tbCntrl)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.btnNew)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Commanders"

End Sub
#End Region
End Class
