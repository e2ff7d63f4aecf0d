' Handles first-run setup and shared helpers for a Windows CE application. SystemStartUp runs only
' while the FirstStart.txt marker exists. It asks IsUpdateNeed, which reads two version files and
' uses CompareVersion, and may run a record migration. It then swaps the staged database and
' version files into place according to that result, creates folders and relocates bundled files.
' WriteLog is the common error sink: nearly every other method catches its own exceptions, logs
' them through it and carries on, returning the type's default value.
Imports DalviLor.General
Imports DalviLor.CoreDB
Imports DalviLor.SyncDB
Imports OpenNETCF.IO

Public Class CoreLibrary
    Public Shared Sub SystemStartUp()
        Try
            ' Deleting the marker is the last step, so any exception thrown before then leaves it
            ' in place and the whole routine runs again on the next start.
            If System.IO.File.Exists(currAppPath & "\FirstStart.txt") Then
                WriteLog("PPC First Started", "This is not an error")

                '更新数据库
                Dim UpdateResult As String = IsUpdateNeed()
                ' The two nested tests together reduce to "result is OldSync". The migration runs
                ' while the existing database file is still in place, before the OldSync branch
                ' below deletes and overwrites it.
                If UpdateResult <> "NeedUpdate" Then
                    If UpdateResult = "OldSync" Then
                        If Not UpdateFrom0157To0200() Then
                            ' End stops the process at once, so none of the file swapping below
                            ' happens and the marker stays.
                            MsgBox("Uable to update from old version.")
                            End
                        End If
                    End If
                End If


                Dim NewDBPathAndName, OldDBPathAndName, NewVerPathAndName, OldVerPathAndName As String
                NewDBPathAndName = currAppPath & "\" & "new_caldero_db.sdf"
                OldDBPathAndName = db_location
                NewVerPathAndName = currAppPath & "\" & "ver.txt"
                OldVerPathAndName = currAppPath & "\" & "version.txt"

                ' NoUpdate keeps any existing database and version.txt, installing the staged
                ' copies only when none exist. The staged copies are discarded either way.
                If UpdateResult = "NoUpdate" Then
                    If System.IO.File.Exists(NewDBPathAndName) = True And System.IO.File.Exists(OldDBPathAndName) = False Then
                        System.IO.File.Copy(NewDBPathAndName, OldDBPathAndName)
                    End If

                    If System.IO.File.Exists(NewDBPathAndName) = True Then
                        System.IO.File.Delete(NewDBPathAndName)
                    End If

                    If System.IO.File.Exists(NewVerPathAndName) = True And System.IO.File.Exists(OldVerPathAndName) = False Then
                        System.IO.File.Copy(NewVerPathAndName, OldVerPathAndName)
                    End If

                    If System.IO.File.Exists(NewVerPathAndName) = True Then
                        System.IO.File.Delete(NewVerPathAndName)
                    End If

                ElseIf UpdateResult = "OldSync" Then
                    If System.IO.File.Exists(OldDBPathAndName) = True Then
                        System.IO.File.Delete(OldDBPathAndName)
                    End If
                    If System.IO.File.Exists(NewDBPathAndName) Then
                        System.IO.File.Copy(NewDBPathAndName, OldDBPathAndName, True)
                    End If

                    If System.IO.File.Exists(NewDBPathAndName) = True Then
                        System.IO.File.Delete(NewDBPathAndName)
                    End If

                    If System.IO.File.Exists(OldVerPathAndName) = True Then
                        System.IO.File.Delete(OldVerPathAndName)
                    End If
                    If System.IO.File.Exists(NewVerPathAndName) = True Then
                        System.IO.File.Copy(NewVerPathAndName, OldVerPathAndName, True)
                    End If

                    If System.IO.File.Exists(NewVerPathAndName) = True Then
                        System.IO.File.Delete(NewVerPathAndName)
                    End If
                ElseIf UpdateResult = "NeedUpdate" Then
                    If System.IO.File.Exists(NewDBPathAndName) = True And System.IO.File.Exists(OldDBPathAndName) = False Then
                        System.IO.File.Copy(NewDBPathAndName, OldDBPathAndName)
                    End If
                    If System.IO.File.Exists(NewDBPathAndName) = True Then
                        System.IO.File.Delete(NewDBPathAndName)
                    End If

                    If System.IO.File.Exists(OldVerPathAndName) = True Then
                        System.IO.File.Delete(OldVerPathAndName)
                    End If
                    If System.IO.File.Exists(NewVerPathAndName) Then
                        System.IO.File.Copy(NewVerPathAndName, OldVerPathAndName)
                    End If

                    If System.IO.File.Exists(NewVerPathAndName) = True Then
                        System.IO.File.Delete(NewVerPathAndName)
                    End If
                End If


                CreateFolder(DataFilePath)
                CreateFolder(SystemPicturePath)
                MovePictureFileIntoFolder()

                ' Each system file is handled in its own Try, so one failed move is logged without
                ' stopping the others. The target is deleted first because File.Move throws when
                ' the destination already exists.
                Try
                    If System.IO.File.Exists("\Windows\CaldeRo.htm") Then
                        System.IO.File.Delete("\Windows\CaldeRo.htm")
                    End If
                    System.IO.File.Move(currAppPath & "\" & "CaldeRo.htm", "\Windows\CaldeRo.htm")
                Catch ex As System.Exception
                    WriteLog("Location: CoreLibrary.vb --- SystemStartUp() --- CaldeRo.htm can not be copied", ex.Message)
                End Try

                Try
                    If System.IO.File.Exists("\Windows\PrCE_NetCF.dll") Then
                        System.IO.File.Delete("\Windows\PrCE_NetCF.dll")
                    End If
                    System.IO.File.Move(currAppPath & "\" & "PrCE_NetCF.dll", "\Windows\PrCE_NetCF.dll")
                Catch ex As System.Exception
                    WriteLog("Location: CoreLibrary.vb --- SystemStartUp() --- PrCe_NetCF.dll can not be copied", ex.Message)
                End Try

                Try
                    If System.IO.File.Exists("\Windows\RemSqlCe.dll") Then
                        System.IO.File.Delete("\Windows\RemSqlCe.dll")
                    End If
                    System.IO.File.Move(currAppPath & "\" & "RemSqlCe.dll", "\Windows\RemSqlCe.dll")
                Catch ex As System.Exception
                    WriteLog("Location: CoreLibrary.vb --- SystemStartUp() --- RemSqlCe.dll can not be copied", ex.Message)
                End Try

                System.IO.File.Delete(currAppPath & "\FirstStart.txt")
            End If
        Catch ex As System.Exception
            WriteLog("Location: CoreLibrary.vb --- SystemStartUp()", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Exceptions are swallowed so that logging never raises into the many callers that use it
    ''' inside their own Catch blocks.
    ''' </summary>
    Public Shared Sub WriteLog(ByVal CustomMessage As String, ByVal ExMessage As String)
        Try
            Dim CurrAppVersion As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString()

            ' CreateText is closed immediately, because leaving it open would make the AppendText
            ' call below fail on a locked file.
            If Not System.IO.File.Exists(currAppPath & "\log.txt") Then System.IO.File.CreateText(currAppPath & "\log.txt").Close()
            Dim writer As System.IO.StreamWriter
            writer = System.IO.File.AppendText(currAppPath & "\log.txt")
            writer.WriteLine("Error On:" & Now.ToString)
            writer.WriteLine("PPC Version: " & CurrAppVersion)
            writer.WriteLine(CustomMessage)
            writer.WriteLine("Ex Message: " & ExMessage)
            writer.WriteLine("")
            writer.Close()
        Catch ex As System.Exception
        End Try
    End Sub

    Public Shared Sub WriteDeviceInfoLog()

    End Sub

    ''' <summary>
    ''' Estimates how many more records fit on built-in storage. Example: 122 MiB free gives 122
    ''' minus 10 = 112, then 112 / 1.12 = 100. Below 10 MiB free, the result is negative.
    ''' </summary>
    Public Shared Function CheckProfileRemaining() As Integer
        Try
            Dim freeBytes As Double

            Dim diskFree As StorageCard.DiskFreeSpace
            diskFree = StorageCard.GetDiskFreeSpace("\Built-in Storage")
            freeBytes = diskFree.FreeBytesAvailable / 1048576 - 10
            Dim RecordRemaining As Double = freeBytes / 1.12

            ' Truncates toward zero by cutting the string at the first period, so 99.7 becomes 99
            ' and -3.5 becomes -3. On an exception the function returns 0.
            Dim result As String = RecordRemaining.ToString()
            If result.IndexOf(".") <> -1 Then
                result = result.Substring(0, result.IndexOf("."))
            End If
            Return CType(result, Integer)
        Catch ex As System.Exception
            WriteLog("Location: CoreLibrary.vb --- CheckProfileRemaining()", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Accepts only digits, "+", "-", "(", ")", "X", "x" and space. An empty string passes as True.
    ''' A Nothing argument throws, is logged, and the function returns False.
    ''' </summary>
    Public Shared Function CheckPhoneNumber(ByVal PhoneNumber As String) As Boolean
        Dim i As Integer
        Try
            For i = 0 To PhoneNumber.Length - 1
                If PhoneNumber.Chars(i) <> "1" And _
                PhoneNumber.Chars(i) <> "2" And _
                PhoneNumber.Chars(i) <> "3" And _
                PhoneNumber.Chars(i) <> "4" And _
                PhoneNumber.Chars(i) <> "5" And _
                PhoneNumber.Chars(i) <> "6" And _
                PhoneNumber.Chars(i) <> "7" And _
                PhoneNumber.Chars(i) <> "8" And _
                PhoneNumber.Chars(i) <> "9" And _
                PhoneNumber.Chars(i) <> "0" And _
                PhoneNumber.Chars(i) <> "+" And _
                PhoneNumber.Chars(i) <> "-" And _
                PhoneNumber.Chars(i) <> "(" And _
                PhoneNumber.Chars(i) <> ")" And _
                PhoneNumber.Chars(i) <> "X" And _
                PhoneNumber.Chars(i) <> "x" And _
                PhoneNumber.Chars(i) <> " " _
                Then
                    Return False
                End If
            Next
            Return True
        Catch ex As System.Exception
            WriteLog("Location: CoreLibrary.vb --- CheckPhoneNumber()", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' If setting Enabled on the given panel throws, the value is applied to a newly created
    ''' InputPanel instead. The caller's reference is not reassigned.
    ''' </summary>
    Public Shared Sub Safer_Inputpanel(ByRef Inputpanel As Microsoft.WindowsCE.Forms.InputPanel, ByRef Enable As Boolean)
        Try
            Inputpanel.Enabled = Enable
        Catch ex As System.Exception
            Dim Tmp As New Microsoft.WindowsCE.Forms.InputPanel
            Tmp.Enabled = Enable
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once today's date reaches the fixed cutoff and False before it. Today() cannot
    ''' realistically throw, so the Catch path returning False is effectively unreachable.
    ''' </summary>
    Public Shared Function IsExpired() As Boolean
        Try

            Dim ExpirationDate As DateTime = Today()

            If ExpirationDate >= New Date(2006, 3, 1) Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.Exception
            WriteLog("Location: CoreLibrary.vb --- IsExpired()", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' A missing version.txt counts as NoUpdate. Otherwise ver.txt (staged) and version.txt
    ''' (installed) are compared. ver.txt is opened without an existence check, so if it is missing
    ''' the exception reaches SystemStartUp's outer Catch. A "Version2" comparison matches no
    ''' branch, and the function returns Nothing.
    ''' </summary>
    Private Shared Function IsUpdateNeed() As String
        If System.IO.File.Exists(currAppPath & "\version.txt") Then
            Dim toReader, vfReader As System.IO.StreamReader
            Dim toVersion, vfVersion, CompareResult As String
            vfReader = System.IO.File.OpenText(currAppPath & "\ver.txt")
            toVersion = vfReader.ReadLine()
            vfReader.Close()

            toReader = System.IO.File.OpenText(currAppPath & "\version.txt")
            vfVersion = toReader.ReadLine()
            toReader.Close()

            CompareResult = CompareVersion(toVersion, vfVersion)
            If CompareResult = "TheSame" Then
                Return "NoUpdate"
            ElseIf CompareResult = "Version1" Then
                Return "NeedUpdate"
            ElseIf CompareResult = "OldSync" Then
                Return "OldSync"
            End If
        Else
            Return "NoUpdate"
        End If
    End Function

    Private Shared Function UpdateFrom0157To0200() As Boolean
        Try
            If Not TransferDBRecordFrom157To200() Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Versions must have the form "major.minor" with integer parts. Without a period, Substring(0,
    ''' -1) throws. The minor part is compared as a whole number, so "1.6" counts as lower than
    ''' "1.57".
    ''' </summary>
    Private Shared Function CompareVersion(ByVal Version1 As String, ByVal Version2 As String) As String
        Dim major1, major2, minor1, minor2 As Integer
        If Version1 = Version2 Then
            Return "TheSame"
        End If
        major1 = Integer.Parse(Version1.Substring(0, Version1.IndexOf(".")))
        minor1 = Integer.Parse(Version1.Substring(Version1.IndexOf(".") + 1))
        major2 = Integer.Parse(Version2.Substring(0, Version2.IndexOf(".")))
        minor2 = Integer.Parse(Version2.Substring(Version2.IndexOf(".") + 1))

        ' OldSync means the installed version is at or below 1.57 and the staged one is above it.
        ' Example: staged "2.0" and installed "1.57" give major1=2 and major2=1 with minor2=57, so
        ' the result is OldSync.
        If ((major2 = 1 And minor2 <= 57) Or (major2 < 1)) And ((major1 > 1) Or (major1 = 1 And minor1 > 57)) Then
            Return "OldSync"
        End If

        ' Example: "1.60" against "1.58" gives equal majors and 60 > 58, so the result is
        ' Version1. Equal strings were already returned as TheSame above.
        If (major1 = major2 And minor1 > minor2) Or major1 > major2 Then
            Return "Version1"
        Else
            Return "Version2"
        End If
    End Function

    Private Shared Sub CreateFolder(ByVal Path As String)
        Try
            Dim Folder As New System.IO.DirectoryInfo(Path)
            If Not Folder.Exists Then
                Folder.Create()
            End If
        Catch ex As System.Exception
            WriteLog("Location: CoreLibrary.vb --- CreateFolder()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves 28 numbered images (four series of seven) and 12 named ones into SystemPicturePath.
    ''' </summary>
    Private Shared Sub MovePictureFileIntoFolder()
        Dim i As Integer = 1

        For i = 1 To 7
            MovingPictureFileIntoFolder_HelperFunction("progress" & CType(i, String) & ".JPG")
        Next

        For i = 1 To 7
            MovingPictureFileIntoFolder_HelperFunction("location" & CType(i, String) & ".jpg")
        Next

        For i = 1 To 7
            MovingPictureFileIntoFolder_HelperFunction("captureSample" & CType(i, String) & "_l.jpg")
        Next

        For i = 1 To 7
            MovingPictureFileIntoFolder_HelperFunction("captureSample" & CType(i, String) & "_r.jpg")
        Next

        MovingPictureFileIntoFolder_HelperFunction("result_off.jpg")
        MovingPictureFileIntoFolder_HelperFunction("result_on.jpg")
        MovingPictureFileIntoFolder_HelperFunction("bar.bmp")
        MovingPictureFileIntoFolder_HelperFunction("happy.bmp")
        MovingPictureFileIntoFolder_HelperFunction("logo.bmp")
        MovingPictureFileIntoFolder_HelperFunction("sad.bmp")
        MovingPictureFileIntoFolder_HelperFunction("leftface.jpg")
        MovingPictureFileIntoFolder_HelperFunction("rightface.jpg")
        MovingPictureFileIntoFolder_HelperFunction("UnCheckedStar.jpg")
        MovingPictureFileIntoFolder_HelperFunction("CheckedStar.jpg")
        MovingPictureFileIntoFolder_HelperFunction("Bg1.gif")
        MovingPictureFileIntoFolder_HelperFunction("BgLogo.bmp")
    End Sub

    ''' <summary>
    ''' The move happens only when the source is still in the application folder, so repeat runs do
    ''' nothing. An existing target is deleted first so the fresh copy replaces it.
    ''' </summary>
    Private Shared Sub MovingPictureFileIntoFolder_HelperFunction(ByVal FileName As String)
        Try
            Dim FormerPath As String = currAppPath & "\" & FileName
            Dim TargetPath As String = SystemPicturePath & "\" & FileName

            If System.IO.File.Exists(FormerPath) Then
                If System.IO.File.Exists(TargetPath) Then
                    System.IO.File.Delete(TargetPath)
                End If
                System.IO.File.Move(FormerPath, TargetPath)
            End If
        Catch ex As System.Exception
            WriteLog("Location: CoreLibrary.vb --- MovingPictureFileIntoFolder_HelperFunction()", ex.Message)
        End Try
    End Sub
End Class
