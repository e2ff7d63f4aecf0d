' Handles the main window's tab strip, the saved profile view mode, device selection, the Sync,
' Print, Upload and Search controls, and per-row formatting for the two profile grids. The string
' field SelectedTab is shared state: the click handlers set it, and the hover and leave handlers
' read it to decide each tab label's image and font colour. currUUID is set when a device is
' picked, and both grid row handlers then use it to filter Profile_ds.Profile. Both row handlers
' also use DateTimePicker1 and DateTimePicker2 as a date window to mark a customer as having a new
' profile. GridEX2's handler is guarded by the StopLoadRow flag.
#Region " Imports "

Imports System.Runtime.InteropServices
Imports Jscape.Ssh
Imports OpenNETCF.Desktop.Communication
Imports Janus.Windows.GridEX
Imports System.Web.Mail
Imports System.ComponentModel
Imports System.IO
Imports BravaNix.frmLogin
Imports Microsoft.Win32

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Form Variables "

#End Region

#Region " My Profiles "

    ''' <summary>
    ''' Reads only the first line of Setting.txt. If that line is exactly "Detail", it switches the
    ''' My Profiles area to the detail layout by swapping the two view button images, raising
    ''' GridEX2 over GridEX1 and recording MyProfilesView. It also hides the merge and edit pictures
    ''' and the seven profile selectors, and shows CheckBox1. A missing file or any other first line
    ''' leaves the controls as they are. Returns no value.
    ''' </summary>
    Private Function LoadMyProfileSetting()
        If System.IO.File.Exists(currAppPath & "\Setting.txt") = True Then

            Dim SettingFile As StreamReader
            SettingFile = File.OpenText(currAppPath & "\Setting.txt")
            Dim GridView As String
            GridView = SettingFile.ReadLine
            ' The reader is closed before the value is used, so the settings file is not held open
            ' while the images load.
            SettingFile.Close()

            If GridView = "Detail" Then
                Me.picListViewButton.Image = System.Drawing.Image.FromFile(currAppPath & "\ListViewInactive.jpg")
                Me.picDetailViewButton.Image = System.Drawing.Image.FromFile(currAppPath & "\DetailViewActive.jpg")

                Me.GridEX1.SendToBack()
                Me.GridEX2.BringToFront()
                MyProfilesView = "Detail"

                Me.picMerge.Visible = False
                Me.picEdit.Visible = False
                Me.CheckBox1.Visible = True
                Me.ProfileSelector0.Visible = False
                Me.ProfileSelector1.Visible = False
                Me.ProfileSelector2.Visible = False
                Me.ProfileSelector3.Visible = False
                Me.ProfileSelector4.Visible = False
                Me.ProfileSelector5.Visible = False
                Me.ProfileSelector6.Visible = False
            End If

        End If
    End Function

#End Region

#Region " Menu Tab Initialization "

    ''' <summary>
    ''' Each tab click handler sets all four labels, not just its own, so exactly one label shows
    ''' the active image and colour whatever state hover left them in. The panel brought to front is
    ''' the one shown; the other three are sent back.
    ''' </summary>
    Private Sub lblHomeTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHomeTab.Click
        Me.lblHomeTab.Image = ActiveTabImage
        Me.lblMyProfilesTab.Image = InactiveTabImage
        Me.lblHelpTab.Image = InactiveTabImage
        Me.lblAdvancedTab.Image = InactiveTabImage

        Me.lblHomeTab.ForeColor = ActiveTabFontColor
        Me.lblMyProfilesTab.ForeColor = InactiveTabFontColor
        Me.lblHelpTab.ForeColor = InactiveTabFontColor
        Me.lblAdvancedTab.ForeColor = InactiveTabFontColor

        ' This literal must match the strings tested in the MouseEnter handlers and
        ' MouseLeaveOnTab, or the hover and restore logic will not recognise the selected tab.
        SelectedTab = "Home"

        Me.plHomeMain.BringToFront()
        Me.plMyProfilesMain.SendToBack()
        Me.plHelpMain.SendToBack()
        Me.plAdvancedMain.SendToBack()
    End Sub

    Private Sub lblMyProfilesTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMyProfilesTab.Click
        Me.lblHomeTab.Image = InactiveTabImage
        Me.lblMyProfilesTab.Image = ActiveTabImage
        Me.lblHelpTab.Image = InactiveTabImage
        Me.lblAdvancedTab.Image = InactiveTabImage

        Me.lblHomeTab.ForeColor = InactiveTabFontColor
        Me.lblMyProfilesTab.ForeColor = ActiveTabFontColor
        Me.lblHelpTab.ForeColor = InactiveTabFontColor
        Me.lblAdvancedTab.ForeColor = InactiveTabFontColor

        SelectedTab = "MyProfiles"

        Me.plHomeMain.SendToBack()
        Me.plMyProfilesMain.BringToFront()
        Me.plHelpMain.SendToBack()
        Me.plAdvancedMain.SendToBack()
    End Sub

    Private Sub lblHelpTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelpTab.Click
        Me.lblHomeTab.Image = InactiveTabImage
        Me.lblMyProfilesTab.Image = InactiveTabImage
        Me.lblHelpTab.Image = ActiveTabImage
        Me.lblAdvancedTab.Image = InactiveTabImage

        Me.lblHomeTab.ForeColor = InactiveTabFontColor
        Me.lblMyProfilesTab.ForeColor = InactiveTabFontColor
        Me.lblHelpTab.ForeColor = ActiveTabFontColor
        Me.lblAdvancedTab.ForeColor = InactiveTabFontColor

        SelectedTab = "Help"

        Me.plHomeMain.SendToBack()
        Me.plMyProfilesMain.SendToBack()
        Me.plHelpMain.BringToFront()
        Me.plAdvancedMain.SendToBack()
    End Sub

    Private Sub lblAdvancedTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAdvancedTab.Click
        Me.lblHomeTab.Image = InactiveTabImage
        Me.lblMyProfilesTab.Image = InactiveTabImage
        Me.lblHelpTab.Image = InactiveTabImage
        Me.lblAdvancedTab.Image = ActiveTabImage

        Me.lblHomeTab.ForeColor = InactiveTabFontColor
        Me.lblMyProfilesTab.ForeColor = InactiveTabFontColor
        Me.lblHelpTab.ForeColor = InactiveTabFontColor
        Me.lblAdvancedTab.ForeColor = ActiveTabFontColor

        SelectedTab = "Advanced"

        Me.plHomeMain.SendToBack()
        Me.plMyProfilesMain.SendToBack()
        Me.plHelpMain.SendToBack()
        Me.plAdvancedMain.BringToFront()
    End Sub

    Private Sub lblHomeTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHomeTab.MouseEnter
        ' The hover look is skipped for the selected tab, so its active appearance survives the
        ' mouse passing over it.
        If SelectedTab <> "Home" Then
            Me.lblHomeTab.Image = MouseEnterTabImage

            Me.lblHomeTab.ForeColor = MouseEnterTabFontColor
        End If
    End Sub

    Private Sub lblMyProfilesTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMyProfilesTab.MouseEnter
        If SelectedTab <> "MyProfiles" Then
            Me.lblMyProfilesTab.Image = MouseEnterTabImage

            Me.lblMyProfilesTab.ForeColor = MouseEnterTabFontColor
        End If
    End Sub

    Private Sub lblHelpTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelpTab.MouseEnter
        If SelectedTab <> "Help" Then
            Me.lblHelpTab.Image = MouseEnterTabImage

            Me.lblHelpTab.ForeColor = MouseEnterTabFontColor
        End If
    End Sub

    Private Sub lblAdvancedTab_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAdvancedTab.MouseEnter
        If SelectedTab <> "Advanced" Then
            Me.lblAdvancedTab.Image = MouseEnterTabImage

            Me.lblAdvancedTab.ForeColor = MouseEnterTabFontColor
        End If
    End Sub

    Private Sub lblHomeTab_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHomeTab.MouseLeave
        ' All four leave handlers share one routine, which repaints every label from SelectedTab
        ' rather than undoing only the label that was hovered.
        MouseLeaveOnTab()
    End Sub

    Private Sub lblMyProfilesTab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMyProfilesTab.MouseLeave
        MouseLeaveOnTab()
    End Sub

    Private Sub lblHelpTab_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelpTab.MouseLeave
        MouseLeaveOnTab()
    End Sub

    Private Sub lblAdvancedTab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAdvancedTab.MouseLeave
        MouseLeaveOnTab()
    End Sub

    ''' <summary>
    ''' Restores all four labels to the look implied by SelectedTab, so whichever label was hovered
    ''' goes back to active or inactive. If SelectedTab holds none of the four literals, for example
    ''' before any tab has been clicked, nothing is repainted and a hover look stays on the label.
    ''' Returns no value.
    ''' </summary>
    Private Function MouseLeaveOnTab()
        If SelectedTab = "Home" Then
            Me.lblHomeTab.Image = ActiveTabImage
            Me.lblMyProfilesTab.Image = InactiveTabImage
            Me.lblHelpTab.Image = InactiveTabImage
            Me.lblAdvancedTab.Image = InactiveTabImage

            Me.lblHomeTab.ForeColor = ActiveTabFontColor
            Me.lblMyProfilesTab.ForeColor = InactiveTabFontColor
            Me.lblHelpTab.ForeColor = InactiveTabFontColor
            Me.lblAdvancedTab.ForeColor = InactiveTabFontColor
        ElseIf SelectedTab = "MyProfiles" Then
            Me.lblHomeTab.Image = InactiveTabImage
            Me.lblMyProfilesTab.Image = ActiveTabImage
            Me.lblHelpTab.Image = InactiveTabImage
            Me.lblAdvancedTab.Image = InactiveTabImage

            Me.lblHomeTab.ForeColor = InactiveTabFontColor
            Me.lblMyProfilesTab.ForeColor = ActiveTabFontColor
            Me.lblHelpTab.ForeColor = InactiveTabFontColor
            Me.lblAdvancedTab.ForeColor = InactiveTabFontColor
        ElseIf SelectedTab = "Help" Then
            Me.lblHomeTab.Image = InactiveTabImage
            Me.lblMyProfilesTab.Image = InactiveTabImage
            Me.lblHelpTab.Image = ActiveTabImage
            Me.lblAdvancedTab.Image = InactiveTabImage

            Me.lblHomeTab.ForeColor = InactiveTabFontColor
            Me.lblMyProfilesTab.ForeColor = InactiveTabFontColor
            Me.lblHelpTab.ForeColor = ActiveTabFontColor
            Me.lblAdvancedTab.ForeColor = InactiveTabFontColor
        ElseIf SelectedTab = "Advanced" Then
            Me.lblHomeTab.Image = InactiveTabImage
            Me.lblMyProfilesTab.Image = InactiveTabImage
            Me.lblHelpTab.Image = InactiveTabImage
            Me.lblAdvancedTab.Image = ActiveTabImage

            Me.lblHomeTab.ForeColor = InactiveTabFontColor
            Me.lblMyProfilesTab.ForeColor = InactiveTabFontColor
            Me.lblHelpTab.ForeColor = InactiveTabFontColor
            Me.lblAdvancedTab.ForeColor = ActiveTabFontColor
        End If
    End Function

