' Shared form-wide state for the main window: view and sort settings, startup and loading flags, a
' chart date range, and device paths with a SQL CE connection and dataset alongside an OpenNETCF
' RAPI object. The constructor builds the designer controls, and Dispose releases the designer's
' component container before handing off to the base form.
Imports BravaNix.DB
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports OpenNETCF.Desktop.Communication
Imports OpenNETCF.IO
Imports BravaNix.Common
Imports Microsoft.Win32
Imports Dallerex.DesktopSqlCe

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Public SelectedTab As String = "Home"
    Public MyProfilesView As String = "List"
    Public SortDateTime As Boolean = False
    Public StopChangeCheckStatus As Boolean = False
    Public Wait As Boolean = False
    Public FTPFail As Boolean = False

    Public xSize As Integer = 800
    Public ySize As Integer = 600
    Public LastViewStatus As String = ""
    Public SortKeyString As String = "Name"
    Public StartUp As Boolean = True


    Public MsgTitle As String = "Lumina CaldeRo"

    ''' <summary>
    ''' Now is read once when the form instance is constructed, so both dates start equal to
    ''' construction time and are never refreshed here.
    ''' </summary>
    Public ChartStartDate As DateTime = Now
    Public ChartEndDate As DateTime = Now


    Public LoadingReportList As Boolean = False
    Public LoadGridImage As Boolean = True
    Public StopLoadRow As Boolean = False


    Public TempJPGReportPath As String = ""


    ' PPC Variable
    Public my_rapi As New OpenNETCF.Desktop.Communication.RAPI
    Public PPC_AppPath As String = "\Program Files\CaldeRo"
    Public PPC_DataFilePath As String = "\Built-in Storage\CustomerFile"
    ''' <summary>
    ''' Field initializers run in declaration order, so this reads PPC_AppPath's initial value and
    ''' gives "\Program Files\CaldeRo\caldero_db.sdf". Changing PPC_AppPath later does not update
    ''' this path, PPC_App_Path or the connection below.
    ''' </summary>
    Public PPC_DB_Path As String = PPC_AppPath & "\caldero_db.sdf"
    Public PPC_App_Path As String = PPC_AppPath & "\Sync.exe"
    ''' <summary>
    ''' The connection is only constructed here, not opened, and its connection string is fixed from
    ''' PPC_DB_Path's initial value.
    ''' </summary>
    Public PPC_DB_Conn As New SqlCeConnection("Data source=" & PPC_DB_Path)
    Public CaldeRoPPC_ds As New DataSet

    Public SyncUUID As String = ""
    Public SyncCustomerID As Integer = 0
    Public SyncProfileID As Integer = 0

    Public PPCResiged As Boolean = False
    Public RestartCaldeRoPPC As Boolean = False

    Public SyncDlgTitle As String = "Lumina CaldeRo Synchronization"
    Public SyncErrMsg As String = ""

    Public NoMsg As Boolean = False
    Public StartUpgradePPC As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from a finalizer, where other managed objects must not be
        ' touched, so components are released only on an explicit Dispose.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whatever the value of disposing, so the base form's own cleanup always happens.
        MyBase.Dispose(disposing)
    End Sub

End Class
