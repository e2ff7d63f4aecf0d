' Builds the "ordered" and ADP-order chart views of the reports panel, counting profile rows for
' the current UUID within the chart date range. Both views follow the same path: call
' CheckStartAndEndDate, read ChartStartDate and ChartEndDate, scan every customer row against
' every profile row, and write the results as single-point chart series. The same scans also write
' "Y" or "N" into each customer row's NotUsed1 column. Each view then filters GridEX1 and GridEX2
' to rows with "Y" and refetches them. The MouseUp handlers repeat a scan for the clicked series,
' narrow the flags to it, and refilter the grids.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports OpenNETCF.Desktop.Communication
Imports BravaNix.General
Imports BravaNix.DataSetIndex
Imports Janus.Windows.GridEX
Imports C1.Win.C1Chart

Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the ordered-profiles chart with one series per month for the twelve months ending at
    ''' ChartEndDate's month. It then flags the customers that have an order anywhere in the range
    ''' and filters the grids to those customers.
    ''' </summary>
    Private Sub LoadChart3()
        ' Ordered
        GridEX1.Top = 280
        GridEX2.Top = 280
        GridEX1.Height = 170
        GridEX2.Height = 170
        plCustomerReport.Hide()
        plReports.Show()
        plReports.BringToFront()

        ' Runs before any read of ChartStartDate or ChartEndDate below, so the counts and the
        ' flags use the dates it leaves.
        CheckStartAndEndDate()

        ' Total Profiles
        c1ChartTotalProfiles.Visible = False
        ' Follow-Up Profiles
        c1ChartFollowUpProfile.Visible = False
        ' Orders
        c1ChartOrdered.Visible = True
        c1ChartADPOrder1.Visible = False
        c1ChartADPOrder2.Visible = False
        ' Certified Products
        c1ChartCertifiedProducts.Visible = False
        ' Conversion Rate
        c1ChartConversionRate.Visible = False


        Dim GridFilter As GridEXFilterCondition
        ' Dim with bound 12 makes 13 elements; only indices 0 to 11 are filled and read.
        Dim arrMonth(12) As String
        Dim arrValue(12) As Integer

        c1ChartOrdered.ChartArea.AxisY.Text = GetLanguage("0180")

        Dim Year, EndMonth, i As Integer
        ' Despite its name, Year holds ChartEndDate's month number, and the loops pass month
        ' indices from Year-11 to Year. For example, with an end month of 3 the indices run from
        ' -8 to 3; GetMonthOrderedValue maps -8 to month 4 of the previous year.
        Year = Integer.Parse(ChartEndDate.Month)
        For i = 0 To 11
            arrMonth(i) = GetMonthStr(Year - (11 - i))
        Next
        For i = 0 To 11
            arrValue(i) = GetMonthOrderedValue(Year - (11 - i))
        Next

        Dim ds As ChartDataSeries
        For i = 0 To 11
            ds = c1ChartOrdered.ChartGroups(0).ChartData(i)
            ' Every series is reset to the base colour, which removes any highlight left by a
            ' click. Each series holds one point, at x = i+1 with the month's count as y.
            ds.LineStyle.Color = Color.FromArgb(232, 219, 166)
            Dim yData = New PointF() {New PointF(Single.Parse((i + 1).ToString), Single.Parse(arrValue(i).ToString))}
            ds.PointData.CopyDataIn(yData)

            c1ChartOrdered.ChartArea.AxisX.ValueLabels(i).Text = arrMonth(i).ToString
        Next

        Me.c1ChartOrdered.Update()
        ' Flags customers over the whole date range, so the grids first show every customer with
        ' an order rather than one month's customers.
        CountedCustomerWithOrder()

        ' Each grid is filtered to rows whose column (index 20 on GridEX2, 11 on GridEX1) equals
        ' "Y". The flags are written first so that Refetch shows the new state.
        GridFilter = New GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
        Me.GridEX2.RootTable.ApplyFilter(GridFilter)
        GridFilter = New GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
        Me.GridEX1.RootTable.ApplyFilter(GridFilter)

        GridEX1.Refetch()
        GridEX2.Refetch()
    End Sub

    ''' <summary>
    ''' Counts profile rows with an order for one month. MonthIndex values of 0 or less wrap to the
    ''' previous year, so -2 becomes month 10 of the year before. The year comes from
    ''' DateTimePicker2, not from ChartEndDate. A row counts only if its customer row and the
    ''' profile row both have the current UUID, neither is "Delete" or "Inactive", and
    ''' PlaceOrderItem is neither "N" nor empty. Every customer is matched against every profile, so
    ''' the cost grows with the product of the two row counts.
    ''' </summary>
    Private Function GetMonthOrderedValue(ByVal MonthIndex As Integer) As Integer
        Dim Year, Month As Integer
        Year = Me.DateTimePicker2.Value.Year
        Month = MonthIndex
        If (Month <= 0) Then
            Month = Month + 12
            Year = Year - 1
        End If

        Dim dt As DataTable
        Dim drs As DataRow
        Dim res, MonthValue As Integer
        MonthValue = 0
        dt = Me.Profile_ds.Profile
        Dim dt1 As Date
        For res = 0 To Me.Customer_ds.Customer.Rows.Count - 1
            If Me.Customer_ds.Customer.Rows(res)("UUID") = currUUID And Me.Customer_ds.Customer.Rows(res)("RecordStatus") <> "Delete" And Me.Customer_ds.Customer.Rows(res)("RecordStatus") <> "Inactive" Then
                Dim customid As Integer
                customid = Me.Customer_ds.Customer.Rows(res)("ID")
                For i As Integer = 0 To dt.Rows.Count - 1
                    drs = dt.Rows(i)
                    If drs("UUID") = currUUID And drs("CustomerID") = customid And drs("RecordStatus") <> "Delete" And drs("RecordStatus") <> "Inactive" And drs("PlaceOrderItem") <> "N" And drs("PlaceOrderItem") <> "" Then
                        dt1 = drs("CreateDateTime")
                        ' A month before ChartStartDate's month fails this test and returns 0.
                        ' With a start of 15 Jan 2023, December 2022 gives 0.
                        If dt1.Year = Year And dt1.Month = Month And (Year > ChartStartDate.Year Or (Year = ChartStartDate.Year And Month >= ChartStartDate.Month)) Then
                            ' Only the boundary months are trimmed by day. With a start of 15 Jan
                            ' and an end of 10 Mar, a profile from 5 Mar counts and one from 20
                            ' Mar does not, January counts days 15 and later, and February counts
                            ' in full. When the start and end months are the same, both day limits
                            ' apply.
                            If (Year = ChartEndDate.Year And Month = ChartEndDate.Month) Then
                                If (dt1.Day <= ChartEndDate.Day) And (Year <> ChartStartDate.Year Or Month <> ChartStartDate.Month Or dt1.Day >= ChartStartDate.Day) Then
                                    MonthValue = MonthValue + 1
                                End If
                            ElseIf Year = ChartStartDate.Year And Month = ChartStartDate.Month Then
                                If dt1.Day >= ChartStartDate.Day Then
                                    MonthValue = MonthValue + 1
                                End If
                            Else
                                MonthValue = MonthValue + 1
                            End If
                        End If
                    End If
                Next
            End If
        Next
        Return MonthValue
    End Function

    ''' <summary>
    ''' Sets NotUsed1 on every customer row. It writes "Y" only for an active customer of the
    ''' current UUID that has at least one ordered profile created within the range; all other rows,
    ''' including those of other UUIDs, get "N". The inner loop stops at the first matching profile.
    ''' </summary>
    Private Sub CountedCustomerWithOrder()
        Dim dt As DataTable
        Dim dr As DataRow
        Dim res As Integer
        dt = Me.Customer_ds.Customer
        Dim dtProfile As DataTable
        dtProfile = Me.Profile_ds.Profile
        Dim blProfile As Boolean
        For res = 0 To dt.Rows.Count - 1
            blProfile = False
            If dt.Rows(res)("UUID") = currUUID And dt.Rows(res)("RecordStatus") <> "Delete" And dt.Rows(res)("RecordStatus") <> "Inactive" Then
                Dim customid As Integer
                customid = dt.Rows(res)("ID")
                For i As Integer = 0 To dtProfile.Rows.Count - 1
                    dr = dtProfile.Rows(i)
                    If dr("UUID") = currUUID And dr("CustomerID") = customid And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive" And dr("PlaceOrderItem") <> "N" And dr("PlaceOrderItem") <> "" Then
                        Dim dt1 As Date = dr("CreateDateTime")
                        ' Compares full DateTime values with inclusive bounds, unlike
                        ' GetMonthOrderedValue, which compares by year, month and day.
                        If dt1 >= ChartStartDate And dt1 <= ChartEndDate Then
                            blProfile = True
                            Exit For
                        End If
                    End If
                Next
            End If
            If blProfile = True Then
                Me.Customer_ds.Customer.Rows(res)("NotUsed1") = "Y"
            Else
                Me.Customer_ds.Customer.Rows(res)("NotUsed1") = "N"
            End If
        Next
    End Sub

    Private Sub c1ChartOrdered_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartOrdered.MouseUp
        Dim SeriesIndex As Integer = -1
        Dim PointIndex As Integer = -1
        Dim Distance As Integer = -1
        ' Hits are located by Y coordinate. Only a hit on the single point of series 0-11
        ' (PointIndex 0, Distance 0) is acted on; clicks elsewhere leave flags and filters
        ' unchanged.
        c1ChartOrdered.ChartGroups(0).CoordToDataIndex(e.X, e.Y, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, SeriesIndex, PointIndex, Distance)
        If SeriesIndex >= 0 And SeriesIndex <= 11 And PointIndex = 0 And Distance = 0 Then
            Dim s As String = ""
            s &= "Data Series Index = " + SeriesIndex.ToString + vbCrLf
            s &= "Month Index = Month " + (SeriesIndex + 1).ToString + vbCrLf
            s &= "Month Label = " + c1ChartOrdered.ChartArea.AxisX.ValueLabels(SeriesIndex).Text + vbCrLf
            s &= "Month Value = " & c1ChartOrdered.ChartGroups(0).ChartData(SeriesIndex).Y(0)

            Dim dt As DataTable
            Dim drs As DataRow
            Dim res As Integer


            Dim GridFilter As GridEXFilterCondition

            Dim ds As ChartDataSeries
            ' The clicked series gets the highlight colour and all others go back to the base
            ' colour. Only the clicked series triggers the month rescan below.
            For i As Integer = 0 To 11
                ds = c1ChartOrdered.ChartGroups(0).ChartData(i)
                If i <> SeriesIndex Then
                    ds.LineStyle.Color = Color.FromArgb(232, 219, 166)
                Else
                    ds.LineStyle.Color = Color.FromArgb(165, 187, 234)
                    Dim Year, Month, MonthValue As Integer
                    Year = ChartEndDate.Year
                    Month = ChartEndDate.Month
                    ' The month is counted back from ChartEndDate's month by (11 - SeriesIndex).
                    ' With an end of June 2024 and SeriesIndex 2, the month is 6-9 = -3, which
                    ' wraps to 9, so the rescan covers September 2023.
                    Month = Month - (11 - SeriesIndex)
                    If (Month <= 0) Then
                        Month = Month + 12
                        Year = Year - 1
                    End If
                    MonthValue = 0
                    dt = Me.Profile_ds.Profile
                    Dim dt1 As Date
                    For res = 0 To Me.Customer_ds.Customer.Rows.Count - 1
                        Dim blProfile As Boolean = False
                        If Me.Customer_ds.Customer.Rows(res)("UUID") = currUUID And Me.Customer_ds.Customer.Rows(res)("RecordStatus") <> "Delete" And Me.Customer_ds.Customer.Rows(res)("RecordStatus") <> "Inactive" Then
                            Dim customid As Integer
                            customid = Me.Customer_ds.Customer.Rows(res)("ID")
                            For j As Integer = 0 To dt.Rows.Count - 1
                                drs = dt.Rows(j)
                                ' Uses the same row and day-trimming rules as
                                ' GetMonthOrderedValue, so a customer is flagged only if one of
                                ' its orders falls inside the clicked month's counted days.
                                If drs("UUID") = currUUID And drs("CustomerID") = customid And drs("RecordStatus") <> "Delete" And drs("RecordStatus") <> "Inactive" And drs("RecordStatus") <> "Inactive" And drs("PlaceOrderItem") <> "N" And drs("PlaceOrderItem") <> "" Then
                                    dt1 = drs("CreateDateTime")
                                    If dt1.Year = Year And dt1.Month = Month And (Year > ChartStartDate.Year Or (Year = ChartStartDate.Year And Month >= ChartStartDate.Month)) Then
                                        If (Year = ChartEndDate.Year And Month = ChartEndDate.Month) Then
                                            If (dt1.Day <= ChartEndDate.Day) And (Year <> ChartStartDate.Year Or Month <> ChartStartDate.Month Or dt1.Day >= ChartStartDate.Day) Then
                                                MonthValue = MonthValue + 1
                                                blProfile = True
                                            End If
                                        ElseIf (Year = ChartStartDate.Year And Month = ChartStartDate.Month) Then
                                            If (dt1.Day >= ChartStartDate.Day) Then
                                                MonthValue = MonthValue + 1
                                                blProfile = True
                                            End If
                                        Else
                                            MonthValue = MonthValue + 1
                                            blProfile = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' Every customer row is rewritten, so the flags from the previous view are
                        ' fully replaced by the clicked month's set.
                        If blProfile = True Then
                            Me.Customer_ds.Customer.Rows(res)("NotUsed1") = "Y"
                        Else
                            Me.Customer_ds.Customer.Rows(res)("NotUsed1") = "N"
                        End If
                    Next
                End If
                ' Rewrites each series' single point from its own current Y value at x = i+1, so
                ' the plotted counts do not change.
                Dim yData = New PointF() {New PointF(Single.Parse((i + 1).ToString), Single.Parse(c1ChartOrdered.ChartGroups(0).ChartData(i).Y(0).ToString))}
                ds.PointData.CopyDataIn(yData)
            Next
            ' The grids are refiltered on the same columns as in LoadChart3, so they show only the
            ' customers flagged for the clicked month.
            GridFilter = New GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
            Me.GridEX2.RootTable.ApplyFilter(GridFilter)
            GridFilter = New GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
            Me.GridEX1.RootTable.ApplyFilter(GridFilter)
            GridEX1.Refetch()
            GridEX2.Refetch()
        End If
    End Sub

    ''' <summary>
    ''' Shows the two ADP-order charts. The first splits all in-range profiles by whether ADPOrder
    ''' is "Y". The second makes the same split for profiles whose PlaceOrderItem is neither "N" nor
    ''' empty. It then flags the customers that have any in-range profile.
    ''' </summary>
    Private Sub LoadChart4()
        GridEX1.Top = 280
        GridEX2.Top = 280
        GridEX1.Height = 170
        GridEX2.Height = 170
        plCustomerReport.Hide()
        plReports.Show()
        plReports.BringToFront()

        CheckStartAndEndDate()

        ' Total Profiles
        c1ChartTotalProfiles.Visible = False
        ' Follow-Up Profiles
        c1ChartFollowUpProfile.Visible = False
        ' Orders
        c1ChartOrdered.Visible = False
        c1ChartADPOrder1.Visible = True
        c1ChartADPOrder2.Visible = True
        ' Certified Products
        c1ChartCertifiedProducts.Visible = False
        ' Conversion Rate
        c1ChartConversionRate.Visible = False

        c1ChartADPOrder1.Legend.Text = GetLanguage("0184")
        c1ChartADPOrder2.Legend.Text = GetLanguage("0187")


        Dim curADPOrder, curUnitOrder As Integer
        Dim ds As ChartDataSeries
        Dim x As Integer

        Dim r As DataRow
        Dim res As Integer
        Dim dt As DataTable
        Dim dr As DataRow
        dt = Me.Customer_ds.Customer
        Dim GridFilter As GridEXFilterCondition

        Dim dtProfile As DataTable
        dtProfile = Me.Profile_ds.Profile
        Dim blProfile As Boolean

        curADPOrder = 0
        curUnitOrder = 0
        Dim curADPUnit = 0
        Dim curUnitUnit = 0
        ' Every in-range profile of an active customer of the current UUID adds to curADPOrder or
        ' curUnitOrder. Ordered ones also add to curADPUnit or curUnitUnit. For example, profiles
        ' (ADP "Y" ordered, ADP "Y" with "N", non-ADP ordered) give 2, 1, 1 and 1.
        For res = 0 To dt.Rows.Count - 1
            dr = dt.Rows(res)
            blProfile = False
            If dr("UUID") = currUUID And dr("RecordStatus") <> "Delete" And dr("RecordStatus") <> "Inactive" Then
                For i As Integer = 0 To dtProfile.Rows.Count - 1
                    r = dtProfile.Rows(i)
                    If r("UUID") = currUUID And r("CustomerID") = dr("ID") And r("RecordStatus") <> "Delete" And r("RecordStatus") <> "Inactive" Then
                        Dim dt1 As Date = r("CreateDateTime")
                        If dt1 >= ChartStartDate And dt1 <= ChartEndDate Then
                            blProfile = True
                            If r("ADPOrder") = "Y" Then
                                curADPOrder = curADPOrder + 1
                            Else
                                curUnitOrder = curUnitOrder + 1
                            End If
                            If (r("PlaceOrderItem") <> "N" And r("PlaceOrderItem") <> "") Then
                                If (r("ADPOrder") = "Y") Then
                                    curADPUnit = curADPUnit + 1
                                Else
                                    curUnitUnit = curUnitUnit + 1
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' Unlike LoadChart3, a customer is flagged for any in-range profile, whether or not it
            ' has an order.
            If blProfile = True Then
                dr("NotUsed1") = "Y"
            Else
                dr("NotUsed1") = "N"
            End If
        Next


        ds = c1ChartADPOrder1.ChartGroups(0).ChartData(0)
        ' Each series keeps the X of its existing first point and gets only a new Y. Int32.Parse
        ' receives these integers through implicit string conversion and returns the same numbers.
        x = c1ChartADPOrder1.ChartGroups(0).ChartData(0).X(0)
        Dim yData = New PointF() {New PointF(Int32.Parse(x), Int32.Parse(curADPOrder))}
        ds.Label = GetLanguage("0185")
        ds.PointData.CopyDataIn(yData)

        ds = c1ChartADPOrder1.ChartGroups(0).ChartData(1)
        x = c1ChartADPOrder1.ChartGroups(0).ChartData(1).X(0)
        yData = New PointF() {New PointF(Int32.Parse(x), Int32.Parse(curUnitOrder))}
        ds.Label = GetLanguage("0186")
        ds.PointData.CopyDataIn(yData)


        ' The second chart takes the ordered-only counts, with series 0 for ADP and series 1 for
        ' the rest.
        ds = c1ChartADPOrder2.ChartGroups(0).ChartData(0)
        x = c1ChartADPOrder2.ChartGroups(0).ChartData(0).X(0)
        yData = New PointF() {New PointF(Int32.Parse(x), Int32.Parse(curADPUnit))}
        ds.Label = GetLanguage("0188")
        ds.PointData.CopyDataIn(yData)


        ds = c1ChartADPOrder2.ChartGroups(0).ChartData(1)
        x = c1ChartADPOrder2.ChartGroups(0).ChartData(1).X(0)
        yData = New PointF() {New PointF(Int32.Parse(x), Int32.Parse(curUnitUnit))}
        ds.Label = GetLanguage("0189")
        ds.PointData.CopyDataIn(yData)

        Me.c1ChartADPOrder1.Update()
        Me.c1ChartADPOrder2.Update()

        ' The same grid filters as in LoadChart3 narrow both grids to the customers flagged above.
        GridFilter = New GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
        Me.GridEX2.RootTable.ApplyFilter(GridFilter)
        GridFilter = New GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
        Me.GridEX1.RootTable.ApplyFilter(GridFilter)

        GridEX1.Refetch()
        GridEX2.Refetch()
    End Sub

    ''' <summary>
    ''' On a hit on series 0 or 1 of the first ADP chart, flags the customers that have an in-range
    ''' profile of the clicked kind and refilters the grids. As in LoadChart4, PlaceOrderItem is not
    ''' checked, so the flagged set matches what the clicked bar counted.
    ''' </summary>
    Private Sub c1ChartADPOrder1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartADPOrder1.MouseUp
        Dim SeriesIndex As Integer = -1
        Dim PointIndex As Integer = -1
        Dim Distance As Integer = -1
        c1ChartADPOrder1.ChartGroups(0).CoordToDataIndex(e.X, e.Y, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, SeriesIndex, PointIndex, Distance)
        If SeriesIndex >= 0 And SeriesIndex <= 1 And PointIndex = 0 And Distance = 0 Then
            Dim s As String = ""
            s &= "Data Series Index = " + SeriesIndex.ToString + vbCrLf
            s &= "Type = " + c1ChartADPOrder1.ChartGroups(0).ChartData(SeriesIndex).Label + vbCrLf
            s &= "Value = " & c1ChartADPOrder1.ChartGroups(0).ChartData(SeriesIndex).Y(0)

            Dim res As Integer
            Dim dt, dtProfile As DataTable
            Dim dt1, dr3 As DataRow
            dt = Me.Customer_ds.Customer
            Dim GridFilter As GridEXFilterCondition

            dtProfile = Me.Profile_ds.Profile
            Dim blProfile As Boolean


            For res = 0 To dt.Rows.Count - 1
                dt1 = dt.Rows(res)
                blProfile = False
                If dt1("UUID") = currUUID And dt1("RecordStatus") <> "Delete" And dt1("RecordStatus") <> "Inactive" Then
                    For i As Integer = 0 To dtProfile.Rows.Count - 1
                        dr3 = dtProfile.Rows(i)
                        If dr3("UUID") = currUUID And dr3("CustomerID") = dt1("ID") And dr3("RecordStatus") <> "Delete" And dr3("RecordStatus") <> "Inactive" Then
                            Dim dt2 As Date = dr3("CreateDateTime")
                            If dt2 >= ChartStartDate And dt2 <= ChartEndDate Then
                                ' Series 0 matches ADPOrder "Y" and series 1 matches any other
                                ' value. The scan does not stop early, so blProfile stays True
                                ' once any profile matches.
                                If dr3("ADPOrder") = "Y" Then
                                    If SeriesIndex = 0 Then
                                        blProfile = True
                                    End If
                                Else
                                    If SeriesIndex = 1 Then
                                        blProfile = True
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                If blProfile = True Then
                    dt1("NotUsed1") = "Y"
                Else
                    dt1("NotUsed1") = "N"
                End If
            Next
            ' Flags are complete for every customer row before the grids are filtered and
            ' refetched.
            GridFilter = New GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), ConditionOperator.Equal, "Y")
            Me.GridEX2.RootTable.ApplyFilter(GridFilter)
            GridFilter = New GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), ConditionOperator.Equal, "Y")
            Me.GridEX1.RootTable.ApplyFilter(GridFilter)

            GridEX1.Refetch()
            GridEX2.Refetch()
        End If
    End Sub

End Class