#End Region

#Region " Device Combo Box "

    ''' <summary>
    ''' cboUUID is kept index-parallel to cboDevice: choosing device index 2 selects UUID item 2.
    ''' currUUID is updated before LoadHomeLabel and LoadMyProfilesTab are called, so those calls
    ''' see the new device.
    ''' </summary>
    Private Sub cboDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDevice.SelectedIndexChanged
        Me.cboUUID.SelectedIndex = Me.cboDevice.SelectedIndex
        currUUID = CStr(Me.cboUUID.SelectedItem)

        LoadHomeLabel()
        LoadMyProfilesTab()
    End Sub

#End Region

#Region " Sync "
    Private Sub picSyncButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSyncButton.Click
        ' The click only enables SynTimer; no sync work is done in the handler itself.
        Me.SynTimer.Enabled = True
    End Sub
#End Region

#Region " Print "

    ''' <summary>
    ''' fPrint acts as a single-instance guard. While it is set, further clicks do nothing. The main
    ''' form is disabled while the print form is open, so some other code must re-enable the form
    ''' and clear fPrint.
    ''' </summary>
    Private Sub picPrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPrintButton.Click
        If fPrint Is Nothing Then
            fPrint = New frmPrint
            fPrint.Show()
            Me.Enabled = False
        End If
    End Sub

