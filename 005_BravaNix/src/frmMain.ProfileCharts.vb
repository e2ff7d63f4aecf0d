' Builds the profile report charts on the main form and ties them to the customer and profile
' grids. A report choice in cboReports dispatches to a loader. Each loader first calls
' CheckStartAndEndDate to copy the date pickers into the shared ChartStartDate and ChartEndDate
' fields and pull the start into a twelve-month window, then fills its chart from
' Profile_ds.Profile and Customer_ds.Customer. Loaders and click handlers share one convention:
' they write Y or N into each customer row's NotUsed1 field, filter GridEX2 on column 20 and
' GridEX1 on column 11 for Y, and refetch, so the grids show whichever customers the last count
' flagged. Only rows matching currUUID whose RecordStatus is neither Delete nor Inactive are
' counted.
Imports BravaNix.General
Imports Janus.Windows.GridEX
Imports C1.Win.C1Chart

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Report"
#Region "Extend"
    ''' <summary>
    ''' Acts only while the profile view is List or Detail and the report list isn't being loaded,
    ''' so filling cboReports doesn't start chart loads. Index 0 returns to the profile tab and 1 to
    ''' 5 load a chart. Any other index loads nothing but still runs the checked-row count below.
    ''' </summary>
    Private Sub cboReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReports.SelectedIndexChanged
        If ((MyProfilesView = "List" Or MyProfilesView = "Detail") And LoadingReportList = False) Then
            If cboReports.SelectedIndex = 0 Then
                LoadMyProfilesTab()
            ElseIf cboReports.SelectedIndex = 1 Then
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
            ' Counts checked rows in the grid for the current view: GridEX1 for List, GridEX2
            ' otherwise. Both outcomes of the count leave picMerge hidden.
            Dim CountCheck As Integer
            If MyProfilesView = "List" Then
                CountCheck = 0
                Dim i As Integer
                For i = 0 To GridEX1.RowCount - 1
                    If GridEX1.GetRow(i).IsChecked Then
                        CountCheck = CountCheck + 1
                    End If
                Next
                If CountCheck > 1 Then
                    picMerge.Visible = False
                Else
                    picMerge.Visible = False
                End If
            Else
                CountCheck = 0
                Dim i As Integer
                For i = 0 To GridEX2.RowCount - 1
                    If GridEX2.GetRow(i).IsChecked Then
                        CountCheck = CountCheck + 1
                    End If
                Next
                If CountCheck > 1 Then
                    picMerge.Visible = False
                Else
                    picMerge.Visible = False
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies the pickers into ChartStartDate and ChartEndDate and may move the start. Callers use
    ''' it only for these side effects on the shared fields, so it must run before any chart count
    ''' reads them.
    ''' </summary>
    Private Function CheckStartAndEndDate()

        ChartStartDate = DateTimePicker1.Value
        ChartEndDate = DateTimePicker2.Value

        Dim FirstMonth As Integer
        Dim FirstYear As Integer

        ' Month minus 11 is zero or less for months 1 to 11, so the wrap below runs except in December.
        ' FirstMonth ends up one month after the end month, and FirstYear one year earlier (the same
        ' year for December). Example: end month 3 gives 3 - 11 = -8, wrapped to month 4 of the
        ' previous year.
        FirstMonth = ChartEndDate.Month - 11
        FirstYear = ChartEndDate.Year
        If FirstMonth <= 0 Then
            FirstMonth = FirstMonth + 12
            FirstYear = FirstYear - 1
        End If

        Dim flg As Boolean
        flg = False

        ' The start is replaced when its year is before FirstYear or after the end year, or when
        ' it is in FirstYear with an earlier month. Example: end month 3 gives a window start of
        ' month 4 in the previous year. A start in month 2 of that year is reset to day 1 of month
        ' 4, while a start in month 5 of that year is kept. Only year and month are compared here,
        ' never the day.
        If ChartStartDate.Year < FirstYear Or ChartStartDate.Year > ChartEndDate.Year Then
            flg = True
        ElseIf ChartStartDate.Year = FirstYear And ChartStartDate.Month < FirstMonth Then
            flg = True
        End If

        If flg = True Then
            ' The reset start has no time part, so it begins at midnight of the window's first
            ' day.
            ChartStartDate = New Date(FirstYear, FirstMonth, 1)
        End If


    End Function

    ''' <summary>
    ''' Maps a month number to its localized name through GetLanguage. A single +12 wrap lets
    ''' callers pass the end month minus an offset of up to 11, so values from -11 to 12 resolve;
    ''' for example, -8 becomes 4. Any other value matches no branch, and the function returns
    ''' Nothing.
    ''' </summary>
    Private Function GetMonthStr(ByVal MonthIndex As Integer) As String
        Dim mIndex As Integer
        mIndex = MonthIndex
        If mIndex <= 0 Then
            mIndex = mIndex + 12
        End If
        If mIndex = 1 Then
            GetMonthStr = GetLanguage("0168")
        ElseIf mIndex = 2 Then
            GetMonthStr = GetLanguage("0169")
        ElseIf mIndex = 3 Then
            GetMonthStr = GetLanguage("0170")
        ElseIf mIndex = 4 Then
            GetMonthStr = GetLanguage("0171")
        ElseIf mIndex = 5 Then
            GetMonthStr = GetLanguage("0172")
        ElseIf mIndex = 6 Then
            GetMonthStr = GetLanguage("0173")
        ElseIf mIndex = 7 Then
            GetMonthStr = GetLanguage("0174")
        ElseIf mIndex = 8 Then
            GetMonthStr = GetLanguage("0175")
        ElseIf mIndex = 9 Then
            GetMonthStr = GetLanguage("0176")
        ElseIf mIndex = 10 Then
            GetMonthStr = GetLanguage("0177")
        ElseIf mIndex = 11 Then
            GetMonthStr = GetLanguage("0178")
        ElseIf mIndex = 12 Then
            GetMonthStr = GetLanguage("0179")
        End If
    End Function

