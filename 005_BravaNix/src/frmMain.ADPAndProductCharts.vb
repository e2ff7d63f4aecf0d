' Plots certified-product counts per system group and turns clicks on chart bars into customer
' filters on the two grids. LoadChart5 counts system codes on in-range profiles and draws one bar
' per group. The two MouseUp handlers map a clicked bar back to the customers behind it. Each path
' writes "Y" or "N" into every customer row's NotUsed1 field, then filters GridEX1 and GridEX2 to
' "Y" rows. All three rely on currUUID, ChartStartDate and ChartEndDate from the form. The
' certified-products handler reuses the bar heights that LoadChart5 plotted.
Partial Public Class frmMain

    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Flags the customers behind a clicked bar of c1ChartADPOrder2 and narrows both grids to them.
    ''' Series 0 stands for profiles whose ADPOrder is "Y", and series 1 for all other ordering
    ''' profiles.
    ''' </summary>
    Private Sub c1ChartADPOrder2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartADPOrder2.MouseUp

        ' Starting at -1 means that if no hit index is written, the values fall outside the guard
        ' below and nothing happens.
        Dim seriesIndex As Integer = -1
        Dim pointIndex As Integer = -1
        Dim distance As Integer = -1

        ' With the Y-coordinate focus, the hit test fills the three variables with the series,
        ' point and pixel distance nearest the mouse position.
        c1ChartADPOrder2.ChartGroups(0).CoordToDataIndex(e.X, e.Y, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, seriesIndex, pointIndex, distance)

        ' Only a click that lands exactly on the first point of series 0 or 1 (distance 0) acts;
        ' clicks on empty chart area are ignored.
        If (seriesIndex >= 0) And (seriesIndex <= 1) And (pointIndex = 0) And (distance = 0) Then

            Dim MessageStr As String = ""

            MessageStr += "Data Series Index = " + seriesIndex.ToString + vbCrLf
            MessageStr += "Type = " + c1ChartADPOrder2.ChartGroups(0).ChartData(seriesIndex).Label + vbCrLf
            MessageStr = MessageStr & "Value = " & c1ChartADPOrder2.ChartGroups(0).ChartData(seriesIndex).Y(0)

            Dim custTable As DataTable = Customer_ds.Customer
            Dim profTable As DataTable = Profile_ds.Profile

            Dim RowT1 As DataRow
            Dim Row1t As Integer
            Dim ProfOKF As Boolean

            Dim RowT2 As DataRow
            Dim Row2t As Integer
            Dim Rowd As Date

            For Row1t = 0 To custTable.Rows.Count - 1
                RowT1 = custTable.Rows(Row1t)

                ' The flag is reset for each customer, so it reflects only that customer's own
                ' profiles.
                ProfOKF = False

                ' Only active customers of the current UUID can be flagged; all others fall
                ' through and are marked "N" below.
                If (RowT1.Item("UUID") = currUUID) And (RowT1.Item("RecordStatus") <> "Delete") And (RowT1.Item("RecordStatus") <> "Inactive") Then

                    ' Each qualifying customer rescans the whole profile table, so the work grows
                    ' with customers times profiles.
                    For Row2t = 0 To profTable.Rows.Count - 1
                        RowT2 = profTable.Rows(Row2t)

                        ' A profile counts only when it belongs to this customer and is active,
                        ' and when PlaceOrderItem is neither "N" nor empty.
                        If (RowT2.Item("UUID") = currUUID) And (RowT2.Item("CustomerID") = RowT1.Item("ID")) And (RowT2.Item("RecordStatus") <> "Delete") And (RowT2.Item("RecordStatus") <> "Inactive") And (RowT2.Item("PlaceOrderItem") <> "N") And (RowT2.Item("PlaceOrderItem") <> "") Then
                            Rowd = RowT2.Item("CreateDateTime")
                            ' The date window includes both ends, so a profile created exactly at
                            ' ChartStartDate or ChartEndDate still counts.
                            If (Rowd >= ChartStartDate) And (Rowd <= ChartEndDate) Then
                                ' A single matching profile is enough to flag the customer. Later
                                ' profiles can set the flag but never clear it.
                                If (RowT2.Item("ADPOrder") = "Y") Then
                                    If (seriesIndex = 0) Then
                                        ProfOKF = True
                                    End If
                                Else
                                    If (seriesIndex = 1) Then
                                        ProfOKF = True
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If

                ' Every customer row is overwritten, so flags from an earlier click or chart are
                ' fully replaced, not merged.
                If ProfOKF Then
                    RowT1.Item("NotUsed1") = "Y"
                Else
                    RowT1.Item("NotUsed1") = "N"
                End If
            Next

            ' The grid filter picks its column by position, not by name. Adding or reordering grid
            ' columns changes which column is tested for "Y".
            Dim MyFilter As New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), Janus.Windows.GridEX.ConditionOperator.Equal, "Y")
            Me.GridEX2.RootTable.ApplyFilter(MyFilter)
            Dim MyFilter2 As New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), Janus.Windows.GridEX.ConditionOperator.Equal, "Y")
            Me.GridEX1.RootTable.ApplyFilter(MyFilter2)

            ' Refetch reloads the grid rows so the NotUsed1 values just written are shown under
            ' the new filter.
            GridEX1.Refetch()
            GridEX2.Refetch()
        End If
    End Sub

    ''' <summary>
    ''' Builds the certified-products chart and marks as "Y" every customer with at least one
    ''' in-range profile that names any system code. The two grids are then narrowed to those
    ''' customers.
    ''' </summary>
    Private Sub LoadChart5()

        ' Fixed positions and heights shrink both grids so the chart panel above them has room.
        Me.GridEX1.Top = 280
        Me.GridEX2.Top = 280

        Me.GridEX1.Height = 170
        Me.GridEX2.Height = 170

        Me.plCustomerReport.Hide()
        Me.plReports.Show()
        Me.plReports.BringToFront()

        ' This runs before the loops read ChartStartDate and ChartEndDate to filter profiles by
        ' date.
        Call CheckStartAndEndDate()

        ' Only the certified-products chart stays visible; the other report charts share the same
        ' panel.
        Me.c1ChartTotalProfiles.Visible = False
        Me.c1ChartFollowUpProfile.Visible = False
        Me.c1ChartOrdered.Visible = False
        Me.c1ChartADPOrder1.Visible = False
        Me.c1ChartADPOrder2.Visible = False
        Me.c1ChartCertifiedProducts.Visible = True
        Me.c1ChartConversionRate.Visible = False

        ' Both arrays have six slots (bounds 0 to 5), but only indexes 0 to 4 are used. These
        ' match the five chart series and their axis labels.
        Dim sysProd(5) As Integer
        Dim sysText(5) As String

        ' Label order must match count order: sysText(i) labels the bar that shows sysProd(i).
        sysText(0) = "180"
        sysText(1) = "Polishing Peel/" + vbCrLf + "Revealing Gel"
        sysText(2) = "TPW"
        sysText(3) = "Science of Youth"
        sysText(4) = "Other"

        ' Integer arrays already start at zero, so this loop only makes the starting counts
        ' explicit.
        For Idx As Integer = 0 To 4 Step 1
            sysProd(Idx) = 0
        Next

        Dim profTable As DataTable = Profile_ds.Profile
        Dim totprofTable As Integer = 0

        Dim RowT2 As DataRow
        Dim Row2t As Integer
        Dim Rowd As Date
        Dim RowID As Integer

        For Row1t As Integer = 0 To Customer_ds.Customer.Rows.Count - 1

            ' Set when any in-range profile of this customer adds to any group.
            Dim profOKF As Boolean = False

            If (Customer_ds.Customer.Rows(Row1t).Item("UUID") = currUUID) And (Customer_ds.Customer.Rows(Row1t).Item("RecordStatus") <> "Delete") And (Customer_ds.Customer.Rows(Row1t).Item("RecordStatus") <> "Inactive") Then
                RowID = Customer_ds.Customer.Rows(Row1t).Item("ID")

                For Row2t = 0 To profTable.Rows.Count - 1
                    RowT2 = profTable.Rows(Row2t)

                    If (RowT2.Item("UUID") = currUUID) And (RowT2.Item("CustomerID") = RowID) And (RowT2.Item("RecordStatus") <> "Delete") And (RowT2.Item("RecordStatus") <> "Inactive") Then
                        Rowd = RowT2.Item("CreateDateTime")
                        If (Rowd >= ChartStartDate) And (Rowd <= ChartEndDate) Then
                            ' Snapshot of group 1's total before this profile. The halving below
                            ' then affects only the increments this profile adds.
                            Dim pair As Integer = sysProd(1)

                            ' Each of the four system columns is classified on its own, so one
                            ' profile can add to several groups, or several times to one. "101"
                            ' goes to group 0, "045" or "047" to group 1, "102" to group 2, "106"
                            ' to group 3, and any other non-empty code to group 4; an empty code
                            ' adds nothing.
                            If (RowT2.Item("RecommendedSystem") = "101") Then
                                sysProd(0) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("RecommendedSystem") = "045") Or (RowT2.Item("RecommendedSystem") = "047") Then
                                sysProd(1) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("RecommendedSystem") = "102") Then
                                sysProd(2) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("RecommendedSystem") = "106") Then
                                sysProd(3) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("RecommendedSystem") <> "") Then
                                sysProd(4) += 1
                                profOKF = True
                            End If

                            ' Same classification as for RecommendedSystem, applied to the first
                            ' additional system.
                            If (RowT2.Item("AdditionalSystem1") = "101") Then
                                sysProd(0) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem1") = "045") Or (RowT2.Item("AdditionalSystem1") = "047") Then
                                sysProd(1) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem1") = "102") Then
                                sysProd(2) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem1") = "106") Then
                                sysProd(3) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem1") <> "") Then
                                sysProd(4) += 1
                                profOKF = True
                            End If

                            ' Same classification, applied to the second additional system.
                            If (RowT2.Item("AdditionalSystem2") = "101") Then
                                sysProd(0) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem2") = "045") Or (RowT2.Item("AdditionalSystem2") = "047") Then
                                sysProd(1) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem2") = "102") Then
                                sysProd(2) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem2") = "106") Then
                                sysProd(3) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem2") <> "") Then
                                sysProd(4) += 1
                                profOKF = True
                            End If

                            ' Same classification, applied to the third additional system.
                            If (RowT2.Item("AdditionalSystem3") = "101") Then
                                sysProd(0) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem3") = "045") Or (RowT2.Item("AdditionalSystem3") = "047") Then
                                sysProd(1) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem3") = "102") Then
                                sysProd(2) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem3") = "106") Then
                                sysProd(3) += 1
                                profOKF = True
                            ElseIf (RowT2.Item("AdditionalSystem3") <> "") Then
                                sysProd(4) += 1
                                profOKF = True
                            End If

                            ' Example: with pair = 3, a profile holding 045 and 047 raises
                            ' sysProd(1) to 5, and 3 + (5 - 3) \ 2 = 4. Three such codes give 3 +
                            ' 3 \ 2 = 4. The profile still flags its customer even when its lone
                            ' code adds nothing.
                            If (sysProd(1) > 0) Then
                                ' Only this profile's share is halved, so its 045 and 047 together
                                ' count once and a lone 045 or 047 counts 0.
                                sysProd(1) = pair + (sysProd(1) - pair) \ 2
                            End If

                        End If
                    End If
                Next

            End If

            ' Each customer row gets a flag, including rows of other UUIDs, which receive "N".
            If profOKF Then
                Me.Customer_ds.Customer.Rows(Row1t).Item("NotUsed1") = "Y"
            Else
                Me.Customer_ds.Customer.Rows(Row1t).Item("NotUsed1") = "N"
            End If

        Next

        Dim mySeries As C1.Win.C1Chart.ChartDataSeries
        Dim i As Integer

        Dim PD() As PointF

        ' Each series holds a single point at X = i + 1 with the group count as Y. For example, 7
        ' counts of "102" give series 2 the point (3, 7). Series 0 to 4 and value labels 0 to 4
        ' must already exist on the chart; the code indexes them but never creates them.
        For i = 0 To 4 Step 1
            mySeries = Me.c1ChartCertifiedProducts.ChartGroups(0).ChartData(i)
            ' Resetting every bar to the base colour clears any highlight left by an earlier
            ' click.
            mySeries.LineStyle.Color = Color.FromArgb(232, 219, 166)

            ReDim PD(0)
            ' Formatting and reparsing simply turns the Integer values into Single for the PointF.
            PD(0) = New PointF(Single.Parse((i + 1).ToString), Single.Parse(sysProd(i).ToString)) ' First Point

            ' CopyDataIn takes an Object, so the PointF array is passed through an Object
            ' variable.
            Dim PD2 As Object = PD

            mySeries.PointData.CopyDataIn(PD2)

            Me.c1ChartCertifiedProducts.ChartArea.AxisX.ValueLabels.Item(i).Text = sysText(i).ToString

        Next

        ' Update redraws the chart with the new points and labels.
        Me.c1ChartCertifiedProducts.Update()

        ' Grids are filtered to the flags written above, again by column position.
        Dim MyFilter As New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), Janus.Windows.GridEX.ConditionOperator.Equal, "Y")
        Me.GridEX2.RootTable.ApplyFilter(MyFilter)
        Dim MyFilter2 As New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), Janus.Windows.GridEX.ConditionOperator.Equal, "Y")
        Me.GridEX1.RootTable.ApplyFilter(MyFilter2)

        GridEX1.Refetch()
        GridEX2.Refetch()


    End Sub

    ''' <summary>
    ''' On a click on one certified-products bar, highlights that bar and re-flags customers so that
    ''' only those with an in-range profile code in the clicked group are marked "Y". It relies on
    ''' the bar heights that LoadChart5 plotted.
    ''' </summary>
    Private Sub c1ChartCertifiedProducts_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c1ChartCertifiedProducts.MouseUp

        Dim seriesIndex As Integer = -1
        Dim pointIndex As Integer = -1
        Dim distance As Integer = -1

        ' Same hit test as the ADP chart, using the Y-coordinate focus.
        c1ChartCertifiedProducts.ChartGroups(0).CoordToDataIndex(e.X, e.Y, C1.Win.C1Chart.CoordinateFocusEnum.YCoord, seriesIndex, pointIndex, distance)

        ' Any of the five group series can be clicked, but only directly on its single point.
        If (seriesIndex >= 0) And (seriesIndex <= 4) And (pointIndex = 0) And (distance = 0) Then

            Dim mySeries As C1.Win.C1Chart.ChartDataSeries
            ' Each series is visited so that every bar is recoloured. Only the clicked one
            ' triggers the customer rescan.
            For i As Integer = 0 To 4 Step 1
                mySeries = Me.c1ChartCertifiedProducts.ChartGroups(0).ChartData(i)

                If (i <> seriesIndex) Then
                    ' Unclicked bars return to the base colour used by LoadChart5.
                    mySeries.LineStyle.Color = Color.FromArgb(232, 219, 166)
                Else
                    ' The clicked bar is drawn in the highlight colour, and its group drives the
                    ' flags below.
                    mySeries.LineStyle.Color = Color.FromArgb(165, 187, 234)

                    ' The counts are rebuilt with the same rules as LoadChart5 but are never
                    ' plotted here. Only the profOKF decisions feed the grids.
                    Dim sysProd(5) As Integer
                    Dim sysText(5) As String

                    sysText(0) = "180"
                    sysText(1) = "Polishing Peel/" + vbCrLf + "Revealing Gel"
                    sysText(2) = "TPW"
                    sysText(3) = "Science of Youth"
                    sysText(4) = "Other"

                    For Idx As Integer = 0 To 4 Step 1
                        sysProd(Idx) = 0
                    Next

                    Dim profTable As DataTable = Profile_ds.Profile
                    Dim totprofTable As Integer = 0

                    Dim RowT2 As DataRow
                    Dim Row2t As Integer
                    Dim Rowd As Date
                    Dim RowID As Integer

                    For Row1t As Integer = 0 To Customer_ds.Customer.Rows.Count - 1
                        ' Reset per customer, so only this customer's profiles can flag it.
                        Dim profOKF As Boolean = False

                        If (Customer_ds.Customer.Rows(Row1t).Item("UUID") = currUUID) And (Customer_ds.Customer.Rows(Row1t).Item("RecordStatus") <> "Delete") And (Customer_ds.Customer.Rows(Row1t).Item("RecordStatus") <> "Inactive") Then
                            RowID = Customer_ds.Customer.Rows(Row1t).Item("ID")

                            For Row2t = 0 To profTable.Rows.Count - 1
                                RowT2 = profTable.Rows(Row2t)

                                If (RowT2.Item("UUID") = currUUID) And (RowT2.Item("CustomerID") = RowID) And (RowT2.Item("RecordStatus") <> "Delete") And (RowT2.Item("RecordStatus") <> "Inactive") Then
                                    Rowd = RowT2.Item("CreateDateTime")
                                    If (Rowd >= ChartStartDate) And (Rowd <= ChartEndDate) Then
                                        ' Same snapshot-and-halve step as in LoadChart5; it has no
                                        ' effect on the flags.
                                        Dim pair As Integer = sysProd(1)
                                        If (RowT2.Item("RecommendedSystem") = "101") Then
                                            sysProd(0) += 1
                                            ' Unlike LoadChart5, a code flags the customer only
                                            ' when its group equals i, the clicked series index.
                                            If (i = 0) Then profOKF = True
                                        ElseIf (RowT2.Item("RecommendedSystem") = "045") Or (RowT2.Item("RecommendedSystem") = "047") Then
                                            sysProd(1) += 1
                                            If (i = 1) Then profOKF = True
                                        ElseIf (RowT2.Item("RecommendedSystem") = "102") Then
                                            sysProd(2) += 1
                                            If (i = 2) Then profOKF = True
                                        ElseIf (RowT2.Item("RecommendedSystem") = "106") Then
                                            sysProd(3) += 1
                                            If (i = 3) Then profOKF = True
                                        ElseIf (RowT2.Item("RecommendedSystem") <> "") Then
                                            sysProd(4) += 1
                                            If (i = 4) Then profOKF = True
                                        End If

                                        If (RowT2.Item("AdditionalSystem1") = "101") Then
                                            sysProd(0) += 1
                                            If (i = 0) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem1") = "045") Or (RowT2.Item("AdditionalSystem1") = "047") Then
                                            sysProd(1) += 1
                                            If (i = 1) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem1") = "102") Then
                                            sysProd(2) += 1
                                            If (i = 2) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem1") = "106") Then
                                            sysProd(3) += 1
                                            If (i = 3) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem1") <> "") Then
                                            sysProd(4) += 1
                                            If (i = 4) Then profOKF = True
                                        End If

                                        If (RowT2.Item("AdditionalSystem2") = "101") Then
                                            sysProd(0) += 1
                                            If (i = 0) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem2") = "045") Or (RowT2.Item("AdditionalSystem2") = "047") Then
                                            sysProd(1) += 1
                                            If (i = 1) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem2") = "102") Then
                                            sysProd(2) += 1
                                            If (i = 2) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem2") = "106") Then
                                            sysProd(3) += 1
                                            If (i = 3) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem2") <> "") Then
                                            sysProd(4) += 1
                                            If (i = 4) Then profOKF = True
                                        End If

                                        If (RowT2.Item("AdditionalSystem3") = "101") Then
                                            sysProd(0) += 1
                                            If (i = 0) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem3") = "045") Or (RowT2.Item("AdditionalSystem3") = "047") Then
                                            sysProd(1) += 1
                                            If (i = 1) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem3") = "102") Then
                                            sysProd(2) += 1
                                            If (i = 2) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem3") = "106") Then
                                            sysProd(3) += 1
                                            If (i = 3) Then profOKF = True
                                        ElseIf (RowT2.Item("AdditionalSystem3") <> "") Then
                                            sysProd(4) += 1
                                            If (i = 4) Then profOKF = True
                                        End If

                                        ' Example: pair = 2 and one lone 047 gives 2 + (3 - 2) \ 2
                                        ' = 2.
                                        If (sysProd(1) > 0) Then
                                            sysProd(1) = pair + (sysProd(1) - pair) \ 2
                                        End If

                                    End If
                                End If
                            Next

                        End If

                        ' Each customer row is rewritten, so the previous selection is fully
                        ' replaced by the clicked group.
                        If profOKF Then
                            Me.Customer_ds.Customer.Rows(Row1t).Item("NotUsed1") = "Y"
                        Else
                            Me.Customer_ds.Customer.Rows(Row1t).Item("NotUsed1") = "N"
                        End If

                    Next

                End If

                ' Every series gets its point rewritten with its own current Y(0) at X = i + 1, so
                ' bar heights stay as LoadChart5 set them. If LoadChart5 has not run, the heights
                ' are whatever the chart already held.
                Dim PD() As PointF
                ReDim PD(0)
                PD(0) = New PointF(Single.Parse((i + 1).ToString), Single.Parse(Me.c1ChartCertifiedProducts.ChartGroups(0).ChartData(i).Y(0).ToString)) ' First Point

                Dim PD2 As Object = PD
                mySeries.PointData.CopyDataIn(PD2)

            Next

            ' Grids are narrowed to the customers flagged for the clicked group, using the same
            ' column positions as LoadChart5.
            Dim MyFilter As New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX2.RootTable.Columns(20), Janus.Windows.GridEX.ConditionOperator.Equal, "Y")
            Me.GridEX2.RootTable.ApplyFilter(MyFilter)
            Dim MyFilter2 As New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX1.RootTable.Columns(11), Janus.Windows.GridEX.ConditionOperator.Equal, "Y")
            Me.GridEX1.RootTable.ApplyFilter(MyFilter2)

            ' Refetch reloads both grids so the updated flags are displayed under the filter.
            GridEX1.Refetch()
            GridEX2.Refetch()

        End If

    End Sub

End Class
