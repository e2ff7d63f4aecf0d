Imports System.IO
Imports System.Data.OleDb

''' <summary>
''' The desktop program's shared state and helpers: paths, the desktop database, language texts,
''' the log, and the open forms. Main starts the program with frmMain.
''' </summary>
Public Module General

    Public currAppPath As String = ""
    ' Customer photos and profile images synchronised from the device, read back by the grids,
    ' the report panel, print and upload under currAppPath\CustomerFile.
    Public DataFilePath As String = ""
    Public dbConnStr As String = ""

    Public currUUID As String = ""
    Public currCustomerID As Integer = 0
    Public currProfileID As Integer = 0

    Public LanguageID As String = "en"
    Public dsLanguage As New DataSet

    ' Jscape licence key: none is held here.
    Public SSHLic As String = ""

    Public StartDateTime As Date

    Public ActiveTabImage As Image
    Public InactiveTabImage As Image
    Public MouseEnterTabImage As Image
    Public ActiveTabFontColor As Color = Color.FromArgb(189, 171, 85)
    Public InactiveTabFontColor As Color = Color.White
    Public MouseEnterTabFontColor As Color = Color.FromArgb(227, 227, 227)
    Public HighlightColor As Color = Color.FromArgb(255, 255, 192)

    Public fMain As frmMain
    Public fPrint As frmPrint
    Public fDelete As frmDelete
    Public fMerge As frmMerge
    Public fEditProfile As frmEditProfile

    ' Mono's own dllmap, through which the program's GDI+ entries reach gdipluspaths.
    Private gdiplusMapped As Boolean = False
    <System.Runtime.InteropServices.DllImport("__Internal", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Private Sub mono_dllmap_insert(ByVal assembly As IntPtr, ByVal dll As String, ByVal func As String, ByVal tdll As String, ByVal tfunc As String)
    End Sub

    Public Sub Main()
        LoadSettings(Application.StartupPath)
        Application.EnableVisualStyles()
        fMain = New frmMain
        ' Mono measures the form's font wider than Windows did for AutoScaleBaseSize, and would
        ' stretch the 800-wide layout that frmMain_Resize centres; it is shown at its design size.
        fMain.AutoScale = False
        ' Under Mono the window is made here, before frmMain_Load disables it, or its controls take
        ' no clicks once FormLoadTimer_Tick enables it again.
        Dim handle As IntPtr = fMain.Handle
        Application.Run(fMain)
    End Sub

    ''' <summary>
    ''' Sets the paths from the program's folder and reads the language (Lang.txt), the language
    ''' tables and the tab images.
    ''' </summary>
    Public Sub LoadSettings(ByVal AppPath As String)
        currAppPath = AppPath
        ' Mono's GDI+ opens image files by the name as given: the stand-in beside the program reads
        ' the "\" paths.
        Dim gdiplusPaths As String = Path.Combine(Path.GetDirectoryName(GetType(General).Assembly.Location), "libgdipluspaths.so")
        If Not gdiplusMapped AndAlso File.Exists(gdiplusPaths) Then
            mono_dllmap_insert(IntPtr.Zero, "gdiplus", Nothing, gdiplusPaths, Nothing)
            gdiplusMapped = True
        End If
        DataFilePath = currAppPath & "\CustomerFile"
        dbConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currAppPath & "\caldero.mdb"
        If File.Exists(currAppPath & "\Lang.txt") Then
            Dim sr As StreamReader = File.OpenText(currAppPath & "\Lang.txt")
            LanguageID = sr.ReadLine
            sr.Close()
        End If
        dsLanguage = New DataSet
        Dim da As New OleDbDataAdapter("SELECT * FROM LanguageType", dbConnStr)
        da.Fill(dsLanguage, "LanguageType")
        da = New OleDbDataAdapter("SELECT * FROM Language", dbConnStr)
        da.Fill(dsLanguage, "Language")
        ActiveTabImage = Image.FromFile(currAppPath & "\tab_active.png")
        InactiveTabImage = Image.FromFile(currAppPath & "\tab_inactive.png")
        MouseEnterTabImage = Image.FromFile(currAppPath & "\tab_mouseenter.png")
    End Sub

    ''' <summary>
    ''' The text of message code MessageID in the current language, "" when there is none.
    ''' </summary>
    Public Function GetLanguage(ByVal MessageID As String) As String
        Dim rows() As DataRow = dsLanguage.Tables("Language").Select("language_key = '" & LanguageID.Replace("'", "''") & "' And message_id = '" & MessageID.Replace("'", "''") & "'")
        If rows.Length = 0 Then Return ""
        Return CStr(rows(0)("description"))
    End Function

    Public Sub Log(ByVal Location As String, ByVal Message As String)
        Try
            Dim sw As StreamWriter = File.AppendText(currAppPath & "\log.txt")
            sw.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Location & " : " & Message)
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' INSERT INTO TableName VALUES (Values) on the desktop database; False on failure. With
    ''' Quiet True (the distributor insert, which falls back to an update) a failure is not logged.
    ''' </summary>
    Public Function InsertRecord(ByVal TableName As String, ByVal Values As String, Optional ByVal Quiet As Boolean = False) As Boolean
        Return Execute("INSERT INTO " & TableName & " VALUES (" & Values & ")", Quiet)
    End Function

    Public Function UpdateRecord(ByVal TableName As String, ByVal SetList As String, ByVal WhereCondition As String) As Boolean
        Return Execute("UPDATE " & TableName & " SET " & SetList & " WHERE " & WhereCondition, False)
    End Function

    Private Function Execute(ByVal Sql As String, ByVal Quiet As Boolean) As Boolean
        Dim cn As New OleDbConnection(dbConnStr)
        Try
            cn.Open()
            Dim cmd As New OleDbCommand(Sql, cn)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            If Not Quiet Then Log("General.Execute() " & Sql, ex.Message)
            Return False
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Compares two dotted version numbers part by part: "TheSame", "Version1" (the first is
    ''' newer) or "Version2" (the second is newer).
    ''' </summary>
    Public Function CompareVersion(ByVal Version1 As String, ByVal Version2 As String) As String
        Dim v1() As String = Version1.Trim.Split("."c)
        Dim v2() As String = Version2.Trim.Split("."c)
        For i As Integer = 0 To Math.Max(v1.Length, v2.Length) - 1
            Dim n1 As Integer = 0
            Dim n2 As Integer = 0
            If i < v1.Length Then n1 = CInt(Val(v1(i)))
            If i < v2.Length Then n2 = CInt(Val(v2(i)))
            If n1 > n2 Then Return "Version1"
            If n1 < n2 Then Return "Version2"
        Next
        Return "TheSame"
    End Function

    ''' <summary>
    ''' A date as "d MMMM y" in English, e.g. "5 March 2007"; DateTime.MinValue gives "1 January 1".
    ''' </summary>
    Public Function FormattingDate(ByVal Value As Object) As String
        Dim d As Date = CDate(Value)
        Return d.Day & " " & MonthName(d.Month) & " " & d.Year
    End Function

    ''' <summary>
    ''' The image in FilePath as a Bitmap that does not hold the file open; Nothing when the file
    ''' does not exist.
    ''' </summary>
    Public Function LoadImageFile(ByVal FilePath As String) As Bitmap
        If Not File.Exists(FilePath) Then Return Nothing
        Using fs As New FileStream(FilePath, FileMode.Open, FileAccess.Read)
            Using img As Image = Image.FromStream(fs)
                Return New Bitmap(img)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Draws the image in FileName at x, y in a w x h box, releasing the file once drawn.
    ''' </summary>
    Public Sub DrawImageFile(ByVal g As Graphics, ByVal FileName As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Using img As New Bitmap(FileName)
            g.DrawImage(img, x, y, w, h)
        End Using
    End Sub

    ''' <summary>
    ''' True when the update reminder is due: automatic update is on (no NoAutoUpdate.txt) and
    ''' LastCheckDate.txt is missing or at least two weeks old.
    ''' </summary>
    Public Function NeedSoftwareUpdate() As Boolean
        If File.Exists(currAppPath & "\NoAutoUpdate.txt") Then Return False
        Return DateFileIsDue(currAppPath & "\LastCheckDate.txt")
    End Function

    Public Function NeedDataUpload() As Boolean
        If File.Exists(currAppPath & "\NoAutoUpload.txt") Then Return False
        Return DateFileIsDue(currAppPath & "\LastUploadDate.txt")
    End Function

    Private Function DateFileIsDue(ByVal FilePath As String) As Boolean
        If Not File.Exists(FilePath) Then Return True
        Dim sr As StreamReader = File.OpenText(FilePath)
        Dim line As String = sr.ReadLine
        sr.Close()
        If Not IsDate(line) Then Return True
        Return DateDiff(DateInterval.Day, CDate(line), Today) >= 14
    End Function

End Module