#End Region

    ''' <summary>
    ''' Draws the twelve-month profile chart ending at ChartEndDate's month, with one series per
    ''' month. It then flags customers that have a profile anywhere in the date range. The grids are
    ''' moved and shrunk so they sit below the report panel.
    ''' </summary>
    Private Function LoadTotalProfileChart()

        GridEX1.Top = 280
        GridEX2.Top = 280

        GridEX1.Height = 170
        GridEX2.Height = 170

        plCustomerReport.Hide()
        plReports.Show()
        plReports.BringToFront()

        CheckStartAndEndDate()

        'Show the Main Chart
        c1ChartTotalProfiles.Visible = True
        c1ChartFollowUpProfile.Visible = False
        c1ChartOrdered.Visible = False
        c1ChartADPOrder1.Visible = False
        c1ChartADPOrder2.Visible = False
        c1ChartCertifiedProducts.Visible = False
        c1ChartConversionRate.Visible = False

        'Set Label
        c1ChartTotalProfiles.ChartArea.AxisY.Text = GetLanguage("0180")


        'Get Month Created
        Dim EndMonth As Integer
        Dim FirstMonth As Integer
        EndMonth = ChartEndDate.Month
        ' Slot i maps to EndMonth - (11 - i), so slot 11 is the end month and slot 0 is eleven
        ' months earlier. With EndMonth 3, slot 0 gives -8, which GetMonthStr and GetMonthValue
        ' wrap to month 4 of the previous year.
        FirstMonth = 11

        Dim MonthLabel(12) As String
        Dim MonthValue(12) As Integer
        Dim i As Integer

        For i = 0 To 11
            MonthLabel(i) = GetMonthStr(EndMonth - (FirstMonth - i))
        Next


        ' Each GetMonthValue call also rewrites every customer's NotUsed1 flag for its own month.
        ' After this loop the flags therefore describe only slot 11, until CountedCustomer below
        ' replaces them.
        For i = 0 To 11
            MonthValue(i) = GetMonthValue(EndMonth - (FirstMonth - i))
        Next

        Dim s As ChartDataSeries
        ' Each month is its own series holding one point at X = i + 1, which is why the click
        ' handler accepts only PointIndex 0 and series 0 to 11. The chart must already contain
        ' twelve series and twelve X value labels. Every bar gets the unselected color here, which
        ' clears any highlight left by an earlier click.
        For i = 0 To 11
            s = c1ChartTotalProfiles.ChartGroups(0).ChartData(i)
            s.LineStyle.Color = System.Drawing.Color.FromArgb(232, 219, 166)
            Dim d As Object
            Dim pts(0) As PointF
            pts(0) = New PointF(Single.Parse((i + 1).ToString), Single.Parse(MonthValue(i).ToString))
            d = pts
            s.PointData.CopyDataIn(d)
            c1ChartTotalProfiles.ChartArea.AxisX.ValueLabels(i).Text = MonthLabel(i).ToString
        Next

        c1ChartTotalProfiles.Update()

        ' Runs after the monthly counts so the grid filter shows customers with any profile in the
        ' whole range, not only in the last month counted.
        CountedCustomer()

        Dim FilterCondition2 As GridEXFilterCondition
        Dim FilterCondition3 As GridEXFilterCondition

        ' Keeps only rows whose column holds Y, matching the flags just written. Refetch then
        ' reloads both grids with the filter applied.
        FilterCondition2 = New GridEXFilterCondition(GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
        GridEX2.RootTable.ApplyFilter(FilterCondition2)

        FilterCondition3 = New GridEXFilterCondition(GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
        GridEX1.RootTable.ApplyFilter(FilterCondition3)

        GridEX1.Refetch()
        GridEX2.Refetch()

    End Function
    ''' <summary>
    ''' Counts profiles, not customers, created in one chart month for active customers of currUUID;
    ''' a customer with three profiles that month adds 3. The index is wrapped against
    ''' DateTimePicker2's year, which equals ChartEndDate's year once CheckStartAndEndDate has run.
    ''' As a side effect, every customer row gets NotUsed1 set to Y if it contributed to this month
    ''' and to N otherwise.
    ''' </summary>
    Private Function GetMonthValue(ByVal MonthIndex As Integer) As Integer
        'Find Year()
        Dim RecCount As Integer
        Dim MapYear As Integer
        Dim MapMonth As Integer
        MapYear = DateTimePicker2.Value.Year
        MapMonth = MonthIndex
        If MapMonth <= 0 Then
            MapMonth = MapMonth + 12
            MapYear = MapYear - 1
        End If

        Dim dt_Profile As DataTable = Profile_ds.Profile
        RecCount = 0
        Dim i As Integer
        Dim j As Integer
        Dim dr As DataRow
        Dim OrderDate As Date
        Dim TempCustomerID As Integer

        Dim FlagCountedCustomer As Boolean
        ' Scans all profiles for each customer, so the cost is customers times profiles per call,
        ' and LoadTotalProfileChart makes twelve calls.
        For i = 0 To Customer_ds.Customer.Rows.Count - 1
            'Counted Customer
            FlagCountedCustomer = False
            If (Customer_ds.Customer.Rows(i)("UUID") = currUUID And Customer_ds.Customer.Rows(i)("RecordStatus") <> "Delete" And Customer_ds.Customer.Rows(i)("RecordStatus") <> "Inactive") Then
                TempCustomerID = Customer_ds.Customer.Rows(i)("ID")
                For j = 0 To dt_Profile.Rows.Count - 1
                    dr = dt_Profile.Rows(j)
                    If (dr("UUID") = currUUID And dr("CustomerID") = TempCustomerID And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                        OrderDate = dr("CreateDateTime")
                        ' A month before the start month counts nothing. The boundary months are
                        ' then trimmed by calendar day, ignoring time of day. Example: with a
                        ' start on day 10 of month 4 and an end on day 20 of month 3 the next
                        ' year, month 3 counts only days 1 to 20. Month 4 counts only day 10 and
                        ' later, and every month between them counts whole.
                        If OrderDate.Year = MapYear And OrderDate.Month = MapMonth And (MapYear > ChartStartDate.Year Or (MapYear = ChartStartDate.Year And MapMonth >= ChartStartDate.Month)) Then
                            If MapYear = ChartEndDate.Year And MapMonth = ChartEndDate.Month Then
                                ' The clause after the end-day test matters only when start and
                                ' end fall in the same month. A profile must then lie between the
                                ' start day and the end day inclusive.
                                If OrderDate.Day <= ChartEndDate.Day And (MapYear <> ChartStartDate.Year Or MapMonth <> ChartStartDate.Month Or OrderDate.Day >= ChartStartDate.Day) Then
                                    RecCount = RecCount + 1
                                    FlagCountedCustomer = True
                                End If
                            ElseIf MapYear = ChartStartDate.Year And MapMonth = ChartStartDate.Month Then
                                If OrderDate.Day >= ChartStartDate.Day Then
                                    RecCount = RecCount + 1
                                    FlagCountedCustomer = True
                                End If
                            Else
                                RecCount = RecCount + 1
                                FlagCountedCustomer = True
                            End If
                        End If
                    End If
                Next
            End If
            If FlagCountedCustomer = True Then
                Customer_ds.Customer.Rows(i)("NotUsed1") = "Y"
            Else
                Customer_ds.Customer.Rows(i)("NotUsed1") = "N"
            End If
        Next
        Return RecCount
    End Function

    ''' <summary>
    ''' Flags every active customer of currUUID that has at least one qualifying profile with a
    ''' CreateDateTime between ChartStartDate and ChartEndDate inclusive, and sets N on all others.
    ''' Unlike the per-month counts, this compares full date and time, so a profile later in the day
    ''' than ChartEndDate's time falls outside.
    ''' </summary>
    Private Sub CountedCustomer()

        Dim dt_Customer As DataTable = Customer_ds.Customer
        Dim dt_Profile As DataTable = Profile_ds.Profile
        Dim i As Integer
        Dim j As Integer
        Dim dr As DataRow
        Dim OrderDate As Date
        Dim TempCustomerID As Integer

        Dim FlagCountedCustomer As Boolean
        For i = 0 To dt_Customer.Rows.Count - 1
            'Counted Customer
            FlagCountedCustomer = False
            If (dt_Customer.Rows(i)("UUID") = currUUID And dt_Customer.Rows(i)("RecordStatus") <> "Delete" And dt_Customer.Rows(i)("RecordStatus") <> "Inactive") Then
                TempCustomerID = dt_Customer.Rows(i)("ID")
                For j = 0 To dt_Profile.Rows.Count - 1
                    dr = dt_Profile.Rows(j)
                    If (dr("UUID") = currUUID And dr("CustomerID") = TempCustomerID And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                        OrderDate = dr("CreateDateTime")
                        If OrderDate >= ChartStartDate And OrderDate <= ChartEndDate Then
                            FlagCountedCustomer = True
                            ' One matching profile is enough for the flag, so the scan of that
                            ' customer's profiles stops early.
                            Exit For
                        End If
                    End If
                Next
            End If
            If FlagCountedCustomer = True Then
                Customer_ds.Customer.Rows(i)("NotUsed1") = "Y"
            Else
                Customer_ds.Customer.Rows(i)("NotUsed1") = "N"
            End If
        Next

    End Sub


    ''' <summary>
    ''' Handles a click on the totals chart. It highlights the clicked month's bar, flags only
    ''' customers with a qualifying profile created in that month, and refilters the grids. The
    ''' values drawn in the chart are not recounted.
    ''' </summary>
    Private Sub c1ChartTotalProfiles_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartTotalProfiles.MouseUp
        Dim SeriesIndex As Integer = -1
        Dim PointIndex As Integer = -1
        Dim Distance As Integer = -1
        ' Hit-tests on Y only. The handler acts only when the pointer lies on point 0 of one of
        ' the twelve series with zero distance, so a click between bars changes nothing.
        c1ChartTotalProfiles.ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.YCoord, SeriesIndex, PointIndex, Distance)
        If SeriesIndex >= 0 And SeriesIndex <= 11 And PointIndex = 0 And Distance = 0 Then
            Dim str As String = ""
            str &= "Data Series Index = " & SeriesIndex.ToString & vbCrLf
            str &= "Month Index = Month " & (SeriesIndex + 1).ToString & vbCrLf
            str &= "Month Label = " & c1ChartTotalProfiles.ChartArea.AxisX.ValueLabels(SeriesIndex).Text & vbCrLf
            str &= "Month Value = " & c1ChartTotalProfiles.ChartGroups(0).ChartData(SeriesIndex).Y(0)

            Dim s As ChartDataSeries
            For i As Integer = 0 To 11
                s = c1ChartTotalProfiles.ChartGroups(0).ChartData(i)
                If SeriesIndex <> i Then
                    s.LineStyle.Color = System.Drawing.Color.FromArgb(232, 219, 166)
                Else

                    'Draw SelectChart
                    s.LineStyle.Color = System.Drawing.Color.FromArgb(165, 187, 234)

                    'Count Customer
                    '---------------------------------------------------------------
                    Dim dt_Profile As DataTable = Profile_ds.Profile
                    Dim RecCount As Integer
                    RecCount = 0
                    Dim j As Integer
                    Dim dr As DataRow
                    Dim OrderDate As Date
                    Dim TempCustomerID As Integer

                    Dim FlagCountedCustomer As Boolean

                    Dim EndMonth As Integer
                    Dim EndYear As Integer
                    EndYear = ChartEndDate.Year
                    EndMonth = ChartEndDate.Month
                    '11 Means From First(0) to Eleventh(11) Column
                    '10 Means Select Values
                    'Round (11-10)=1
                    'So Eleventh-1= Tenth month
                    EndMonth = EndMonth - (11 - SeriesIndex)
                    ' Example: end month 2 with SeriesIndex 5 gives 2 - 6 = -4, wrapped to month 8
                    ' of the previous year. This matches slot 5 as built by LoadTotalProfileChart.
                    If EndMonth <= 0 Then
                        EndMonth = EndMonth + 12
                        EndYear = EndYear - 1
                    End If

                    ' Uses the same month filter and boundary-day trimming as GetMonthValue, with
                    ' the year taken from ChartEndDate. Customers with nothing in the clicked
                    ' month get N.
                    For f As Integer = 0 To Customer_ds.Customer.Rows.Count - 1

                        'Counted Customer
                        FlagCountedCustomer = False
                        If (Customer_ds.Customer.Rows(f)("UUID") = currUUID And Customer_ds.Customer.Rows(f)("RecordStatus") <> "Delete" And Customer_ds.Customer.Rows(f)("RecordStatus") <> "Inactive") Then
                            TempCustomerID = Customer_ds.Customer.Rows(f)("ID")
                            For j = 0 To dt_Profile.Rows.Count - 1
                                dr = dt_Profile.Rows(j)
                                If (dr("UUID") = currUUID And dr("CustomerID") = TempCustomerID And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                                    OrderDate = dr("CreateDateTime")
                                    If OrderDate.Year = EndYear And OrderDate.Month = EndMonth And (EndYear > ChartStartDate.Year Or (EndYear = ChartStartDate.Year And EndMonth >= ChartStartDate.Month)) Then
                                        If EndYear = ChartEndDate.Year And EndMonth = ChartEndDate.Month Then
                                            If OrderDate.Day <= ChartEndDate.Day And (EndYear <> ChartStartDate.Year Or EndMonth <> ChartStartDate.Month Or OrderDate.Day >= ChartStartDate.Day) Then
                                                RecCount = RecCount + 1
                                                FlagCountedCustomer = True
                                            End If
                                        ElseIf EndYear = ChartStartDate.Year And EndMonth = ChartStartDate.Month Then
                                            If OrderDate.Day >= ChartStartDate.Day Then
                                                RecCount = RecCount + 1
                                                FlagCountedCustomer = True
                                            End If
                                        Else
                                            RecCount = RecCount + 1
                                            FlagCountedCustomer = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        If FlagCountedCustomer = True Then
                            Customer_ds.Customer.Rows(f)("NotUsed1") = "Y"
                        Else
                            Customer_ds.Customer.Rows(f)("NotUsed1") = "N"
                        End If
                    Next
                    '-----------------------------------------------------------------------------------------------------

                End If


                Dim d As Object
                Dim pts(0) As PointF
                ' Each series' point is written back with its own current Y, so the values stay as
                ' loaded and only the colors set above differ.
                pts(0) = New PointF(Single.Parse((i + 1).ToString), Single.Parse(c1ChartTotalProfiles.ChartGroups(0).ChartData(i).Y(0).ToString))
                d = pts
                s.PointData.CopyDataIn(d)


            Next


            Dim FilterCondition2 As GridEXFilterCondition
            Dim FilterCondition3 As GridEXFilterCondition

            ' Applies the new flags to both grids in the same way the loaders do.
            FilterCondition2 = New GridEXFilterCondition(GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
            GridEX2.RootTable.ApplyFilter(FilterCondition2)

            FilterCondition3 = New GridEXFilterCondition(GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
            GridEX1.RootTable.ApplyFilter(FilterCondition3)

            GridEX1.Refetch()
            GridEX2.Refetch()


        End If
    End Sub

    ''' <summary>
    ''' Draws a two-bar chart that splits active customers of currUUID by how many qualifying
    ''' profiles they created in the date range: exactly one, or two or more. Customers with none
    ''' fall into neither bar. Any customer with at least one such profile is flagged Y for the
    ''' grids.
    ''' </summary>
    Private Sub LoadChart2()

        GridEX1.Top = 280
        GridEX2.Top = 280

        GridEX1.Height = 170
        GridEX2.Height = 170

        plCustomerReport.Hide()
        plReports.Show()
        plReports.BringToFront()

        CheckStartAndEndDate()

        'Show the Main Chart
        c1ChartTotalProfiles.Visible = False
        c1ChartFollowUpProfile.Visible = True
        c1ChartOrdered.Visible = False
        c1ChartADPOrder1.Visible = False
        c1ChartADPOrder2.Visible = False
        c1ChartCertifiedProducts.Visible = False
        c1ChartConversionRate.Visible = False

        'Set Label
        c1ChartFollowUpProfile.Legend.Text = GetLanguage("0181")

        'Variables
        Dim SingleUser, MultipleUser As Integer
        SingleUser = 0
        MultipleUser = 0
        Dim dt_Customer As DataTable = Customer_ds.Customer
        Dim dt_Profile As DataTable = Profile_ds.Profile
        Dim i, j As Integer
        Dim dr As DataRow
        Dim CreateDate As Date

        Dim FlagCountedCustomer As Boolean
        For i = 0 To dt_Customer.Rows.Count - 1
            Dim RecCount As Integer
            dr = dt_Customer.Rows(i)

            'Counted Customer
            FlagCountedCustomer = False
            If (dr("UUID") = currUUID And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                RecCount = 0
                For j = 0 To dt_Profile.Rows.Count - 1
                    ' dr is reused for profile rows inside this scan, so the customer's ID is read
                    ' from dt_Customer.Rows(i) directly.
                    dr = dt_Profile.Rows(j)
                    If (dr("UUID") = currUUID And dr("CustomerID") = dt_Customer.Rows(i)("ID") And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                        CreateDate = dr("CreateDateTime")
                        ' Uses the full date-time comparison, as CountedCustomer does. Every
                        ' matching profile adds to RecCount, so the bucket is chosen only after
                        ' the whole scan.
                        If CreateDate >= ChartStartDate And CreateDate <= ChartEndDate Then
                            RecCount = RecCount + 1
                            FlagCountedCustomer = True
                        End If
                    End If
                Next
                ' Example: three profiles in range give RecCount 3 and add one multiple customer,
                ' and one profile adds one single customer. Zero adds to neither count and leaves
                ' the flag N.
                If RecCount >= 2 Then
                    MultipleUser = MultipleUser + 1
                ElseIf RecCount = 1 Then
                    SingleUser = SingleUser + 1
                End If
            End If
            If FlagCountedCustomer = True Then
                dt_Customer.Rows(i)("NotUsed1") = "Y"
            Else
                dt_Customer.Rows(i)("NotUsed1") = "N"
            End If
        Next

        Dim s1 As ChartDataSeries
        Dim X1, Y1 As Integer
        ' Series 0 holds the single-profile count and series 1 the multiple one; the click handler
        ' maps SeriesIndex 0 and 1 in the same order.
        s1 = c1ChartFollowUpProfile.ChartGroups(0).ChartData(0)
        ' The bar keeps its existing X position, read back from the series and rounded to Integer;
        ' only Y is replaced by the new count.
        X1 = c1ChartFollowUpProfile.ChartGroups(0).ChartData(0).X(0)
        Y1 = SingleUser
        Dim d1 As Object
        Dim pts(0) As PointF
        pts(0) = New PointF(Single.Parse(X1), Single.Parse(Y1))
        d1 = pts
        s1.Label = GetLanguage("0182")
        s1.PointData.CopyDataIn(d1)

        Dim s2 As ChartDataSeries
        Dim X2, Y2 As Integer
        s2 = c1ChartFollowUpProfile.ChartGroups(0).ChartData(1)
        X2 = c1ChartFollowUpProfile.ChartGroups(0).ChartData(1).X(0)
        Y2 = MultipleUser
        Dim d2 As Object
        ' ReDim gives the second series a fresh one-element array rather than altering the array
        ' already handed to the first.
        ReDim pts(0)
        pts(0) = New PointF(Single.Parse(X2), Single.Parse(Y2))
        d2 = pts
        s2.Label = GetLanguage("0183")
        s2.PointData.CopyDataIn(d2)

        c1ChartFollowUpProfile.Update()


        Dim FilterCondition2 As GridEXFilterCondition
        Dim FilterCondition3 As GridEXFilterCondition

        FilterCondition2 = New GridEXFilterCondition(GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
        GridEX2.RootTable.ApplyFilter(FilterCondition2)

        FilterCondition3 = New GridEXFilterCondition(GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
        GridEX1.RootTable.ApplyFilter(FilterCondition3)

        GridEX1.Refetch()
        GridEX2.Refetch()


    End Sub

    ''' <summary>
    ''' Handles a click on the follow-up chart. It recounts each customer's in-range profiles the
    ''' same way LoadChart2 does, sets Y only for customers in the clicked bucket and N for all
    ''' others, then refilters both grids.
    ''' </summary>
    Private Sub c1ChartFollowUpProfile_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartFollowUpProfile.MouseUp
        Dim SeriesIndex As Integer = -1
        Dim PointIndex As Integer = -1
        Dim Distance As Integer = -1
        ' Uses the same zero-distance hit rule as the totals chart, limited to the two series.
        c1ChartFollowUpProfile.ChartGroups(0).CoordToDataIndex(e.X, e.Y, CoordinateFocusEnum.YCoord, SeriesIndex, PointIndex, Distance)
        If SeriesIndex >= 0 And SeriesIndex <= 1 And PointIndex = 0 And Distance = 0 Then
            Dim str As String = ""
            str &= "Data Series Index = " & SeriesIndex.ToString & vbCrLf
            str &= "Type = " & c1ChartFollowUpProfile.ChartGroups(0).ChartData(SeriesIndex).Label & vbCrLf
            str &= "Value = " & c1ChartFollowUpProfile.ChartGroups(0).ChartData(SeriesIndex).Y(0)

            Dim SingleUser, MultipleUser As Integer
            SingleUser = 0
            MultipleUser = 0
            Dim dt_Customer As DataTable = Customer_ds.Customer
            Dim dt_Profile As DataTable = Profile_ds.Profile
            Dim i, j As Integer
            Dim dr As DataRow
            Dim CreateDate As Date

            Dim FlagCountedCustomer As Boolean
            For i = 0 To dt_Customer.Rows.Count - 1
                Dim RecCount As Integer
                dr = dt_Customer.Rows(i)

                'Count Customer
                '---------------------------------------------------------------
                FlagCountedCustomer = False
                If (dr("UUID") = currUUID And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                    RecCount = 0
                    For j = 0 To dt_Profile.Rows.Count - 1
                        dr = dt_Profile.Rows(j)
                        If (dr("UUID") = currUUID And dr("CustomerID") = dt_Customer.Rows(i)("ID") And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive") Then
                            CreateDate = dr("CreateDateTime")
                            If CreateDate >= ChartStartDate And CreateDate <= ChartEndDate Then
                                RecCount = RecCount + 1
                            End If
                        End If
                    Next
                    If RecCount >= 2 Then
                        MultipleUser = MultipleUser + 1
                        ' Only customers in the clicked bucket are flagged: SeriesIndex 1 for two or
                        ' more profiles, SeriesIndex 0 for exactly one. The chart itself is left as it
                        ' was.
                        If SeriesIndex = 1 Then
                            FlagCountedCustomer = True
                        End If
                    ElseIf RecCount = 1 Then
                        SingleUser = SingleUser + 1
                        If SeriesIndex = 0 Then
                            FlagCountedCustomer = True
                        End If
                    End If
                End If
                If FlagCountedCustomer = True Then
                    dt_Customer.Rows(i)("NotUsed1") = "Y"
                Else
                    dt_Customer.Rows(i)("NotUsed1") = "N"
                End If
            Next

            Dim FilterCondition2 As GridEXFilterCondition
            Dim FilterCondition3 As GridEXFilterCondition

            ' From here the grids show only the clicked bucket's customers, until another report
            ' or click rewrites the flags.
            FilterCondition2 = New GridEXFilterCondition(GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
            GridEX2.RootTable.ApplyFilter(FilterCondition2)

            FilterCondition3 = New GridEXFilterCondition(GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
            GridEX1.RootTable.ApplyFilter(FilterCondition3)

            GridEX1.Refetch()
            GridEX2.Refetch()

        End If
    End Sub

#End Region

End Class
