Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtHelp = New System.Windows.Forms.TextBox
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Size = New System.Drawing.Size(224, 20)
        Me.Label2.Text = "Help"
        '
        'txtHelp
        '
        Me.txtHelp.Location = New System.Drawing.Point(8, 32)
        Me.txtHelp.Multiline = True
        Me.txtHelp.Size = New System.Drawing.Size(224, 232)
        Me.txtHelp.Text = ""
        '
        'frmHelp
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(104, Byte), CType(137, Byte), CType(178, Byte))
        Me.Controls.Add(Me.txtHelp)
        Me.Controls.Add(Me.Label2)
        Me.Text = "LanveFen Optimizer"

    End Sub

End Class
