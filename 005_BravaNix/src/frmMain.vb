' Holds the main window's field declarations: Friend WithEvents controls for the home, profiles,
' advanced and help panels, the profile search, sort and date filters, the sync, print and upload
' buttons with their status labels, and the customer report labels and photo. It also holds a
' public SFTP client field and a private import of the Windows ShellExecute function. Because the
' controls are declared WithEvents, handler methods of this class can attach to their events
' through Handles clauses. Friend scope lets other code in the same assembly read and set these
' controls directly.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblScore As System.Windows.Forms.Label
    Friend WithEvents lblADP As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents picCustomerPhoto As System.Windows.Forms.PictureBox
    Friend WithEvents plCustomerReport As System.Windows.Forms.Panel
    Friend WithEvents lblShowProfiles As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cboSort As System.Windows.Forms.ComboBox
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents lblDistributorID As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents picSearchButton As System.Windows.Forms.PictureBox
    Friend WithEvents picMyProfilesControlBar As System.Windows.Forms.PictureBox
    Friend WithEvents picListViewButton As System.Windows.Forms.PictureBox
    Friend WithEvents picDetailViewButton As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescLastSync As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblDescNotPrinted As System.Windows.Forms.Label
    Friend WithEvents lblDescNotUpload As System.Windows.Forms.Label
    Friend WithEvents picSyncButton As System.Windows.Forms.PictureBox
    Friend WithEvents picPrintButton As System.Windows.Forms.PictureBox
    Friend WithEvents picUploadButton As System.Windows.Forms.PictureBox
    Friend WithEvents lblSyncStatus As System.Windows.Forms.Label
    Friend WithEvents lblPrintStatus As System.Windows.Forms.Label
    Friend WithEvents lblUploadStatus As System.Windows.Forms.Label
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents picMerge As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents picDelete As System.Windows.Forms.PictureBox
    Friend WithEvents picEmail As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents picPrint As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblHelpMainTitle As System.Windows.Forms.Label
    Friend WithEvents lblMyProfilesMainTitle As System.Windows.Forms.Label
    Friend WithEvents lblHomeMainTitle As System.Windows.Forms.Label
    Friend WithEvents plAdvancedMain As System.Windows.Forms.Panel
    Friend WithEvents plHelpMain As System.Windows.Forms.Panel
    Friend WithEvents plMyProfilesMain As System.Windows.Forms.Panel
    Friend WithEvents lblHelpTab As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblAdvancedTab As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblMyProfilesTab As System.Windows.Forms.Label
    Friend WithEvents lblHomeTab As System.Windows.Forms.Label
    Friend WithEvents plHomeMain As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' The type is written as plain Label, without the namespace the other fields spell out. It
    ''' compiles only while System.Windows.Forms is imported for this file or project.
    ''' </summary>
    Friend WithEvents lblMostConcern As Label
#End Region

#Region "Public Variables"

    ''' <summary>
    ''' This field holds Nothing until some code assigns a client, so every use must follow that
    ''' assignment. Because it is Public, any code holding a reference to the form reaches this same
    ''' client object.
    ''' </summary>
    Public sftp As Jscape.Sftp.Sftp

    '-----Public Variables for sync with PPC-----'

#End Region

#Region "Desktop only varible"
    ''' <summary>
    ''' The Alias binds to the ANSI entry point, so the String arguments are marshalled as ANSI
    ''' text. Being Private, only this class can call it. Under the Win32 contract, a result greater
    ''' than 32 means success, and a smaller value is an error code. nShowCmd takes a Windows
    ''' show-window value.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" _
(ByVal hWnd As Integer, ByVal lpOperation As String, _
ByVal lpFile As String, ByVal lpParameters As String, _
ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
#End Region

End Class
