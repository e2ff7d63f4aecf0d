Partial Class frmEditProfile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents picSave As System.Windows.Forms.PictureBox
    Friend WithEvents txtProfileID As System.Windows.Forms.TextBox
    Friend WithEvents keypad As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditProfile))
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtProfileID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.picSave = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.keypad = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Size = New System.Drawing.Size(192, 20)
        '
        'txtProfileID
        '
        Me.txtProfileID.Location = New System.Drawing.Point(8, 64)
        Me.txtProfileID.MaxLength = 50
        Me.txtProfileID.Size = New System.Drawing.Size(224, 22)
        Me.txtProfileID.Text = ""
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(8, 96)
        Me.Label1.Size = New System.Drawing.Size(224, 20)
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.Location = New System.Drawing.Point(8, 120)
        Me.txtNote.Multiline = True
        Me.txtNote.Size = New System.Drawing.Size(224, 136)
        Me.txtNote.Text = ""
        '
        'picSave
        '
        Me.picSave.Image = CType(resources.GetObject("picSave.Image"), System.Drawing.Image)
        Me.picSave.Location = New System.Drawing.Point(200, 5)
        Me.picSave.Size = New System.Drawing.Size(32, 29)
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Size = New System.Drawing.Size(224, 20)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Save and Continue"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = " "
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = " "
        '
        'frmEditProfile
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 274)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picSave)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProfileID)
        Me.Controls.Add(Me.Label3)
        Me.Menu = Me.MainMenu1
        Me.Text = "LanveFen Optimizer"

    End Sub

End Class