#End Region

#Region " Upload "

    Private Sub picUploadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picUploadButton.Click
        DataUpload()
    End Sub

#End Region

#Region " GridEx1 LoadRow "
    ''' <summary>
    ''' For each GridEX1 row, scans every Profile row for the current device and the row's
    ''' CustomerID (cell 1), skipping Delete and Inactive records. From those it counts the
    ''' profiles, keeps the latest CreateDateTime and flags whether any profile falls in the picker
    ''' window. Example: with pickers at 1 Mar 09:00 and 5 Mar 09:00, a profile at 5 Mar 15:00
    ''' passes, because the upper bound becomes 6 Mar 09:00.
    ''' </summary>
    Private Sub gridEX1_LoadRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX1.LoadingRow
        Try
            Dim CreateDateTime As DateTime
            Dim NumberProfile As Integer
            Dim ExistNewProfile As Boolean
            NumberProfile = 0
            ExistNewProfile = False

            For i As Integer = 0 To Me.Profile_ds.Profile.Rows.Count - 1
                Dim dr1 As DataRow
                dr1 = Me.Profile_ds.Profile.Rows(i)
                If dr1("UUID") = currUUID And dr1("CustomerID") = e.Row.Cells(1).Value And dr1("RecordStatus") <> "Delete" And dr1("RecordStatus") <> "Inactive" Then
                    NumberProfile = NumberProfile + 1
                    ' An unassigned DateTime equals Nothing, meaning the minimum date. The first
                    ' match is therefore always taken, and later matches replace it only when
                    ' newer, leaving the maximum.
                    If CreateDateTime = Nothing Then
                        CreateDateTime = dr1("CreateDateTime")
                    Else
                        If CreateDateTime < dr1("CreateDateTime") Then
                            CreateDateTime = dr1("CreateDateTime")
                        End If
                    End If

                    If dr1("CreateDateTime") >= Me.DateTimePicker1.Value And dr1("CreateDateTime") <= Me.DateTimePicker2.Value.AddDays(1) Then
                        ExistNewProfile = True
                    End If
                End If
            Next

            If ExistNewProfile = True Then
                e.Row.Cells(12).Value = "Y"
                e.Row.Cells(12).Text = "Y"
            Else
                e.Row.Cells(12).Value = "N"
                e.Row.Cells(12).Text = "N"
            End If

            ' Cell 4 gets the latest creation date and cell 5 the count of matching profiles.
            e.Row.Cells(4).Value = CreateDateTime
            e.Row.Cells(4).Text = FormattingDate(CreateDateTime)
            e.Row.Cells(5).Value = NumberProfile

            ' When no profile matched, CreateDateTime is still the minimum date. Its formatted
            ' text is compared with "1 January 1" so the date cell shows blank instead.
            If FormattingDate(CreateDateTime) = "1 January 1" Then
                e.Row.Cells(4).Text = ""
            End If

            ' Maps the rating text "1" to "5" in cell 8 to a numeric value and a star image in
            ' cell 6. Any other value leaves cell 6 untouched.
            If e.Row.Cells(8).Value = "1" Then
                e.Row.Cells(6).Value = 1
                e.Row.Cells(6).Image = LoadImageFile(currAppPath & "\Star1.gif")
            ElseIf e.Row.Cells(8).Value = "2" Then
                e.Row.Cells(6).Value = 2
                e.Row.Cells(6).Image = LoadImageFile(currAppPath & "\Star2.gif")
            ElseIf e.Row.Cells(8).Value = "3" Then
                e.Row.Cells(6).Value = 3
                e.Row.Cells(6).Image = LoadImageFile(currAppPath & "\Star3.gif")
            ElseIf e.Row.Cells(8).Value = "4" Then
                e.Row.Cells(6).Value = 4
                e.Row.Cells(6).Image = LoadImageFile(currAppPath & "\Star4.gif")
            ElseIf e.Row.Cells(8).Value = "5" Then
                e.Row.Cells(6).Value = 5
                e.Row.Cells(6).Image = LoadImageFile(currAppPath & "\Star5.gif")
            End If
        Catch ex As Exception
            ' Any exception is logged and swallowed, so that row keeps whichever cells were
            ' already set.
            Log("Exception in LoadGrid1Row", ex.Message)
        End Try
    End Sub
#End Region

#Region " GridEx2 LoadRow "
    ''' <summary>
    ''' Formats each GridEX2 row from the current device's profiles for that customer. StopLoadRow
    ''' is set on entry, so any LoadingRow raised while it is true is skipped rather than run
    ''' re-entrantly.
    ''' </summary>
    Private Sub gridEX2_LoadRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX2.LoadingRow
        If StopLoadRow = False Then
            StopLoadRow = True

            Try
                Dim CustID As Integer
                Dim dv As DataView
                Dim j As Integer
                Dim CreateDateTime As DateTime
                Dim ExistNewProfile As Boolean

                ' A non-numeric customer cell makes CInt throw; the Catch below logs it and the
                ' row is left unformatted.
                CustID = CInt(e.Row.Cells(1).Value)

                dv = New DataView(Me.Profile_ds.Profile)
                ' The filter text is built by concatenation. With currUUID "ABC" and CustID 42 it
                ' reads "UUID = 'ABC' And CustomerID = '42' And RecordStatus <> 'Delete' And
                ' RecordStatus <> 'Inactive'". Sorting newest first makes dv(0) the latest
                ' profile.
                dv.RowFilter = "UUID = '" & currUUID & "' And CustomerID = '" & CustID & "' And RecordStatus <> 'Delete' And RecordStatus <> 'Inactive'"
                dv.Sort = "CreateDateTime DESC"

                ' With matches, cell 6 gets the newest date and cell 10 the count, for example "3
                ' Profiles". With none, they get the minimum date with blank text and "0
                ' Profiles".
                If dv.Count <> 0 Then
                    e.Row.Cells(6).Value = dv(0)("CreateDateTime")
                    e.Row.Cells(6).Text = FormattingDate(dv(0)("CreateDateTime"))

                    e.Row.Cells(10).Value = dv.Count
                    e.Row.Cells(10).Text = CStr(dv.Count) & " Profiles"
                Else
                    e.Row.Cells(6).Value = New DateTime()
                    e.Row.Cells(6).Text = ""
                    e.Row.Cells(10).Value = 0
                    e.Row.Cells(10).Text = "0 Profiles"
                End If

                ExistNewProfile = False
                ' Uses the same window as GridEX1, from DateTimePicker1 up to one day after
                ' DateTimePicker2. The loop stops at the first profile inside it.
                For j = 0 To dv.Count - 1
                    CreateDateTime = (dv(j)("CreateDateTime"))
                    If CreateDateTime >= DateTimePicker1.Value And CreateDateTime <= DateTimePicker2.Value.AddDays(1) Then
                        ExistNewProfile = True
                        Exit For
                    End If
                Next

                If ExistNewProfile = True Then
                    e.Row.Cells(21).Value = "Y"
                    e.Row.Cells(21).Text = "Y"
                Else
                    e.Row.Cells(21).Value = "N"
                    e.Row.Cells(21).Text = "N"
                End If

                ' Here the numeric rating sits in cell 12 and its star image goes to cell 11;
                ' values outside 1 to 5 leave cell 11 unchanged.
                If e.Row.Cells(12).Value = 1 Then
                    e.Row.Cells(11).Image = LoadImageFile(currAppPath & "\Star1.gif")
                    e.Row.Cells(11).Value = 1
                ElseIf e.Row.Cells(12).Value = 2 Then
                    e.Row.Cells(11).Image = LoadImageFile(currAppPath & "\Star2.gif")
                    e.Row.Cells(11).Value = 2
                ElseIf e.Row.Cells(12).Value = 3 Then
                    e.Row.Cells(11).Image = LoadImageFile(currAppPath & "\Star3.gif")
                    e.Row.Cells(11).Value = 3
                ElseIf e.Row.Cells(12).Value = 4 Then
                    e.Row.Cells(11).Image = LoadImageFile(currAppPath & "\Star4.gif")
                    e.Row.Cells(11).Value = 4
                ElseIf e.Row.Cells(12).Value = 5 Then
                    e.Row.Cells(11).Image = LoadImageFile(currAppPath & "\Star5.gif")
                    e.Row.Cells(11).Value = 5
                End If

                ' Only when LoadGridImage is true, the customer photo is read from
                ' CustomerFile\<cell 0 text>\<cell 1 text>\Photo.bmp. It is scaled into a new 120
                ' by 90 bitmap for the cell, and the full-size image is disposed once the copy
                ' exists.
                If LoadGridImage = True Then
                    Dim ImagePath As String
                    Dim objImage, ResizedImage As Bitmap
                    Dim customSize As Size

                    ImagePath = currAppPath & "\CustomerFile\" & e.Row.Cells(0).Text & "\" & e.Row.Cells(1).Text & "\Photo.bmp"

                    objImage = LoadImageFile(ImagePath)


                    customSize = New System.Drawing.Size(120, 90)
                    ResizedImage = New Bitmap(objImage, customSize)
                    objImage.Dispose()
                    e.Row.Cells(5).Image = ResizedImage
                End If

                ' Score and reorder text come from dv(0), the newest profile. Cell 7 reads
                ' "Automatic Reorder" only when that profile's ADPOrder is "Y".
                If dv.Count <> 0 Then
                    e.Row.Cells(8).Value = dv(0)("scoreTotal")
                    e.Row.Cells(8).Text = ""

                    e.Row.Cells(9).Value = ""
                    e.Row.Cells(9).Text = ""

                    If dv(0)("ADPOrder") = "Y" Then
                        e.Row.Cells(7).Text = "Automatic Reorder"
                        e.Row.Cells(7).Value = "Automatic Reorder"
                    Else
                        e.Row.Cells(7).Text = ""
                        e.Row.Cells(7).Value = ""
                    End If

                    ' An "@" in cell 22 is shown as blank text.
                    If e.Row.Cells(22).Text = "@" Then
                        e.Row.Cells(22).Text = ""
                    End If
                Else
                    e.Row.Cells(8).Value = 0
                    e.Row.Cells(8).Text = ""
                    e.Row.Cells(9).Value = ""
                    e.Row.Cells(9).Text = ""
                    e.Row.Cells(7).Text = ""
                    e.Row.Cells(7).Value = ""
                End If

            Catch ex As Exception
                Log("Exception in LoadGrid2Row", ex.Message)

            End Try

            ' Reset after the Try block, so the flag is cleared even when an exception was caught,
            ' and later rows are processed again.
            StopLoadRow = False
        End If

    End Sub
#End Region

#Region " Search "
    ''' <summary>
    ''' The button and the Enter key in the search box both run the same SearchRecord routine.
    ''' </summary>
    Private Sub picSearchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSearchButton.Click
        SearchRecord()
    End Sub

    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        ' Character code 13 is the carriage return sent by the Enter key.
        If Asc(e.KeyChar) = 13 Then
            SearchRecord()
        End If
    End Sub
#End Region

End Class
