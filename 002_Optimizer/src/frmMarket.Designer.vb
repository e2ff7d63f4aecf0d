Partial Class frmMarket
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lstMarket As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblMarket As System.Windows.Forms.Label
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstLanguage As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblMarket = New System.Windows.Forms.Label
        Me.lblLanguage = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lstMarket = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.lstLanguage = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(224, 16)
        Me.Label1.Text = "Select a Market"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.Text = "Market:"
        '
        'lblMarket
        '
        Me.lblMarket.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblMarket.Location = New System.Drawing.Point(88, 32)
        Me.lblMarket.Size = New System.Drawing.Size(136, 20)
        Me.lblMarket.Text = "United States"
        Me.lblMarket.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLanguage
        '
        Me.lblLanguage.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblLanguage.Location = New System.Drawing.Point(128, 176)
        Me.lblLanguage.Text = "English"
        Me.lblLanguage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label6.Location = New System.Drawing.Point(8, 176)
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.Text = "Language:"
        '
        'lstMarket
        '
        Me.lstMarket.Columns.Add(Me.ColumnHeader1)
        Me.lstMarket.Columns.Add(Me.ColumnHeader2)
        Me.lstMarket.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstMarket.Location = New System.Drawing.Point(8, 56)
        Me.lstMarket.Size = New System.Drawing.Size(224, 106)
        Me.lstMarket.View = System.Windows.Forms.View.Details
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
        'lstLanguage
        '
        Me.lstLanguage.Columns.Add(Me.ColumnHeader3)
        Me.lstLanguage.Columns.Add(Me.ColumnHeader4)
        Me.lstLanguage.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstLanguage.Location = New System.Drawing.Point(8, 200)
        Me.lstLanguage.Size = New System.Drawing.Size(224, 64)
        Me.lstLanguage.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ColumnHeader"
        Me.ColumnHeader3.Width = 209
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "ColumnHeader"
        Me.ColumnHeader4.Width = 0
        '
        'frmMarket
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Controls.Add(Me.lstLanguage)
        Me.Controls.Add(Me.lstMarket)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblMarket)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Text = "Contoso Optimizer"

    End Sub

End Class
