' Signals another process through marker files in the executable's folder. It clears old markers,
' then writes a marker saying whether a window titled AppName is open. It then polls until a stop
' marker appears, or until a kill marker appears and the window is found. In the kill case it
' closes the window, writes the killed marker, waits for the stop marker and clears all markers.
' Any exception ends the run with a message box.
Imports System.IO
Module Module1
  Public currAppPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
  ''' <summary>
  ''' Index 5 is never filled; ClearAllTxt touches indexes 0 to 4 only.
  ''' </summary>
  Public FileName(5) As String
  Public AppName As String = "LanveFen CaldeRo"
  Sub Main()
    FileName(0) = "PPCCaldeRoIsRunning.txt"
    FileName(1) = "PPCCaldeRoIsNotRunning.txt"
    FileName(2) = "StopSyncExe.txt"
    FileName(3) = "KillCaldeRoPPC.txt"
    FileName(4) = "PPCKilled.txt"
    Try
      Call ClearAllTxt()
      If WindowCloser.ProgramRunning(AppName) Then
        Call WriteTxt(FileName(0))
      Else
        Call WriteTxt(FileName(1))
      End If

      Do
        ' The stop marker wins: if both markers exist, the window is left open.
        If File.Exists(currAppPath & "\" + FileName(2)) Then
          Call ClearAllTxt()
          Exit Do
        ElseIf File.Exists(currAppPath & "\" + FileName(3)) Then
          ' With no window found, the kill marker stays and polling goes on.
          If WindowCloser.CloseProgram(AppName) Then
            While WindowCloser.ProgramRunning(AppName)
              WindowCloser.CloseProgram(AppName)
            End While
            Call WriteTxt(FileName(4))
            Do
              If File.Exists(currAppPath & "\" + FileName(2)) Then
                Exit Do
              End If
            Loop
            Call ClearAllTxt()
            Exit Do
          End If
        End If
      Loop
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub

  Private Sub ClearAllTxt()
    Try
      Dim i As Integer
      For i = 0 To 4
        File.Delete(currAppPath & "\" + FileName(i))
      Next
    Catch ex As Exception
      ' After any failed delete, it waits about five seconds, then retries each file on its own so
      ' one failure doesn't skip the rest.
      Dim StartTime As Integer = Environment.TickCount
      While (Environment.TickCount - StartTime) < 5000
      End While
      Dim j As Integer
      For j = 0 To 4
        Try
          File.Delete(currAppPath & "\" + FileName(j))
        Catch ex1 As Exception
          MsgBox(FileName(j) & " can not be deleted.")
        End Try
      Next

    End Try

  End Sub

  Private Sub WriteTxt(ByVal FileName As String)
    Dim FS As StreamWriter
    Try
      ' AppendText creates the file if needed; only the file's existence carries the signal.
      FS = File.AppendText(currAppPath & "\" + FileName)
      FS.Close()
    Catch ex As Exception
      MsgBox("WriteText Error on File " & FileName & " ex : " & ex.Message)
    End Try
  End Sub

End Module
