Partial Class frmBeam
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblBeam = New System.Windows.Forms.Label()
        Me.bBeam = New System.Windows.Forms.Button()
        '
        'lblBeam
        '
        Me.lblBeam.Location = New System.Drawing.Point(8, 4)
        Me.lblBeam.Size = New System.Drawing.Size(224, 232)
        '
        'bBeam
        '
        Me.bBeam.Location = New System.Drawing.Point(8, 244)
        Me.bBeam.Size = New System.Drawing.Size(92, 20)
        '
        'frmBeam
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(104, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Controls.Add(Me.bBeam)
        Me.Controls.Add(Me.lblBeam)
        Me.Text = "LanveFen Optimizer"

    End Sub

    Friend WithEvents bBeam As System.Windows.Forms.Button
    Friend WithEvents lblBeam As System.Windows.Forms.Label

End Class
