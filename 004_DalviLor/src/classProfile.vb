' Keeps one skin-profile record in shared fields and moves it between those fields and the Profile
' table of a local SQL Server Compact database. Add inserts the current values under a new ID and
' creates the profile's data folder. UpdateProfileRecord writes the values back by ProfileID, and
' LoadProfile fills them from a stored row. Because every field is Shared, only one profile is
' held at a time, and constructing any instance resets it. CountingFiveTotalScore derives the
' final and total scores from analysis results and per-market weights from GetWeighting, while the
' product lookups read a separate system database and fall back to English.
Imports System.Data.SqlServerCe
Imports System.IO

Public Class classProfile

    'Profile Table 
    Public Shared ProfileID As Integer = 0
    ''' <summary>
    ''' Together with ProfileID, this also forms the folder path DataFilePath\CustomerID\ProfileID
    ''' that Add creates and that CheckImageFileExist and RemoveImage read from.
    ''' </summary>
    Public Shared CustomerID As Integer = 0
    ''' <summary>
    ''' Initialised once when the shared fields are first set up; the constructor stamps it again
    ''' with the current time.
    ''' </summary>
    Public Shared CreateDateTime As DateTime = Now
    Public Shared WearMakeUp As String = "" 'N/A, None, Sometimes, Daily
    Public Shared Breakout As String = "" 'None, No, Yes

    'Breakout When
    Public Shared CurrBreakout As String = "" 'CurrBreakout, RecentBreakout, Never
    Public Shared Acne As String = "" 'None, Mild, Moderate, Severe

    Public Shared DescBreakOut As String = ""
    'Score
    Public Shared scoreDiscoloration1 As Integer = 0
    Public Shared scoreDiscoloration2 As Integer = 0
    Public Shared scoreDiscoloration3 As Integer = 0
    Public Shared scoreWrinkles As Integer = 0
    Public Shared scoreTexture As Integer = 0

    Public Shared scorePores As Integer = 0
    ''' <summary>
    ''' The final scores are filled in by CountingFiveTotalScore, and scoreTotal is their weighted
    ''' sum.
    ''' </summary>
    Public Shared scoreFinalDiscoloration As Integer = 0
    Public Shared scoreFinalWrinkles As Integer = 0
    Public Shared scoreFinalTexture As Integer = 0
    Public Shared scoreFinalPores As Integer = 0
    Public Shared scoreTotal As Integer = 0

    'Recommend
    Public Shared RecommendedSystem As String = "" 'Discolaration
    Public Shared AdditionalSystem1 As String = "" 'Wrinkles
    Public Shared AdditionalSystem2 As String = "" 'Texture
    Public Shared AdditionalSystem3 As String = "" ' Pores
    Public Shared RecommendationScreen As String = ""
    Public Shared PlaceOrderItem As String = ""
    Public Shared ADPOrder As String = "" 'No, Yes
    ''' <summary>
    ''' Add sets RecordStatus and SyncStatus to the NewRecord and NotReady values of AllStatusClass
    ''' before inserting.
    ''' </summary>
    Public Shared RecordStatus As String = ""
    Public Shared LastUpdate As DateTime = Now
    Public Shared SyncStatus As String = ""
    ''' <summary>
    ''' SyncRetry is written on insert and read on load, but UpdateProfileRecord never changes it.
    ''' </summary>
    Public Shared SyncRetry As Integer = 0
    ''' <summary>
    ''' The five NotUsed columns are still bound on insert and update and read back as strings at
    ''' ordinals 30-34, so they must stay in step with the table.
    ''' </summary>
    Public Shared NotUsed1 As String = ""
    Public Shared NotUsed2 As String = ""
    Public Shared NotUsed3 As String = ""
    Public Shared NotUsed4 As String = ""
    Public Shared NotUsed5 As String = ""

    ''' <summary>
    ''' Because the fields are shared, creating any instance wipes the profile currently held for
    ''' every caller and restores the defaults.
    ''' </summary>
    Public Sub New()

        'Profile Table 
        Try
            ProfileID = 0
            CustomerID = 0
            CreateDateTime = Now
            WearMakeUp = "" 'N/A, None, Sometimes, Daily
            Breakout = "" 'None, No, Yes

            'Breakout When
            CurrBreakout = "" 'CurrBreakout, RecentBreakout, Never
            Acne = "" 'None, Mild, Moderate, Severe

            DescBreakOut = ""
            'Score
            scoreDiscoloration1 = 0
            scoreDiscoloration2 = 0
            scoreDiscoloration3 = 0
            scoreWrinkles = 0
            scoreTexture = 0

            scorePores = 0
            scoreFinalDiscoloration = 0
            scoreFinalWrinkles = 0
            scoreFinalTexture = 0
            scoreFinalPores = 0
            scoreTotal = 0

            'Recommend
            RecommendedSystem = "" 'Discolaration
            AdditionalSystem1 = "" 'Wrinkles
            AdditionalSystem2 = "" 'Texture
            AdditionalSystem3 = "" ' Pores
            RecommendationScreen = ""
            PlaceOrderItem = ""
            ADPOrder = "" 'No, Yes
            RecordStatus = ""
            LastUpdate = Now
            SyncStatus = ""
            SyncRetry = 0
            NotUsed1 = ""
            NotUsed2 = ""
            NotUsed3 = ""
            NotUsed4 = ""
            NotUsed5 = ""
        Catch ex As Exception
            ' The error is only logged, so construction still completes even if a reset step
            ' fails.
            WriteLog("Location: classProfile.vb --- New()", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Takes a fresh ProfileID from classDistributor and ties it to CustID, then inserts every
    ''' field as a new row. Unlike the other methods, it logs and then rethrows on failure. The
    ''' shared fields keep the new ID either way.
    ''' </summary>
    Public Shared Sub Add(ByVal CustID As Integer)
        Dim Directory As DirectoryInfo
        Try
            ProfileID = classDistributor.GetNewProfileID()
            CustomerID = CustID
            RecordStatus = AllStatusClass.RecordStatus.NewRecord
            SyncStatus = AllStatusClass.SyncStatus.NotReady

            Dim TblName As String = "Profile"

            ' The insert has no column list, so the 35 values must follow the table's column order
            ' exactly. This is the same order that LoadProfile reads by ordinal 0 to 34.
            Dim strSQL As String = "Insert Into " & TblName & " Values (" & _
                "@ProfileID, @CustomerID, @CreateDateTime, @WearMakeUp, @Breakout, @CurrBreakout, @Acne, @DescBreakOut, " & _
                "@scoreDiscoloration1, @scoreDiscoloration2, @scoreDiscoloration3, @scoreWrinkles, @scoreTexture, @scorePores, " & _
                "@scoreFinalDiscoloration, @scoreFinalWrinkles, @scoreFinalTexture, @scoreFinalPores, @scoreTotal, " & _
                "@RecommendedSystem, @AdditionalSystem1, @AdditionalSystem2, @AdditionalSystem3, @RecommendationScreen, " & _
                "@PlaceOrderItem, @ADPOrder, @RecordStatus, @LastUpdate, @SyncStatus, @SyncRetry, " & _
                "@NotUsed1, @NotUsed2, @NotUsed3, @NotUsed4, @NotUsed5)"

            ' Each method opens its own connection. The Finally below closes it even when
            ' ExecuteNonQuery throws.
            Dim conn As New SqlCeConnection("Data Source=" & General.db_location)
            conn.Open()
            Try
                Dim command As New SqlCeCommand(strSQL, conn)
                AddParameter(command, "@ProfileID", ProfileID)
                AddParameter(command, "@CustomerID", CustomerID)
                ' Both datetime fields go through CoreDB.DB_DateTimeFormat before binding, here
                ' and in UpdateProfileRecord.
                AddParameter(command, "@CreateDateTime", CoreDB.DB_DateTimeFormat(CreateDateTime))
                AddParameter(command, "@WearMakeUp", WearMakeUp)
                AddParameter(command, "@Breakout", Breakout)
                AddParameter(command, "@CurrBreakout", CurrBreakout)
                AddParameter(command, "@Acne", Acne)
                AddParameter(command, "@DescBreakOut", DescBreakOut)
                AddParameter(command, "@scoreDiscoloration1", scoreDiscoloration1)
                AddParameter(command, "@scoreDiscoloration2", scoreDiscoloration2)
                AddParameter(command, "@scoreDiscoloration3", scoreDiscoloration3)
                AddParameter(command, "@scoreWrinkles", scoreWrinkles)
                AddParameter(command, "@scoreTexture", scoreTexture)
                AddParameter(command, "@scorePores", scorePores)
                AddParameter(command, "@scoreFinalDiscoloration", scoreFinalDiscoloration)
                AddParameter(command, "@scoreFinalWrinkles", scoreFinalWrinkles)
                AddParameter(command, "@scoreFinalTexture", scoreFinalTexture)
                AddParameter(command, "@scoreFinalPores", scoreFinalPores)
                AddParameter(command, "@scoreTotal", scoreTotal)
                AddParameter(command, "@RecommendedSystem", RecommendedSystem)
                AddParameter(command, "@AdditionalSystem1", AdditionalSystem1)
                AddParameter(command, "@AdditionalSystem2", AdditionalSystem2)
                AddParameter(command, "@AdditionalSystem3", AdditionalSystem3)
                AddParameter(command, "@RecommendationScreen", RecommendationScreen)
                AddParameter(command, "@PlaceOrderItem", PlaceOrderItem)
                AddParameter(command, "@ADPOrder", ADPOrder)
                AddParameter(command, "@RecordStatus", RecordStatus)
                AddParameter(command, "@LastUpdate", CoreDB.DB_DateTimeFormat(LastUpdate))
                AddParameter(command, "@SyncStatus", SyncStatus)
                AddParameter(command, "@SyncRetry", SyncRetry)
                AddParameter(command, "@NotUsed1", NotUsed1)
                AddParameter(command, "@NotUsed2", NotUsed2)
                AddParameter(command, "@NotUsed3", NotUsed3)
                AddParameter(command, "@NotUsed4", NotUsed4)
                AddParameter(command, "@NotUsed5", NotUsed5)
                command.ExecuteNonQuery()
            Finally
                conn.Close()
                conn.Dispose()
            End Try

            ' The folder is created only after the insert succeeds. For example, customer 12 with
            ' profile 345 gives DataFilePath\12\345.
            Directory = New IO.DirectoryInfo(General.DataFilePath & "\" & CustomerID.ToString & "\" & ProfileID.ToString)

            If Directory.Exists = False Then
                Directory.Create()
            End If

        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- Add()", ex.Message)
            ' Rethrowing lets the caller see the failure after it has been logged.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the row matching the current ProfileID with the shared field values. ProfileID,
    ''' CustomerID, CreateDateTime and SyncRetry are left untouched. If no row matches, nothing
    ''' changes and no error is raised. Failures are logged and not rethrown.
    ''' </summary>
    Public Shared Sub UpdateProfileRecord()

        Try

            Dim TblName As String = "Profile"
            Dim ValuesToChange As String = ""

            ValuesToChange += "WearMakeUp = @WearMakeUp , "
            ValuesToChange += "Breakout = @Breakout , "
            ValuesToChange += "CurrBreakout = @CurrBreakout , "
            ValuesToChange += "Acne = @Acne , "
            ValuesToChange += "DescBreakOut = @DescBreakOut , "
            ValuesToChange += "scoreDiscoloration1 = @scoreDiscoloration1 , "
            ValuesToChange += "scoreDiscoloration2 = @scoreDiscoloration2 , "
            ValuesToChange += "scoreDiscoloration3 = @scoreDiscoloration3 , "
            ValuesToChange += "scoreWrinkles = @scoreWrinkles , "
            ValuesToChange += "scoreTexture = @scoreTexture , "
            ValuesToChange += "scorePores = @scorePores , "
            ValuesToChange += "scoreFinalDiscoloration = @scoreFinalDiscoloration , "
            ValuesToChange += "scoreFinalWrinkles = @scoreFinalWrinkles , "
            ValuesToChange += "scoreFinalTexture = @scoreFinalTexture , "
            ValuesToChange += "scoreFinalPores = @scoreFinalPores , "
            ValuesToChange += "scoreTotal = @scoreTotal , "
            ValuesToChange += "RecommendedSystem = @RecommendedSystem , "
            ValuesToChange += "AdditionalSystem1 = @AdditionalSystem1 , "
            ValuesToChange += "AdditionalSystem2 = @AdditionalSystem2 , "
            ValuesToChange += "AdditionalSystem3 = @AdditionalSystem3 , "
            ValuesToChange += "RecommendationScreen = @RecommendationScreen , "
            ValuesToChange += "PlaceOrderItem = @PlaceOrderItem , "
            ValuesToChange += "ADPOrder = @ADPOrder , "
            ValuesToChange += "RecordStatus = @RecordStatus , "
            ValuesToChange += "LastUpdate = @LastUpdate , "
            ValuesToChange += "SyncStatus = @SyncStatus , "
            ValuesToChange += "NotUsed1 = @NotUsed1 , "
            ValuesToChange += "NotUsed2 = @NotUsed2 , "
            ValuesToChange += "NotUsed3 = @NotUsed3 , "
            ValuesToChange += "NotUsed4 = @NotUsed4 , "
            ValuesToChange += "NotUsed5 = @NotUsed5"

            ' ProfileID is bound last, as a key only; the statement never assigns it.
            Dim Clause As String = "ProfileID = @ProfileID"

            Dim strSQL As String = "Update " & TblName & " Set " & ValuesToChange & " Where " & Clause

            Dim conn As New SqlCeConnection("Data Source=" & General.db_location)
            conn.Open()
            Try
                Dim command As New SqlCeCommand(strSQL, conn)
                AddParameter(command, "@WearMakeUp", WearMakeUp)
                AddParameter(command, "@Breakout", Breakout)
                AddParameter(command, "@CurrBreakout", CurrBreakout)
                AddParameter(command, "@Acne", Acne)
                AddParameter(command, "@DescBreakOut", DescBreakOut)
                AddParameter(command, "@scoreDiscoloration1", scoreDiscoloration1)
                AddParameter(command, "@scoreDiscoloration2", scoreDiscoloration2)
                AddParameter(command, "@scoreDiscoloration3", scoreDiscoloration3)
                AddParameter(command, "@scoreWrinkles", scoreWrinkles)
                AddParameter(command, "@scoreTexture", scoreTexture)
                AddParameter(command, "@scorePores", scorePores)
                AddParameter(command, "@scoreFinalDiscoloration", scoreFinalDiscoloration)
                AddParameter(command, "@scoreFinalWrinkles", scoreFinalWrinkles)
                AddParameter(command, "@scoreFinalTexture", scoreFinalTexture)
                AddParameter(command, "@scoreFinalPores", scoreFinalPores)
                AddParameter(command, "@scoreTotal", scoreTotal)
                AddParameter(command, "@RecommendedSystem", RecommendedSystem)
                AddParameter(command, "@AdditionalSystem1", AdditionalSystem1)
                AddParameter(command, "@AdditionalSystem2", AdditionalSystem2)
                AddParameter(command, "@AdditionalSystem3", AdditionalSystem3)
                AddParameter(command, "@RecommendationScreen", RecommendationScreen)
                AddParameter(command, "@PlaceOrderItem", PlaceOrderItem)
                AddParameter(command, "@ADPOrder", ADPOrder)
                AddParameter(command, "@RecordStatus", RecordStatus)
                AddParameter(command, "@LastUpdate", CoreDB.DB_DateTimeFormat(LastUpdate))
                AddParameter(command, "@SyncStatus", SyncStatus)
                AddParameter(command, "@NotUsed1", NotUsed1)
                AddParameter(command, "@NotUsed2", NotUsed2)
                AddParameter(command, "@NotUsed3", NotUsed3)
                AddParameter(command, "@NotUsed4", NotUsed4)
                AddParameter(command, "@NotUsed5", NotUsed5)
                AddParameter(command, "@ProfileID", ProfileID)
                command.ExecuteNonQuery()
            Finally
                conn.Close()
                conn.Dispose()
            End Try
        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- updateProfileRecord()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared fields from the row with Key_ProfileID, reading by column position, so the
    ''' table must keep the column order used by Add. If no row is found, every field keeps its
    ''' previous value.
    ''' </summary>
    Public Shared Sub LoadProfile(ByVal Key_ProfileID As Integer)
        Try
            Dim records As SqlCeDataReader
            Dim command As SqlCeCommand
            Dim strSQL As String = ""

            Dim conn2 As New SqlCeConnection("Data Source=" & General.db_location)
            conn2.Open()

            strSQL = "Select * From Profile " & _
                "Where ProfileID = @ProfileID"


            command = New SqlCeCommand(strSQL, conn2)
            command.Parameters.Add(New SqlCeParameter("@ProfileID", Key_ProfileID))
            records = command.ExecuteReader()

            ' A NULL in any column makes its typed getter throw. The catch then logs it, leaving
            ' the fields read so far overwritten and the rest unchanged.
            If records.Read() Then
                ProfileID = records.GetInt32(0)
                CustomerID = records.GetInt32(1)
                CreateDateTime = records.GetDateTime(2)
                WearMakeUp = records.GetString(3)
                Breakout = records.GetString(4)
                CurrBreakout = records.GetString(5)
                Acne = records.GetString(6)

                DescBreakOut = records.GetString(7)
                'Score
                scoreDiscoloration1 = records.GetInt32(8)
                scoreDiscoloration2 = records.GetInt32(9)
                scoreDiscoloration3 = records.GetInt32(10)
                scoreWrinkles = records.GetInt32(11)
                scoreTexture = records.GetInt32(12)

                scorePores = records.GetInt32(13)
                scoreFinalDiscoloration = records.GetInt32(14)
                scoreFinalWrinkles = records.GetInt32(15)
                scoreFinalTexture = records.GetInt32(16)
                scoreFinalPores = records.GetInt32(17)
                scoreTotal = records.GetInt32(18)

                'Recommend
                RecommendedSystem = records.GetString(19) 'Discolaration
                AdditionalSystem1 = records.GetString(20) 'Wrinkles
                AdditionalSystem2 = records.GetString(21) 'Texture
                AdditionalSystem3 = records.GetString(22) ' Pores
                RecommendationScreen = records.GetString(23)
                PlaceOrderItem = records.GetString(24)
                ADPOrder = records.GetString(25) 'No, Yes
                RecordStatus = records.GetString(26)
                LastUpdate = records.GetDateTime(27)
                SyncStatus = records.GetString(28)
                SyncRetry = records.GetInt32(29)
                NotUsed1 = records.GetString(30)
                NotUsed2 = records.GetString(31)
                NotUsed3 = records.GetString(32)
                NotUsed4 = records.GetString(33)
                NotUsed5 = records.GetString(34)
            End If

            conn2.Close()
            conn2.Dispose()
        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- LoadProfile()", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Looks for ImageFileName inside the current profile's folder, so CustomerID and ProfileID
    ''' must already be set. On an exception, the Boolean's default False is returned.
    ''' </summary>
    Public Shared Function CheckImageFileExist(ByVal ImageFileName As String) As Boolean
        Dim ImageFileExist As Boolean
        Try

            ImageFileExist = File.Exists(General.DataFilePath & "\" & _
                                      CustomerID.ToString & "\" & _
                                      ProfileID.ToString & "\" & _
                                      ImageFileName)

        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- CheckImageFileExist()", ex.Message)
        End Try
        Return ImageFileExist
    End Function

    ''' <summary>
    ''' Keeps the image, graph and result files for the capture with the lowest discoloration score
    ''' and deletes the other two sets. File.Delete ignores missing files, but a missing folder
    ''' throws; the catch logs it and skips the remaining deletes.
    ''' </summary>
    Public Shared Sub RemoveImage()
        Dim FilePath As String = ""
        Try
            FilePath = General.DataFilePath & "\" & _
                       CustomerID.ToString & "\" & _
                       ProfileID.ToString & "\"

            ' Only a strictly lower score replaces the current pick, so ties go to the lower
            ' number. For example, scores 500, 420 and 420 keep set 2 and delete sets 1 and 3.
            Dim LowestScore As Integer = scoreDiscoloration1
            Dim LowestDiscNo As Integer = 1

            If scoreDiscoloration2 < LowestScore Then
                LowestScore = scoreDiscoloration2
                LowestDiscNo = 2
            End If

            If scoreDiscoloration3 < LowestScore Then
                LowestScore = scoreDiscoloration3
                LowestDiscNo = 3
            End If

            ' Exactly one branch always applies, because LowestDiscNo can only be 1, 2 or 3 here.
            If LowestDiscNo = 1 Then
                File.Delete(FilePath & "Discoloration2.bmp")
                File.Delete(FilePath & "discGraph2.bmp")
                File.Delete(FilePath & "discResult2.txt")
                File.Delete(FilePath & "Discoloration3.bmp")
                File.Delete(FilePath & "discGraph3.bmp")
                File.Delete(FilePath & "discResult3.txt")

            ElseIf LowestDiscNo = 2 Then
                File.Delete(FilePath & "Discoloration1.bmp")
                File.Delete(FilePath & "discGraph1.bmp")
                File.Delete(FilePath & "discResult1.txt")
                File.Delete(FilePath & "Discoloration3.bmp")
                File.Delete(FilePath & "discGraph3.bmp")
                File.Delete(FilePath & "discResult3.txt")

            ElseIf LowestDiscNo = 3 Then
                File.Delete(FilePath & "Discoloration1.bmp")
                File.Delete(FilePath & "discGraph1.bmp")
                File.Delete(FilePath & "discResult1.txt")
                File.Delete(FilePath & "Discoloration2.bmp")
                File.Delete(FilePath & "discGraph2.bmp")
                File.Delete(FilePath & "discResult2.txt")
            End If
        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- RemoveImage()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the final discoloration score from three raw analysis values, copies the wrinkle,
    ''' texture and pore scores across, and then forms the weighted total. Any exception is logged
    ''' and leaves all final scores as they were, because none is assigned before the conversions
    ''' succeed.
    ''' </summary>
    Public Shared Sub CountingFiveTotalScore()
        Try
            Dim dbl_RawScore1 As Double = AnalysisProcess.discRaw_1
            Dim dbl_RawScore2 As Double = AnalysisProcess.discRaw_2
            Dim dbl_RawScore3 As Double = AnalysisProcess.discRaw_3

            ' The weights sum to 1.0, so the result stays a weighted average. For example, raw
            ' values 10, 20 and 30 give 2 + 8 + 12 = 22.
            Dim Wt1 As Double = 0.2
            Dim Wt2 As Double = 0.4
            Dim Wt3 As Double = 0.4

            Dim NewAverageRawScore As Double = (Wt1 * dbl_RawScore1) + (Wt2 * dbl_RawScore2) + (Wt3 * dbl_RawScore3)

            ' Standardises the average against the AnalysisProcess mean and standard deviation.
            Dim TDisc As Double = (NewAverageRawScore - AnalysisProcess.MEANDisc) / AnalysisProcess.STDEVDisc

            ' Rescales TDisc from the MINdt-MAXdt range into the MINds-MAXds range and inverts it,
            ' so a higher raw value gives a lower score. At TDisc = MINdt the result is MAXds +
            ' SHIFTds; at TDisc = MAXdt it is MINds + SHIFTds. CInt rounds to the nearest integer,
            ' and halves go to the even value.
            Dim DiscScore As Integer = CInt((1 - ((TDisc - AnalysisProcess.MINdt) / (AnalysisProcess.MAXdt - AnalysisProcess.MINdt))) * (AnalysisProcess.MAXds - AnalysisProcess.MINds) + AnalysisProcess.MINds + AnalysisProcess.SHIFTds)

            ' The score is clamped to 200-1000, the same span that GroupingScore divides into
            ' bands.
            If DiscScore > 1000 Then
                DiscScore = 1000
            End If

            If DiscScore < 200 Then
                DiscScore = 200
            End If

            ' Each score goes through a string and Int16 before use, so a value outside -32768 to
            ' 32767 throws OverflowException. That exception is caught, and no final score is
            ' updated.
            Dim intScoreWrinkles As Integer = System.Convert.ToInt16(Int32.Parse(CStr(scoreWrinkles)))
            Dim intScoreTexture As Integer = System.Convert.ToInt16(Int32.Parse(CStr(scoreTexture)))
            Dim intScorePores As Integer = System.Convert.ToInt16(Int32.Parse(CStr(scorePores)))

            'Update Score
            scoreFinalDiscoloration = DiscScore
            scoreFinalWrinkles = intScoreWrinkles
            scoreFinalTexture = intScoreTexture
            ' The total multiplies each final score by its weight for the market. For example,
            ' 800, 600, 500 and 700 with each weight 0.25 gives 650. A weight of -1 (no row found)
            ' or 0 (lookup error) from GetWeighting goes straight into this sum.
            scoreFinalPores = intScorePores

            'Total Score
            scoreTotal = CInt((scoreFinalDiscoloration * GetWeighting("Discoloration")) + (scoreFinalWrinkles * GetWeighting("LinesWrinkles")) + _
                         (scoreFinalTexture * GetWeighting("Texture")) + (scoreFinalPores * GetWeighting("Pores")))
        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- CountingFiveTotalScore()", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the product name for the key SystemID joined with classDistributor.LanguageID, and
    ''' retries with SystemID joined with "en" when nothing usable is found. If several rows match,
    ''' the last one read wins. Nothing is returned on error.
    ''' </summary>
    Public Shared Function GetSystemName(ByVal SystemID As String) As String
        Dim ReturnName As String = Nothing
        Dim strSQL As String = ""
        Dim strSQLEN As String = ""
        Dim command As SqlCeCommand
        Dim commandEN As SqlCeCommand
        Dim records As SqlCeDataReader
        Dim recordsEN As SqlCeDataReader

        Try

            Dim dbConnection As New SqlCeConnection("Data Source=" & General.System_db_location)
            dbConnection.Open()

            strSQL = "Select Name From Product where ProductKey = @ProductKey"
            command = New SqlCeCommand(strSQL, dbConnection)
            command.Parameters.Add(New SqlCeParameter("@ProductKey", SystemID & classDistributor.LanguageID))
            records = command.ExecuteReader()

            While records.Read()
                ReturnName = records.GetString(0)
            End While

            ' In VB string comparison, Nothing equals "", so both a missing row and an empty name
            ' trigger the English retry.
            If ReturnName = "" Then
                strSQLEN += "Select Name From Product where ProductKey = @ProductKey"
                commandEN = New SqlCeCommand(strSQLEN, dbConnection)
                commandEN.Parameters.Add(New SqlCeParameter("@ProductKey", SystemID & "en"))
                recordsEN = commandEN.ExecuteReader()

                While recordsEN.Read()
                    ReturnName = recordsEN.GetString(0)
                End While
            End If

            dbConnection.Close()
            dbConnection.Dispose()
            Return ReturnName

        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- GetSystemName()", ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Works the same way as GetSystemName but reads the Description column, with the same "en"
    ''' fallback and the same Nothing on error.
    ''' </summary>
    Public Shared Function GetSystemDesc(ByVal SystemID As String) As String
        Dim ReturnDesc As String = Nothing
        Dim strSQL As String = ""
        Dim strSQLEN As String = ""
        Dim command As SqlCeCommand
        Dim commandEN As SqlCeCommand
        Dim records As SqlCeDataReader
        Dim recordsEN As SqlCeDataReader

        Try

            Dim dbConnection As New SqlCeConnection("Data Source=" & General.System_db_location)
            dbConnection.Open()

            strSQL = "Select Description From Product where ProductKey = @ProductKey"
            command = New SqlCeCommand(strSQL, dbConnection)
            command.Parameters.Add(New SqlCeParameter("@ProductKey", SystemID & classDistributor.LanguageID))
            records = command.ExecuteReader()

            While records.Read()
                ReturnDesc = records.GetString(0)
            End While

            'EN is default
            If ReturnDesc = "" Then
                strSQLEN += "Select Description From Product where ProductKey = @ProductKey"
                commandEN = New SqlCeCommand(strSQLEN, dbConnection)
                commandEN.Parameters.Add(New SqlCeParameter("@ProductKey", SystemID & "en"))
                recordsEN = commandEN.ExecuteReader()

                While recordsEN.Read()
                    ReturnDesc = recordsEN.GetString(0)
                End While
            End If

            dbConnection.Close()
            dbConnection.Dispose()
            Return ReturnDesc

        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- GetSystemDesc()", ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the weight column named by ScoreType for the current MarketID. Because ScoreType is
    ''' joined into the SQL text as a column name, callers pass exact column names such as those in
    ''' CountingFiveTotalScore. The result is -1 when neither the market nor the fallback row has a
    ''' value, and 0 after a logged error.
    ''' </summary>
    Public Shared Function GetWeighting(ByVal ScoreType As String) As Double
        Try
            Dim ReturnValue As Double
            Dim strSQL As String = ""
            Dim command As SqlCeCommand
            Dim records As SqlCeDataReader

            ' -1 marks "not found", so a stored weight of exactly -1 would also trigger the
            ' fallback query.
            ReturnValue = -1

            Dim dbConnection As New SqlCeConnection("Data Source=" & General.System_db_location)
            dbConnection.Open()
            Try

            strSQL = "Select " & ScoreType & " From Weighting " & _
                     "Where CountryID = @CountryID"

            command = New SqlCeCommand(strSQL, dbConnection)
            command.Parameters.Add(New SqlCeParameter("@CountryID", classDistributor.MarketID))
            records = command.ExecuteReader()

            While records.Read()
                ' Weights are stored as text and parsed with Double.Parse under the current
                ' culture. A text that fails to parse throws, the connection is still closed, and
                ' 0 is returned.
                ReturnValue = Double.Parse(records.GetString(0))
            End While

            'CountryID 32 (GL)
            If ReturnValue = -1 Then
                ' When the market has no row, the CountryID '32' row is used instead, as the
                ' comment above notes.
                Dim strSQLEN As String = "Select " & ScoreType & " From Weighting " & _
                                        "Where CountryID = '32'"

                Dim commandEN As SqlCeCommand
                Dim recordsEN As SqlCeDataReader

                commandEN = New SqlCeCommand(strSQLEN, dbConnection)
                recordsEN = commandEN.ExecuteReader()

                While recordsEN.Read()
                    ReturnValue = Double.Parse(recordsEN.GetString(0))
                End While
            End If

            Finally
                dbConnection.Close()
                dbConnection.Dispose()
            End Try
            Return ReturnValue

        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- GetWeighting()", ex.Message)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Binds Nothing as an empty string, so string columns are written as "" instead of NULL. This
    ''' keeps LoadProfile's GetString calls from failing on rows this class wrote.
    ''' </summary>
    Private Shared Sub AddParameter(ByVal command As SqlCeCommand, ByVal Name As String, ByVal Value As Object)
        If Value Is Nothing Then
            Value = ""
        End If
        command.Parameters.Add(New SqlCeParameter(Name, Value))
    End Sub

    ''' <summary>
    ''' Maps a final score to a band: 200-400 gives "-", 401-600 gives "0", and 601-1000 gives "+".
    ''' For example, 600 gives "0" and 601 gives "+". Anything outside 200-1000 returns "".
    ''' </summary>
    Public Shared Function GroupingScore(ByVal Score As Integer) As String
        Try
            Dim returnScore As String = ""

            If (Score >= 200 And Score <= 400) Then
                returnScore = "-"
            ElseIf (Score >= 401 And Score <= 600) Then
                returnScore = "0"
            ElseIf (Score >= 601 And Score <= 1000) Then
                returnScore = "+"
            End If

            Return returnScore
        Catch ex As Exception
            WriteLog("Location: classProfile.vb --- GroupingScore()", ex.Message)
        End Try
        Return Nothing
    End Function

End Class
