Partial Class frmRecommend

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents treeProducts As System.Windows.Forms.TreeView
    Friend WithEvents tabNotes As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtUsageNote As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents tabProducts As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents tabSummary As System.Windows.Forms.TabPage
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents tabRecommend As System.Windows.Forms.TabControl
    Friend WithEvents picAll As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSummary As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents picMemo As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRecommend))
        Me.tabRecommend = New System.Windows.Forms.TabControl
        Me.tabSummary = New System.Windows.Forms.TabPage
        Me.txtSummary = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabProducts = New System.Windows.Forms.TabPage
        Me.progressBar = New System.Windows.Forms.ProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.treeProducts = New System.Windows.Forms.TreeView
        Me.tabNotes = New System.Windows.Forms.TabPage
        Me.txtUsageNote = New System.Windows.Forms.TextBox
        Me.lblProductName = New System.Windows.Forms.Label
        Me.picMemo = New System.Windows.Forms.PictureBox
        Me.picAll = New System.Windows.Forms.PictureBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        '
        'tabRecommend
        '
        Me.tabRecommend.Controls.Add(Me.tabSummary)
        Me.tabRecommend.Controls.Add(Me.tabProducts)
        Me.tabRecommend.Controls.Add(Me.tabNotes)
        Me.tabRecommend.SelectedIndex = 0
        Me.tabRecommend.Size = New System.Drawing.Size(230, 248)
        '
        'tabSummary
        '
        Me.tabSummary.Controls.Add(Me.txtSummary)
        Me.tabSummary.Controls.Add(Me.Label1)
        Me.tabSummary.Location = New System.Drawing.Point(4, 4)
        Me.tabSummary.Size = New System.Drawing.Size(222, 222)
        Me.tabSummary.Text = "Summary"
        '
        'txtSummary
        '
        Me.txtSummary.Location = New System.Drawing.Point(8, 32)
        Me.txtSummary.Multiline = True
        Me.txtSummary.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSummary.Size = New System.Drawing.Size(220, 184)
        Me.txtSummary.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(216, 20)
        '
        'tabProducts
        '
        Me.tabProducts.Controls.Add(Me.progressBar)
        Me.tabProducts.Controls.Add(Me.Label3)
        Me.tabProducts.Controls.Add(Me.treeProducts)
        Me.tabProducts.Location = New System.Drawing.Point(4, 4)
        Me.tabProducts.Size = New System.Drawing.Size(222, 222)
        Me.tabProducts.Text = "Products"
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(40, 88)
        Me.progressBar.Maximum = 80
        Me.progressBar.Minimum = 20
        Me.progressBar.Value = 20
        Me.progressBar.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Size = New System.Drawing.Size(216, 20)
        '
        'treeProducts
        '
        Me.treeProducts.ImageIndex = -1
        Me.treeProducts.Location = New System.Drawing.Point(8, 32)
        Me.treeProducts.SelectedImageIndex = -1
        Me.treeProducts.Size = New System.Drawing.Size(220, 184)
        '
        'tabNotes
        '
        Me.tabNotes.Controls.Add(Me.txtUsageNote)
        Me.tabNotes.Controls.Add(Me.lblProductName)
        Me.tabNotes.Location = New System.Drawing.Point(4, 4)
        Me.tabNotes.Size = New System.Drawing.Size(222, 222)
        Me.tabNotes.Text = "Notes"
        '
        'txtUsageNote
        '
        Me.txtUsageNote.Location = New System.Drawing.Point(8, 48)
        Me.txtUsageNote.Multiline = True
        Me.txtUsageNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUsageNote.Size = New System.Drawing.Size(220, 160)
        Me.txtUsageNote.Text = "Click on a Product to see the product usage notes"
        '
        'lblProductName
        '
        Me.lblProductName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblProductName.Location = New System.Drawing.Point(8, 8)
        Me.lblProductName.Size = New System.Drawing.Size(216, 40)
        '
        'picMemo
        '
        Me.picMemo.Image = CType(resources.GetObject("picMemo.Image"), System.Drawing.Image)
        Me.picMemo.Location = New System.Drawing.Point(8, 235)
        Me.picMemo.Size = New System.Drawing.Size(28, 28)
        Me.picMemo.Visible = False
        '
        'picAll
        '
        Me.picAll.Image = CType(resources.GetObject("picAll.Image"), System.Drawing.Image)
        Me.picAll.Location = New System.Drawing.Point(40, 235)
        Me.picAll.Size = New System.Drawing.Size(28, 28)
        Me.picAll.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAll.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblStatus.Location = New System.Drawing.Point(8, 264)
        Me.lblStatus.Size = New System.Drawing.Size(224, 16)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(112, 248)
        Me.Button1.Size = New System.Drawing.Size(16, 20)
        Me.Button1.Text = "R"
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(128, 248)
        Me.Button2.Size = New System.Drawing.Size(24, 20)
        Me.Button2.Text = "M"
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(152, 248)
        Me.Button3.Size = New System.Drawing.Size(16, 20)
        Me.Button3.Text = "C"
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(168, 248)
        Me.Button4.Size = New System.Drawing.Size(16, 20)
        Me.Button4.Text = "L"
        Me.Button4.Visible = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(208, 248)
        Me.Button5.Size = New System.Drawing.Size(24, 20)
        Me.Button5.Text = "T"
        Me.Button5.Visible = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(184, 248)
        Me.Button6.Size = New System.Drawing.Size(16, 20)
        Me.Button6.Text = "E"
        Me.Button6.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Finish"
        '
        'frmRecommend
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(230, 284)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.picAll)
        Me.Controls.Add(Me.picMemo)
        Me.Controls.Add(Me.tabRecommend)
        Me.Menu = Me.MainMenu1
        Me.Text = "LanveFen Optimizer"

    End Sub

End Class
