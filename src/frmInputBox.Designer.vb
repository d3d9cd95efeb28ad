Partial Class frmInputBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

#Region " Windows Form Designer generated code "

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel

    'Required by the Windows Form Designer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmbRoute = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(16, 56)
        Me.txtInput.Size = New System.Drawing.Size(192, 26)
        Me.txtInput.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(20, 86)
        Me.btnOK.Size = New System.Drawing.Size(40, 24)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(144, 88)
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(17, 8)
        Me.Label1.Size = New System.Drawing.Size(216, 20)
        Me.Label1.Text = "Enter in the name of the route"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 30)
        Me.Label2.Size = New System.Drawing.Size(216, 20)
        Me.Label2.Text = "that you would like to save:"
        '
        'cmbRoute
        '
        Me.cmbRoute.Location = New System.Drawing.Point(16, 144)
        Me.cmbRoute.Size = New System.Drawing.Size(192, 26)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 120)
        Me.Label3.Size = New System.Drawing.Size(152, 20)
        Me.Label3.Text = "Delete a saved route:"
        '
        'frmInputBox
        '
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbRoute)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtInput)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Input"
    End Sub

#End Region
    Friend WithEvents cmbRoute As System.Windows.Forms.ComboBox

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
