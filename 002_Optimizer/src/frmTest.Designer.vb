Partial Class frmTest
    Inherits System.Windows.Forms.Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
    Friend WithEvents txtPrimary As System.Windows.Forms.TextBox
    Friend WithEvents txtSecondary As System.Windows.Forms.TextBox
    Friend WithEvents txtMarket As System.Windows.Forms.TextBox
    Friend WithEvents keyboard As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button2 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtAnswer = New System.Windows.Forms.TextBox
        Me.txtPrimary = New System.Windows.Forms.TextBox
        Me.txtSecondary = New System.Windows.Forms.TextBox
        Me.txtMarket = New System.Windows.Forms.TextBox
        Me.keyboard = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Button2 = New System.Windows.Forms.Button
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 236)
        Me.Button1.Size = New System.Drawing.Size(116, 20)
        Me.Button1.Text = "Use These Values"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(132, 156)
        Me.Label1.Size = New System.Drawing.Size(48, 20)
        Me.Label1.Text = "Market"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 180)
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.Text = "Secondary"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 156)
        Me.Label3.Size = New System.Drawing.Size(64, 20)
        Me.Label3.Text = "Primary"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Size = New System.Drawing.Size(64, 20)
        Me.Label4.Text = "Answer"
        '
        'txtAnswer
        '
        Me.txtAnswer.Location = New System.Drawing.Point(4, 32)
        Me.txtAnswer.Multiline = True
        Me.txtAnswer.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAnswer.Size = New System.Drawing.Size(232, 116)
        Me.txtAnswer.Text = ""
        '
        'txtPrimary
        '
        Me.txtPrimary.Location = New System.Drawing.Point(76, 152)
        Me.txtPrimary.Size = New System.Drawing.Size(48, 22)
        Me.txtPrimary.Text = ""
        '
        'txtSecondary
        '
        Me.txtSecondary.Location = New System.Drawing.Point(76, 176)
        Me.txtSecondary.Size = New System.Drawing.Size(48, 22)
        Me.txtSecondary.Text = ""
        '
        'txtMarket
        '
        Me.txtMarket.Location = New System.Drawing.Point(184, 152)
        Me.txtMarket.Size = New System.Drawing.Size(48, 22)
        Me.txtMarket.Text = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(132, 236)
        Me.Button2.Size = New System.Drawing.Size(88, 20)
        Me.Button2.Text = "Add to Task"
        '
        'frmTest
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(104, Byte), CType(137, Byte), CType(178, Byte))
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtMarket)
        Me.Controls.Add(Me.txtSecondary)
        Me.Controls.Add(Me.txtPrimary)
        Me.Controls.Add(Me.txtAnswer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Test"

    End Sub

#End Region

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
