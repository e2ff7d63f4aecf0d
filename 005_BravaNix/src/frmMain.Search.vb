' Search, sort and date-range refresh for the profile grids on the main form. GridEX1 backs the
' list view and GridEX2 the detail view, and the same fields sit at different column indices in
' each, so every filter and sort is built twice. SearchRecord and SortProfileByDate both leave the
' report view for the last list or detail view, then filter both grids by owner (currUUID),
' status, count and flag columns, optionally narrowed by the search text. The sort combo and grid
' clicks share SortKeyString, which TranslatedSortKeyName turns into the field name placed in the
' title built from template 0021. Date picker close-ups, Enter presses and chkDisable all route
' through SortProfileByDate, which does nothing while StartUp is True.
Imports Janus.Windows.GridEX
Imports C1.Win.C1Chart
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the search box text as a filter on both grids and rebuilds the title; it needs
    ''' non-empty text, unlike SortProfileByDate, which also filters when the box is empty.
    ''' </summary>
    Private Sub SearchRecord()
        Dim SearchString As String
        SearchString = txtSearch.Text

        ' Empty text returns before any view, layout or filter change, so the grids keep whatever
        ' filter they had.
        If SearchString = "" Then
            Exit Sub
        End If

        ' A search from the report view first returns to a grid: LastViewStatus "List" brings
        ' GridEX1 forward, any other value brings GridEX2 forward, and MyProfilesView is set to
        ' match so later calls skip this block.
        If MyProfilesView = "Report" Then
            If LastViewStatus = "List" Then
                ' Image.FromFile reads the button images from currAppPath on every switch; a
                ' missing file raises FileNotFoundException and stops the search before any filter
                ' is applied.
                picListViewButton.Image = Image.FromFile(currAppPath & "\ListViewActive.jpg")
                picDetailViewButton.Image = Image.FromFile(currAppPath & "\DetailViewInactive.jpg")
                GridEX1.BringToFront()
                GridEX2.SendToBack()
                MyProfilesView = "List"
                CheckBox1.Visible = False
                ' Counts the checked rows of the grid just brought forward; the count is used only
                ' to decide picMerge visibility.
                Dim CountChecked As Integer = 0
                Dim I As Integer
                For I = 0 To GridEX1.RowCount - 1
                    If GridEX1.GetRow(I).IsChecked = True Then
                        CountChecked = CountChecked + 1
                    End If
                Next
                If CountChecked > 1 Then
                    picMerge.Visible = False
                Else
                    picMerge.Visible = False
                End If
            Else
                picListViewButton.Image = Image.FromFile(currAppPath & "\ListViewInactive.jpg")
                picDetailViewButton.Image = Image.FromFile(currAppPath & "\DetailViewActive.jpg")
                GridEX1.SendToBack()
                GridEX2.BringToFront()
                MyProfilesView = "Detail"
                ' CheckBox1 is shown only while the detail grid is in front, and hidden in the
                ' list branch above.
                CheckBox1.Visible = True
                Dim CountChecked As Integer = 0
                Dim I As Integer
                For I = 0 To GridEX2.RowCount - 1
                    If GridEX2.GetRow(I).IsChecked = True Then
                        CountChecked = CountChecked + 1
                    End If
                Next
                If CountChecked > 1 Then
                    picMerge.Visible = False
                Else
                    picMerge.Visible = False
                End If
            End If
        End If

        ' Report-only controls are hidden and both grids are moved to Top 100 with Height 353;
        ' this runs on every search with text, whether or not the view was switched above.
        plCustomerReport.Hide()
        picEdit.Visible = False
        ProfileSelector0.Visible = False
        ProfileSelector1.Visible = False
        ProfileSelector2.Visible = False
        ProfileSelector3.Visible = False
        ProfileSelector4.Visible = False
        ProfileSelector5.Visible = False
        ProfileSelector6.Visible = False

        picExitProfile.Visible = False
        picListViewButton.Visible = True
        picDetailViewButton.Visible = True

        GridEX1.Top = 100
        GridEX2.Top = 100
        GridEX1.Height = 353
        GridEX2.Height = 353

        ' Index 0 of cboReports is the plain list, the case SortProfileByDate treats as no chart;
        ' assigning a different index raises the combo's SelectedIndexChanged event.
        cboReports.SelectedIndex = 0
        plReports.SendToBack()
        plReports.Hide()

        ' The text is matched with Contains against columns 2 and 3, combined with rows whose
        ' column 0 equals currUUID, whose status column 18 is neither "Delete" nor "Inactive",
        ' whose column 10 is above zero and whose column 21 is "Y".
        Dim F As New GridEXFilterCondition(GridEX2.RootTable.Columns(2), ConditionOperator.Contains, SearchString)
        F.AddCondition(LogicalOperator.Or, New GridEXFilterCondition(GridEX2.RootTable.Columns(3), ConditionOperator.Contains, SearchString))
        F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(0), ConditionOperator.Equal, currUUID))
        F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(18), ConditionOperator.NotEqual, "Delete"))
        F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(18), ConditionOperator.NotEqual, "Inactive"))
        F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(10), ConditionOperator.GreaterThan, 0))
        F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(21), ConditionOperator.Equal, "Y"))
        GridEX2.RootTable.ApplyFilter(F)

        ' GridEX1 gets the same rules at its own indices: 2 and 3 for the text, 0 for the owner, 9
        ' for status, 5 for the count and 12 for the flag. A change to one condition must be
        ' repeated here, above, and in both branches of SortProfileByDate.
        Dim F2 As New GridEXFilterCondition(GridEX1.RootTable.Columns(2), ConditionOperator.Contains, SearchString)
        F2.AddCondition(LogicalOperator.Or, New GridEXFilterCondition(GridEX1.RootTable.Columns(3), ConditionOperator.Contains, SearchString))
        F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(0), ConditionOperator.Equal, currUUID))
        F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(9), ConditionOperator.NotEqual, "Delete"))
        F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(9), ConditionOperator.NotEqual, "Inactive"))
        F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(5), ConditionOperator.GreaterThan, 0))
        F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(12), ConditionOperator.Equal, "Y"))
        GridEX1.RootTable.ApplyFilter(F2)

        ' Only GridEX1's row count decides the no-result message (text code 0067), even when the
        ' detail grid is in front; a search with results shows no message.
        If GridEX1.RowCount = 0 Then
            MessageBox.Show(GetLanguage("0067"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If

        ' The title is rebuilt from the "0021" template each time because Replace finds nothing
        ' once the placeholders are filled. Here, as in the sort handlers, the translated name
        ' from codes 0024 to 0028 goes in.
        lblMyProfilesMainTitle.Text = GetLanguage("0021")
        ' With SortKeyString "Phone", (FieldName) receives the text for code 0025, and the two
        ' date placeholders receive DateTimePicker1 and DateTimePicker2 formatted by
        ' FormattingDate.
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(FieldName)", TranslatedSortKeyName())
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(start)", FormattingDate(DateTimePicker1.Value))
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(end)", FormattingDate(DateTimePicker2.Value))

    End Sub

    Private Sub GridEX1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.Click
        ' Reads the first sort key after a click, so the root table needs at least one sort key.
        ' Position is the column's place in the grid, not its index in Columns; positions 0 to 4
        ' map to the five combo entries, and any other position leaves cboSort and SortKeyString
        ' unchanged.
        If GridEX1.RootTable.SortKeys(0).Column.Position = 0 Then
            ' Assigning a new SelectedIndex raises cboSort_SelectedIndexChanged, which re-sorts
            ' both grids by that entry's columns and rebuilds the title; assigning the current
            ' index raises nothing, which is why the title is also rebuilt below.
            cboSort.SelectedIndex = 0
            SortKeyString = "Name"
        ElseIf GridEX1.RootTable.SortKeys(0).Column.Position = 1 Then
            cboSort.SelectedIndex = 1
            SortKeyString = "Phone"
        ElseIf GridEX1.RootTable.SortKeys(0).Column.Position = 2 Then
            cboSort.SelectedIndex = 2
            SortKeyString = "Profile Date"
        ElseIf GridEX1.RootTable.SortKeys(0).Column.Position = 3 Then
            cboSort.SelectedIndex = 3
            SortKeyString = "# Profiles"
        ElseIf GridEX1.RootTable.SortKeys(0).Column.Position = 4 Then
            cboSort.SelectedIndex = 4
            SortKeyString = "Rating"
        End If

        ' The template is reloaded before the three Replace calls so the placeholders are present
        ' again.
        lblMyProfilesMainTitle.Text = GetLanguage("0021")

        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(FieldName)", TranslatedSortKeyName())
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(start)", FormattingDate(DateTimePicker1.Value))
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(end)", FormattingDate(DateTimePicker2.Value))

        ' Only GridEX1 rows are counted here, whichever grid is in front.
        Dim CountChecked As Integer = 0
        Dim I As Integer
        For I = 0 To GridEX1.RowCount - 1
            If GridEX1.GetRow(I).IsChecked = True Then
                CountChecked = CountChecked + 1
            End If
        Next

        If CountChecked > 1 Then
            picMerge.Visible = False
        Else
            picMerge.Visible = False
        End If
    End Sub

    Private Sub cboSort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSort.SelectedIndexChanged
        If cboSort.SelectedIndex = 0 Then
            ' Each branch gives both grids a single ascending key; clearing first makes the
            ' combo's choice replace the sort rather than add a secondary key. Index 0 sorts
            ' column 2 in both grids.
            Dim SortKeys4Customer1 As New GridEXSortKey(GridEX1.RootTable.Columns(2), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX1.RootTable.SortKeys.Clear()
            GridEX1.RootTable.SortKeys.Add(SortKeys4Customer1)

            Dim SortKeys4Customer2 As New GridEXSortKey(GridEX2.RootTable.Columns(2), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX2.RootTable.SortKeys.Clear()
            GridEX2.RootTable.SortKeys.Add(SortKeys4Customer2)

            SortKeyString = "Name"
        ElseIf cboSort.SelectedIndex = 1 Then
            Dim SortKeys4Customer1 As New GridEXSortKey(GridEX1.RootTable.Columns(3), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX1.RootTable.SortKeys.Clear()
            GridEX1.RootTable.SortKeys.Add(SortKeys4Customer1)

            Dim SortKeys4Customer2 As New GridEXSortKey(GridEX2.RootTable.Columns(3), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX2.RootTable.SortKeys.Clear()
            GridEX2.RootTable.SortKeys.Add(SortKeys4Customer2)

            SortKeyString = "Phone"
        ElseIf cboSort.SelectedIndex = 2 Then
            ' Index 2 uses different columns per grid: column 4 in GridEX1 and column 6 in
            ' GridEX2. Indexes 3 and 4 likewise use 5 and 6 in GridEX1 against 10 and 11 in
            ' GridEX2.
            Dim SortKeys4Customer1 As New GridEXSortKey(GridEX1.RootTable.Columns(4), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX1.RootTable.SortKeys.Clear()
            GridEX1.RootTable.SortKeys.Add(SortKeys4Customer1)

            Dim SortKeys4Customer2 As New GridEXSortKey(GridEX2.RootTable.Columns(6), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX2.RootTable.SortKeys.Clear()
            GridEX2.RootTable.SortKeys.Add(SortKeys4Customer2)

            SortKeyString = "Profile Date"
        ElseIf cboSort.SelectedIndex = 3 Then
            Dim SortKeys4Customer1 As New GridEXSortKey(GridEX1.RootTable.Columns(5), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX1.RootTable.SortKeys.Clear()
            GridEX1.RootTable.SortKeys.Add(SortKeys4Customer1)

            Dim SortKeys4Customer2 As New GridEXSortKey(GridEX2.RootTable.Columns(10), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX2.RootTable.SortKeys.Clear()
            GridEX2.RootTable.SortKeys.Add(SortKeys4Customer2)

            SortKeyString = "# Profiles"
        ElseIf cboSort.SelectedIndex = 4 Then
            Dim SortKeys4Customer1 As New GridEXSortKey(GridEX1.RootTable.Columns(6), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX1.RootTable.SortKeys.Clear()
            GridEX1.RootTable.SortKeys.Add(SortKeys4Customer1)

            Dim SortKeys4Customer2 As New GridEXSortKey(GridEX2.RootTable.Columns(11), Janus.Windows.GridEX.SortOrder.Ascending)
            GridEX2.RootTable.SortKeys.Clear()
            GridEX2.RootTable.SortKeys.Add(SortKeys4Customer2)

            SortKeyString = "Rating"
        End If

        ' An index outside 0 to 4, such as -1 with no selection, matches no branch; the sorts and
        ' SortKeyString stay as they were and only the title is rebuilt.
        lblMyProfilesMainTitle.Text = GetLanguage("0021")

        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(FieldName)", TranslatedSortKeyName())
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(start)", FormattingDate(DateTimePicker1.Value))
        lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(end)", FormattingDate(DateTimePicker2.Value))

    End Sub

    Private Sub chkDisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDisable.CheckedChanged
        ' Toggling chkDisable reruns the whole refresh; SortProfileByDate never reads the box,
        ' only enables it when leaving the report view.
        SortProfileByDate()
    End Sub

    ''' <summary>
    ''' Handles CloseUp rather than ValueChanged, so the refresh runs once when the calendar
    ''' drop-down closes instead of on each value change.
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.CloseUp
        SortProfileByDate()
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.CloseUp
        SortProfileByDate()
    End Sub

    Private Sub DateTimePicker1_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker1.KeyPress
        ' Character code 13 is Enter, which lets a date typed into the control's text commit;
        ' other keys pass through without a refresh.
        If Asc(e.KeyChar) = 13 Then
            SortProfileByDate()
        End If
    End Sub

    Private Sub DateTimePicker2_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            SortProfileByDate()
        End If
    End Sub

    ''' <summary>
    ''' Shared refresh behind the date pickers and chkDisable: it reloads both grids, reapplies the
    ''' owner and status filters with or without the search text, then reloads the selected chart or
    ''' shows the no-result message.
    ''' </summary>
    Private Sub SortProfileByDate()
        ' While StartUp is True every trigger is ignored, so nothing is reloaded or filtered.
        If StartUp = True Then
        Else
            Dim SearchString As String
            ' Captured before the view switch; an empty value selects the filter branch without
            ' text conditions.
            SearchString = txtSearch.Text
            ' Same return from the report view as in SearchRecord, with chkDisable also re-enabled
            ' on this path.
            If MyProfilesView = "Report" Then
                If LastViewStatus = "List" Then
                    picListViewButton.Image = Image.FromFile(currAppPath & "\ListViewActive.jpg")
                    picDetailViewButton.Image = Image.FromFile(currAppPath & "\DetailViewInactive.jpg")
                    GridEX1.BringToFront()
                    GridEX2.SendToBack()
                    MyProfilesView = "List"
                    CheckBox1.Visible = False
                    Dim CountChecked As Integer = 0
                    Dim I As Integer
                    For I = 0 To GridEX1.RowCount - 1
                        If GridEX1.GetRow(I).IsChecked = True Then
                            CountChecked = CountChecked + 1
                        End If
                    Next
                    If CountChecked > 1 Then
                        picMerge.Visible = False
                    Else
                        picMerge.Visible = False
                    End If
                Else
                    picListViewButton.Image = Image.FromFile(currAppPath & "\ListViewInactive.jpg")
                    picDetailViewButton.Image = Image.FromFile(currAppPath & "\DetailViewActive.jpg")
                    GridEX1.SendToBack()
                    GridEX2.BringToFront()
                    MyProfilesView = "Detail"
                    CheckBox1.Visible = True
                    Dim CountChecked As Integer = 0
                    Dim I As Integer
                    For I = 0 To GridEX2.RowCount - 1
                        If GridEX2.GetRow(I).IsChecked = True Then
                            CountChecked = CountChecked + 1
                        End If
                    Next
                    If CountChecked > 1 Then
                        picMerge.Visible = False
                    Else
                        picMerge.Visible = False
                    End If
                End If
                plCustomerReport.Hide()
                picEdit.Visible = False
                ProfileSelector0.Visible = False
                ProfileSelector1.Visible = False
                ProfileSelector2.Visible = False
                ProfileSelector3.Visible = False
                ProfileSelector4.Visible = False
                ProfileSelector5.Visible = False
                ProfileSelector6.Visible = False

                picExitProfile.Visible = False
                picListViewButton.Visible = True
                picDetailViewButton.Visible = True

                GridEX1.Top = 100
                GridEX2.Top = 100
                GridEX1.Height = 353
                GridEX2.Height = 353

                cboReports.SelectedIndex = 0
                plReports.SendToBack()
                plReports.Hide()

                ' chkDisable is enabled only when leaving the report view; the other paths leave
                ' its state alone.
                chkDisable.Enabled = True
            End If
            ' Refetch reloads each grid's rows from its data source, and the filters below are
            ' then applied to those reloaded rows.
            GridEX1.Refetch()
            GridEX2.Refetch()
            If SearchString <> "" Then
                ' With search text this branch matches SearchRecord condition for condition, at
                ' the same column indices for each grid.
                Dim F As New GridEXFilterCondition(GridEX2.RootTable.Columns(2), ConditionOperator.Contains, SearchString)
                F.AddCondition(LogicalOperator.Or, New GridEXFilterCondition(GridEX2.RootTable.Columns(3), ConditionOperator.Contains, SearchString))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(0), ConditionOperator.Equal, currUUID))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(18), ConditionOperator.NotEqual, "Delete"))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(18), ConditionOperator.NotEqual, "Inactive"))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(10), ConditionOperator.GreaterThan, 0))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(21), ConditionOperator.Equal, "Y"))
                GridEX2.RootTable.ApplyFilter(F)

                Dim F2 As New GridEXFilterCondition(GridEX1.RootTable.Columns(2), ConditionOperator.Contains, SearchString)
                F2.AddCondition(LogicalOperator.Or, New GridEXFilterCondition(GridEX1.RootTable.Columns(3), ConditionOperator.Contains, SearchString))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(0), ConditionOperator.Equal, currUUID))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(9), ConditionOperator.NotEqual, "Delete"))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(9), ConditionOperator.NotEqual, "Inactive"))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(5), ConditionOperator.GreaterThan, 0))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(12), ConditionOperator.Equal, "Y"))
                GridEX1.RootTable.ApplyFilter(F2)
            Else
                ' Without search text, the filter starts at the owner condition on column 0, since
                ' no text condition precedes it. Here F2 belongs to GridEX2 and F to GridEX1, the
                ' reverse of the branch above.
                Dim F2 As New GridEXFilterCondition(GridEX2.RootTable.Columns(0), ConditionOperator.Equal, currUUID)
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(18), ConditionOperator.NotEqual, "Delete"))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(18), ConditionOperator.NotEqual, "Inactive"))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(10), ConditionOperator.GreaterThan, 0))
                F2.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX2.RootTable.Columns(21), ConditionOperator.Equal, "Y"))
                GridEX2.RootTable.ApplyFilter(F2)

                Dim F As New GridEXFilterCondition(GridEX1.RootTable.Columns(0), ConditionOperator.Equal, currUUID)
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(9), ConditionOperator.NotEqual, "Delete"))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(9), ConditionOperator.NotEqual, "Inactive"))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(5), ConditionOperator.GreaterThan, 0))
                F.AddCondition(LogicalOperator.And, New GridEXFilterCondition(GridEX1.RootTable.Columns(12), ConditionOperator.Equal, "Y"))
                GridEX1.RootTable.ApplyFilter(F)

            End If

            ' Index 0 is the plain list and shows the no-result message only when the MyProfiles
            ' tab is selected. Indexes 1 to 5 reload the matching chart.
            If cboReports.SelectedIndex = 0 Then
                ' When the call came from the report view, cboReports was just reset to 0, so the
                ' chart branches below run only when the view was already a list or detail grid.
                If GridEX1.RowCount = 0 And SelectedTab = "MyProfiles" Then
                    MessageBox.Show(GetLanguage("0067"), "LanveFen CaldeRo", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                End If
            ElseIf cboReports.SelectedIndex = 1 Then
                ' Each index reloads one chart: 1 the total profile chart, 2 to 4 LoadChart2 to
                ' LoadChart4, and 5 LoadChart6. Any other index reloads nothing.
                LoadTotalProfileChart()
            ElseIf cboReports.SelectedIndex = 2 Then
                LoadChart2()
            ElseIf cboReports.SelectedIndex = 3 Then
                LoadChart3()
            ElseIf cboReports.SelectedIndex = 4 Then
                LoadChart4()
            ElseIf cboReports.SelectedIndex = 5 Then
                LoadChart6()
            End If

            ' The translated name of SortKeyString goes into the title here, as in
            ' SearchRecord.
            lblMyProfilesMainTitle.Text = GetLanguage("0021")
            ' Uses the SortKeyString last set by cboSort or a grid click, so the field name in the
            ' title follows the current sort.
            lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(FieldName)", TranslatedSortKeyName())
            lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(start)", FormattingDate(DateTimePicker1.Value))
            lblMyProfilesMainTitle.Text = lblMyProfilesMainTitle.Text.Replace("(end)", FormattingDate(DateTimePicker2.Value))
        End If
    End Sub

    ''' <summary>
    ''' The sort field's name in the interface language, from codes 0024 to 0028. LangCode stays
    ''' empty when SortKeyString matches none of the five names.
    ''' </summary>
    Private Function TranslatedSortKeyName() As String
        Dim LangCode As String = ""
        ' Five separate Ifs rather than ElseIf; because the names differ, at most one assigns, for
        ' example "Rating" giving "0028".
        If SortKeyString = "Name" Then LangCode = "0024"
        If SortKeyString = "Phone" Then LangCode = "0025"
        If SortKeyString = "Profile Date" Then LangCode = "0026"
        If SortKeyString = "# Profiles" Then LangCode = "0027"
        If SortKeyString = "Rating" Then LangCode = "0028"
        Return GetLanguage(LangCode)
    End Function

    Private Sub cmdShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowAll.Click
        ' Show All hands the reload to LoadMyProfilesTab; this handler itself clears neither
        ' txtSearch nor the grid filters.
        LoadMyProfilesTab()
    End Sub

End Class
