''' <summary>
''' About dialog that shows the program's major.minor version and database path on load, and
''' compacts that SQL Server CE database on button click.
''' </summary>
Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Evaluated at construction, so currAppPath must be set before this form is created.
    ''' </summary>
    Dim strDBName As String = currAppPath & "\optimizer.sdf"

    Private Sub CompactDatabase()
        Dim sqlEngine As SqlServerCe.SqlCeEngine

        Dim tmpName As String = strDBName & ".tmp"
        Try
            sqlEngine = New SqlServerCe.SqlCeEngine("Data Source=" & Me.txtDBLoc.Text)

            ' The compacted copy goes to the temporary file first; a SqlCeException here skips the
            ' delete and move, leaving the original database untouched.
            sqlEngine.Compact("Data Source=" & tmpName)

            System.IO.File.Delete(Me.txtDBLoc.Text)
            System.IO.File.Move(tmpName, Me.txtDBLoc.Text)

            MsgBox("Compact Database Done", MsgBoxStyle.Information, "LanveFen Optimizer")
        Catch sqlExp As SqlServerCe.SqlCeException
            MsgBox("Compact Database Error", MsgBoxStyle.Exclamation, "LanveFen Optimizer")
        End Try

        sqlEngine.Dispose()

    End Sub

    Private Sub bCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCompact.Click
        CompactDatabase()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label5.Text = "Version " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString() & "." & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString()
        txtDBLoc.Text = strDBName
    End Sub

End Class
