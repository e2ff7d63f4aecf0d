Partial Public Class frmConcern
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents picNext As System.Windows.Forms.PictureBox
    Friend WithEvents picPrev As System.Windows.Forms.PictureBox
    Friend WithEvents picRecommend As System.Windows.Forms.PictureBox
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents picSave As System.Windows.Forms.PictureBox
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents lstConcern As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmConcern))
        Me.picNext = New System.Windows.Forms.PictureBox
        Me.picPrev = New System.Windows.Forms.PictureBox
        Me.picRecommend = New System.Windows.Forms.PictureBox
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.picSave = New System.Windows.Forms.PictureBox
        Me.lblQuestion = New System.Windows.Forms.Label
        Me.lstConcern = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.Button5 = New System.Windows.Forms.Button
        '
        'picNext
        '
        Me.picNext.Image = CType(resources.GetObject("picNext.Image"), System.Drawing.Image)
        Me.picNext.Location = New System.Drawing.Point(152, 236)
        Me.picNext.Size = New System.Drawing.Size(28, 28)
        Me.picNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNext.Visible = False
        '
        'picPrev
        '
        Me.picPrev.Image = CType(resources.GetObject("picPrev.Image"), System.Drawing.Image)
        Me.picPrev.Location = New System.Drawing.Point(116, 236)
        Me.picPrev.Size = New System.Drawing.Size(28, 28)
        Me.picPrev.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picRecommend
        '
        Me.picRecommend.Image = CType(resources.GetObject("picRecommend.Image"), System.Drawing.Image)
        Me.picRecommend.Location = New System.Drawing.Point(80, 236)
        Me.picRecommend.Size = New System.Drawing.Size(28, 28)
        Me.picRecommend.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(44, 236)
        Me.picDelete.Size = New System.Drawing.Size(28, 28)
        Me.picDelete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picSave
        '
        Me.picSave.Image = CType(resources.GetObject("picSave.Image"), System.Drawing.Image)
        Me.picSave.Location = New System.Drawing.Point(8, 236)
        Me.picSave.Size = New System.Drawing.Size(28, 28)
        Me.picSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblQuestion
        '
        Me.lblQuestion.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblQuestion.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblQuestion.Location = New System.Drawing.Point(8, 7)
        Me.lblQuestion.Size = New System.Drawing.Size(224, 48)
        '
        'lstConcern
        '
        Me.lstConcern.Columns.Add(Me.ColumnHeader1)
        Me.lstConcern.Columns.Add(Me.ColumnHeader2)
        Me.lstConcern.Columns.Add(Me.ColumnHeader3)
        Me.lstConcern.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstConcern.Location = New System.Drawing.Point(8, 60)
        Me.lstConcern.Size = New System.Drawing.Size(224, 160)
        Me.lstConcern.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ColumnHeader"
        Me.ColumnHeader1.Width = 209
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "ColumnHeader"
        Me.ColumnHeader2.Width = 0
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ColumnHeader"
        Me.ColumnHeader3.Width = 0
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(208, 240)
        Me.Button5.Size = New System.Drawing.Size(24, 20)
        Me.Button5.Text = "T"
        Me.Button5.Visible = False
        '
        'frmConcern
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.lstConcern)
        Me.Controls.Add(Me.picNext)
        Me.Controls.Add(Me.picPrev)
        Me.Controls.Add(Me.picRecommend)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.picSave)
        Me.Controls.Add(Me.lblQuestion)
        Me.Text = "LanveFen Optimizer"

    End Sub

End Class
