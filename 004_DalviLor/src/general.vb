' Holds application-wide state as module-level globals: shared data objects, form instances, file
' locations derived from the executable's folder, and UI colours. Main is the entry point. It
' completes SystemStartUp before creating the data objects and running the main form, so those
' objects see any database that was swapped in during setup.
Imports DalviLor.CoreLibrary

Module General
    'System_db
    Public CoreLib As CoreLibrary
    Public Distributor As classDistributor
    Public Customer As classCustomer
    Public Profile As classProfile
    'Forms
    Public fMain As frmMain
    Public fEULA As frmEULA
    Public fDistributor1 As frmDistributor1
    Public fDistributor2 As frmDistributor2
    Public fL1 As frmL1
    Public fL2 As frmL2
    Public fC1 As frmC1
    Public fC2 As frmC2
    Public fC3 As frmC3
    Public fC5 As frmC5
    Public fP1 As frmP1
    Public fP2 As frmP2
    Public fP3 As frmP3
    Public fP4 As frmP4
    Public fP5 As frmP5
    Public fP6 As frmP6
    Public fP9 As frmP9

    ''' <summary>
    ''' Computed once when the module initializes. Every path below that uses it, including
    ''' db_location, which SystemStartUp overwrites, points into the executable's own folder.
    ''' </summary>
    Public currAppPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    Public db_name As String = "caldero_db.sdf"
    Public db_location As String = currAppPath & "\" & db_name
    Public System_db_name As String = "system_db.sdf"
    Public System_db_location As String = currAppPath & "\" & System_db_name
    Public SystemPicturePath As String = currAppPath & "\" & "SystemPicture"
    ''' <summary>
    ''' Customer data lives on built-in storage, the same volume CheckProfileRemaining measures, and
    ''' not in the application folder.
    ''' </summary>
    Public DataFilePath As String = "\Built-in Storage\CustomerFile"
    Public PhotoFileName As String = "Photo.bmp"
    Public DiscolorationImage1FileName As String = "Discoloration1.bmp"
    Public DiscolorationImage2FileName As String = "Discoloration2.bmp"
    Public DiscolorationImage3FileName As String = "Discoloration3.bmp"
    Public LinesWrinklesImageFileName As String = "LinesWrinkles.bmp"
    Public TextureImageFileName As String = "Texture.bmp"
    Public PoresImageFileName As String = "Pores.bmp"
    Public ProfileRemaining As Integer
    Public BgColor As Color = Color.FromArgb(104, 137, 177)
    Public CmdColor As Color = Color.FromArgb(219, 228, 239)
    Public WhiteFontColor As Color = Color.FromArgb(255, 255, 255)

    ''' <summary>
    ''' Any exception from startup or from the message loop is logged, and Main then returns, which
    ''' ends the application.
    ''' </summary>
    Public Sub Main()
        Try
            SystemStartUp()

            Distributor = New classDistributor
            Customer = New classCustomer
            Profile = New classProfile

            fMain = New DalviLor.frmMain
            System.Windows.Forms.Application.Run(CType(fMain, Form))
        Catch ex As System.Exception
            WriteLog("Location: general.vb --- Main()", ex.Message)
        End Try
    End Sub


End Module
