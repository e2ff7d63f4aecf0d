Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents bNewProfile As System.Windows.Forms.Button
    Friend WithEvents bReviewProfile As System.Windows.Forms.Button
    Friend WithEvents bChangeMarket As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents bBeam As System.Windows.Forms.Button
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.bNewProfile = New System.Windows.Forms.Button
        Me.bReviewProfile = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.bChangeMarket = New System.Windows.Forms.Button
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.bBeam = New System.Windows.Forms.Button
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem2
        '
        Me.MenuItem2.Enabled = CType(resources.GetObject("MenuItem2.Enabled"), Boolean)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem2.Text = resources.GetString("MenuItem2.Text")
        '
        'MenuItem5
        '
        Me.MenuItem5.Enabled = CType(resources.GetObject("MenuItem5.Enabled"), Boolean)
        Me.MenuItem5.Text = resources.GetString("MenuItem5.Text")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = CType(resources.GetObject("PictureBox1.Location"), System.Drawing.Point)
        Me.PictureBox1.Size = CType(resources.GetObject("PictureBox1.Size"), System.Drawing.Size)
        Me.PictureBox1.SizeMode = CType(resources.GetObject("PictureBox1.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBox1.Text = resources.GetString("PictureBox1.Text")
        Me.PictureBox1.Visible = CType(resources.GetObject("PictureBox1.Visible"), Boolean)
        '
        'bNewProfile
        '
        Me.bNewProfile.Enabled = CType(resources.GetObject("bNewProfile.Enabled"), Boolean)
        Me.bNewProfile.Font = CType(resources.GetObject("bNewProfile.Font"), System.Drawing.Font)
        Me.bNewProfile.Location = CType(resources.GetObject("bNewProfile.Location"), System.Drawing.Point)
        Me.bNewProfile.Size = CType(resources.GetObject("bNewProfile.Size"), System.Drawing.Size)
        Me.bNewProfile.Text = resources.GetString("bNewProfile.Text")
        Me.bNewProfile.Visible = CType(resources.GetObject("bNewProfile.Visible"), Boolean)
        '
        'bReviewProfile
        '
        Me.bReviewProfile.Enabled = CType(resources.GetObject("bReviewProfile.Enabled"), Boolean)
        Me.bReviewProfile.Font = CType(resources.GetObject("bReviewProfile.Font"), System.Drawing.Font)
        Me.bReviewProfile.Location = CType(resources.GetObject("bReviewProfile.Location"), System.Drawing.Point)
        Me.bReviewProfile.Size = CType(resources.GetObject("bReviewProfile.Size"), System.Drawing.Size)
        Me.bReviewProfile.Text = resources.GetString("bReviewProfile.Text")
        Me.bReviewProfile.Visible = CType(resources.GetObject("bReviewProfile.Visible"), Boolean)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = CType(resources.GetObject("PictureBox2.Location"), System.Drawing.Point)
        Me.PictureBox2.Size = CType(resources.GetObject("PictureBox2.Size"), System.Drawing.Size)
        Me.PictureBox2.SizeMode = CType(resources.GetObject("PictureBox2.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBox2.Text = resources.GetString("PictureBox2.Text")
        Me.PictureBox2.Visible = CType(resources.GetObject("PictureBox2.Visible"), Boolean)
        '
        'bChangeMarket
        '
        Me.bChangeMarket.Enabled = CType(resources.GetObject("bChangeMarket.Enabled"), Boolean)
        Me.bChangeMarket.Font = CType(resources.GetObject("bChangeMarket.Font"), System.Drawing.Font)
        Me.bChangeMarket.Location = CType(resources.GetObject("bChangeMarket.Location"), System.Drawing.Point)
        Me.bChangeMarket.Size = CType(resources.GetObject("bChangeMarket.Size"), System.Drawing.Size)
        Me.bChangeMarket.Text = resources.GetString("bChangeMarket.Text")
        Me.bChangeMarket.Visible = CType(resources.GetObject("bChangeMarket.Visible"), Boolean)
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = CType(resources.GetObject("PictureBox3.Location"), System.Drawing.Point)
        Me.PictureBox3.Size = CType(resources.GetObject("PictureBox3.Size"), System.Drawing.Size)
        Me.PictureBox3.SizeMode = CType(resources.GetObject("PictureBox3.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBox3.Text = resources.GetString("PictureBox3.Text")
        Me.PictureBox3.Visible = CType(resources.GetObject("PictureBox3.Visible"), Boolean)
        '
        'bBeam
        '
        Me.bBeam.Enabled = CType(resources.GetObject("bBeam.Enabled"), Boolean)
        Me.bBeam.Font = CType(resources.GetObject("bBeam.Font"), System.Drawing.Font)
        Me.bBeam.Location = CType(resources.GetObject("bBeam.Location"), System.Drawing.Point)
        Me.bBeam.Size = CType(resources.GetObject("bBeam.Size"), System.Drawing.Size)
        Me.bBeam.Text = resources.GetString("bBeam.Text")
        Me.bBeam.Visible = CType(resources.GetObject("bBeam.Visible"), Boolean)
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = CType(resources.GetObject("PictureBox4.Location"), System.Drawing.Point)
        Me.PictureBox4.Size = CType(resources.GetObject("PictureBox4.Size"), System.Drawing.Size)
        Me.PictureBox4.SizeMode = CType(resources.GetObject("PictureBox4.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBox4.Text = resources.GetString("PictureBox4.Text")
        Me.PictureBox4.Visible = CType(resources.GetObject("PictureBox4.Visible"), Boolean)
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = CType(resources.GetObject("PictureBox5.Location"), System.Drawing.Point)
        Me.PictureBox5.Size = CType(resources.GetObject("PictureBox5.Size"), System.Drawing.Size)
        Me.PictureBox5.SizeMode = CType(resources.GetObject("PictureBox5.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBox5.Text = resources.GetString("PictureBox5.Text")
        Me.PictureBox5.Visible = CType(resources.GetObject("PictureBox5.Visible"), Boolean)
        '
        'frmMain
        '
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.bBeam)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.bChangeMarket)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.bReviewProfile)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.bNewProfile)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox5)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = resources.GetString("$this.Text")
        Me.Visible = CType(resources.GetObject("$this.Visible"), Boolean)

    End Sub

End Class
