Partial Class frmQuestion
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents picRecommend As System.Windows.Forms.PictureBox
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents picSave As System.Windows.Forms.PictureBox
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents picPrev As System.Windows.Forms.PictureBox
    Friend WithEvents picNext As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents picNote1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAnswer1 As System.Windows.Forms.CheckBox
    Friend WithEvents picNote2 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAnswer2 As System.Windows.Forms.CheckBox
    Friend WithEvents picNote3 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAnswer3 As System.Windows.Forms.CheckBox
    Friend WithEvents picNote4 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAnswer4 As System.Windows.Forms.CheckBox
    Friend WithEvents picNote5 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAnswer5 As System.Windows.Forms.CheckBox
    Friend WithEvents picNote6 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAnswer6 As System.Windows.Forms.CheckBox
    Friend WithEvents panelQuestion As System.Windows.Forms.Panel
    Friend WithEvents lblAnswer6 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer5 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer4 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer3 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer2 As System.Windows.Forms.Label
    Friend WithEvents lblAnswer1 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmQuestion))
        Me.lblQuestion = New System.Windows.Forms.Label
        Me.picSave = New System.Windows.Forms.PictureBox
        Me.picDelete = New System.Windows.Forms.PictureBox
        Me.picRecommend = New System.Windows.Forms.PictureBox
        Me.picPrev = New System.Windows.Forms.PictureBox
        Me.picNext = New System.Windows.Forms.PictureBox
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.chkAnswer1 = New System.Windows.Forms.CheckBox
        Me.picNote1 = New System.Windows.Forms.PictureBox
        Me.picNote2 = New System.Windows.Forms.PictureBox
        Me.chkAnswer2 = New System.Windows.Forms.CheckBox
        Me.picNote3 = New System.Windows.Forms.PictureBox
        Me.chkAnswer3 = New System.Windows.Forms.CheckBox
        Me.picNote4 = New System.Windows.Forms.PictureBox
        Me.chkAnswer4 = New System.Windows.Forms.CheckBox
        Me.picNote5 = New System.Windows.Forms.PictureBox
        Me.chkAnswer5 = New System.Windows.Forms.CheckBox
        Me.picNote6 = New System.Windows.Forms.PictureBox
        Me.chkAnswer6 = New System.Windows.Forms.CheckBox
        Me.panelQuestion = New System.Windows.Forms.Panel
        Me.lblAnswer6 = New System.Windows.Forms.Label
        Me.lblAnswer5 = New System.Windows.Forms.Label
        Me.lblAnswer4 = New System.Windows.Forms.Label
        Me.lblAnswer3 = New System.Windows.Forms.Label
        Me.lblAnswer2 = New System.Windows.Forms.Label
        Me.lblAnswer1 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        '
        'lblQuestion
        '
        Me.lblQuestion.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblQuestion.ForeColor = System.Drawing.Color.White
        Me.lblQuestion.Location = New System.Drawing.Point(8, 8)
        Me.lblQuestion.Size = New System.Drawing.Size(224, 48)
        '
        'picSave
        '
        Me.picSave.Image = CType(resources.GetObject("picSave.Image"), System.Drawing.Image)
        Me.picSave.Location = New System.Drawing.Point(8, 236)
        Me.picSave.Size = New System.Drawing.Size(28, 28)
        Me.picSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picDelete
        '
        Me.picDelete.Image = CType(resources.GetObject("picDelete.Image"), System.Drawing.Image)
        Me.picDelete.Location = New System.Drawing.Point(44, 236)
        Me.picDelete.Size = New System.Drawing.Size(28, 28)
        Me.picDelete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picRecommend
        '
        Me.picRecommend.Image = CType(resources.GetObject("picRecommend.Image"), System.Drawing.Image)
        Me.picRecommend.Location = New System.Drawing.Point(80, 236)
        Me.picRecommend.Size = New System.Drawing.Size(28, 28)
        Me.picRecommend.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picPrev
        '
        Me.picPrev.Image = CType(resources.GetObject("picPrev.Image"), System.Drawing.Image)
        Me.picPrev.Location = New System.Drawing.Point(116, 236)
        Me.picPrev.Size = New System.Drawing.Size(28, 28)
        Me.picPrev.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'picNext
        '
        Me.picNext.Image = CType(resources.GetObject("picNext.Image"), System.Drawing.Image)
        Me.picNext.Location = New System.Drawing.Point(152, 236)
        Me.picNext.Size = New System.Drawing.Size(28, 28)
        Me.picNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "Answer"
        Me.DataGridTextBoxColumn1.NullText = "(null)"
        Me.DataGridTextBoxColumn1.Width = 202
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.HeaderText = "N"
        Me.DataGridTextBoxColumn2.NullText = "(null)"
        Me.DataGridTextBoxColumn2.Width = 20
        '
        'chkAnswer1
        '
        Me.chkAnswer1.Location = New System.Drawing.Point(8, 60)
        Me.chkAnswer1.Size = New System.Drawing.Size(192, 20)
        '
        'picNote1
        '
        Me.picNote1.Image = CType(resources.GetObject("picNote1.Image"), System.Drawing.Image)
        Me.picNote1.Location = New System.Drawing.Point(220, 63)
        Me.picNote1.Size = New System.Drawing.Size(12, 16)
        '
        'picNote2
        '
        Me.picNote2.Image = CType(resources.GetObject("picNote2.Image"), System.Drawing.Image)
        Me.picNote2.Location = New System.Drawing.Point(220, 88)
        Me.picNote2.Size = New System.Drawing.Size(12, 16)
        '
        'chkAnswer2
        '
        Me.chkAnswer2.Location = New System.Drawing.Point(8, 84)
        Me.chkAnswer2.Size = New System.Drawing.Size(192, 20)
        '
        'picNote3
        '
        Me.picNote3.Image = CType(resources.GetObject("picNote3.Image"), System.Drawing.Image)
        Me.picNote3.Location = New System.Drawing.Point(220, 112)
        Me.picNote3.Size = New System.Drawing.Size(12, 16)
        '
        'chkAnswer3
        '
        Me.chkAnswer3.Location = New System.Drawing.Point(8, 108)
        Me.chkAnswer3.Size = New System.Drawing.Size(192, 20)
        '
        'picNote4
        '
        Me.picNote4.Image = CType(resources.GetObject("picNote4.Image"), System.Drawing.Image)
        Me.picNote4.Location = New System.Drawing.Point(220, 136)
        Me.picNote4.Size = New System.Drawing.Size(12, 16)
        '
        'chkAnswer4
        '
        Me.chkAnswer4.Location = New System.Drawing.Point(8, 132)
        Me.chkAnswer4.Size = New System.Drawing.Size(192, 20)
        '
        'picNote5
        '
        Me.picNote5.Image = CType(resources.GetObject("picNote5.Image"), System.Drawing.Image)
        Me.picNote5.Location = New System.Drawing.Point(220, 160)
        Me.picNote5.Size = New System.Drawing.Size(12, 16)
        '
        'chkAnswer5
        '
        Me.chkAnswer5.Location = New System.Drawing.Point(8, 156)
        Me.chkAnswer5.Size = New System.Drawing.Size(192, 20)
        '
        'picNote6
        '
        Me.picNote6.Image = CType(resources.GetObject("picNote6.Image"), System.Drawing.Image)
        Me.picNote6.Location = New System.Drawing.Point(220, 184)
        Me.picNote6.Size = New System.Drawing.Size(12, 16)
        '
        'chkAnswer6
        '
        Me.chkAnswer6.Location = New System.Drawing.Point(8, 180)
        Me.chkAnswer6.Size = New System.Drawing.Size(192, 20)
        '
        'panelQuestion
        '
        Me.panelQuestion.Controls.Add(Me.lblAnswer6)
        Me.panelQuestion.Controls.Add(Me.lblAnswer5)
        Me.panelQuestion.Controls.Add(Me.lblAnswer4)
        Me.panelQuestion.Controls.Add(Me.lblAnswer3)
        Me.panelQuestion.Controls.Add(Me.lblAnswer2)
        Me.panelQuestion.Controls.Add(Me.lblAnswer1)
        Me.panelQuestion.Location = New System.Drawing.Point(196, 60)
        Me.panelQuestion.Size = New System.Drawing.Size(24, 144)
        '
        'lblAnswer6
        '
        Me.lblAnswer6.ForeColor = System.Drawing.Color.White
        Me.lblAnswer6.Location = New System.Drawing.Point(4, 124)
        Me.lblAnswer6.Size = New System.Drawing.Size(16, 20)
        Me.lblAnswer6.Text = "..."
        '
        'lblAnswer5
        '
        Me.lblAnswer5.ForeColor = System.Drawing.Color.White
        Me.lblAnswer5.Location = New System.Drawing.Point(4, 100)
        Me.lblAnswer5.Size = New System.Drawing.Size(16, 20)
        Me.lblAnswer5.Text = "..."
        '
        'lblAnswer4
        '
        Me.lblAnswer4.ForeColor = System.Drawing.Color.White
        Me.lblAnswer4.Location = New System.Drawing.Point(4, 76)
        Me.lblAnswer4.Size = New System.Drawing.Size(16, 20)
        Me.lblAnswer4.Text = "..."
        '
        'lblAnswer3
        '
        Me.lblAnswer3.ForeColor = System.Drawing.Color.White
        Me.lblAnswer3.Location = New System.Drawing.Point(4, 52)
        Me.lblAnswer3.Size = New System.Drawing.Size(16, 20)
        Me.lblAnswer3.Text = "..."
        '
        'lblAnswer2
        '
        Me.lblAnswer2.ForeColor = System.Drawing.Color.White
        Me.lblAnswer2.Location = New System.Drawing.Point(4, 28)
        Me.lblAnswer2.Size = New System.Drawing.Size(16, 20)
        Me.lblAnswer2.Text = "..."
        '
        'lblAnswer1
        '
        Me.lblAnswer1.ForeColor = System.Drawing.Color.White
        Me.lblAnswer1.Location = New System.Drawing.Point(4, 4)
        Me.lblAnswer1.Size = New System.Drawing.Size(16, 20)
        Me.lblAnswer1.Text = "..."
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(204, 240)
        Me.Button5.Size = New System.Drawing.Size(24, 20)
        Me.Button5.Text = "T"
        Me.Button5.Visible = False
        '
        'frmQuestion
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.panelQuestion)
        Me.Controls.Add(Me.picNote6)
        Me.Controls.Add(Me.chkAnswer6)
        Me.Controls.Add(Me.picNote5)
        Me.Controls.Add(Me.chkAnswer5)
        Me.Controls.Add(Me.picNote4)
        Me.Controls.Add(Me.chkAnswer4)
        Me.Controls.Add(Me.picNote3)
        Me.Controls.Add(Me.chkAnswer3)
        Me.Controls.Add(Me.picNote2)
        Me.Controls.Add(Me.chkAnswer2)
        Me.Controls.Add(Me.picNote1)
        Me.Controls.Add(Me.chkAnswer1)
        Me.Controls.Add(Me.picNext)
        Me.Controls.Add(Me.picPrev)
        Me.Controls.Add(Me.picRecommend)
        Me.Controls.Add(Me.picDelete)
        Me.Controls.Add(Me.picSave)
        Me.Controls.Add(Me.lblQuestion)
        Me.Text = "LanveFen Optimizer"

    End Sub

#End Region

End Class
