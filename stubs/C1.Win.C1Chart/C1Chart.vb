' Stand-in for C1.Win.C1Chart.C1Chart (ComponentOne 2D chart control): a Control that reads its
' chart groups, series, value labels, axes and legend from the designer's PropBag XML and draws
' bar and pie charts with GDI+. CoordToDataIndex finds the bar or slice under a point.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Forms

Namespace C1.Win.C1Chart

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private _propBag As String = ""
        Public Property AutoScroll As Boolean
        Public ReadOnly Property ChartGroups As New Collection(Of ChartGroup)
        Public ReadOnly Property ChartArea As New Area
        Public ReadOnly Property Legend As New Legend

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            ChartArea.AxisX.Owner = Me
            ChartArea.AxisY.Owner = Me
            Legend.Owner = Me
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>The designer's chart description; setting it loads groups, series, axes and legend.</summary>
        Public Property PropBag As String
            Get
                Return _propBag
            End Get
            Set(ByVal value As String)
                _propBag = value
                LoadPropBag(value)
                Invalidate()
            End Set
        End Property

        Private Sub LoadPropBag(ByVal xml As String)
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(xml)
            ChartGroups.Clear()
            For Each gn As System.Xml.XmlElement In doc.SelectNodes("/Chart2DPropBag/ChartGroupsCollection/ChartGroup")
                Dim g As New ChartGroup With {.Owner = Me}
                If gn.GetAttribute("ChartType") <> "" Then g.ChartType = CType([Enum].Parse(GetType(Chart2DTypeEnum), gn.GetAttribute("ChartType")), Chart2DTypeEnum)
                For Each part In gn.GetAttribute("Bar").Split(","c)
                    If part.StartsWith("ClusterWidth=") Then g.ClusterWidth = Single.Parse(part.Substring(13), Globalization.CultureInfo.InvariantCulture)
                Next
                For Each sn As System.Xml.XmlElement In gn.SelectNodes("DataSerializer/DataSeriesCollection/DataSeriesSerializer")
                    Dim s As New ChartDataSeries
                    s.Attach(Me)
                    Dim ls = TryCast(sn.SelectSingleNode("LineStyle"), System.Xml.XmlElement)
                    If ls IsNot Nothing Then s.LineStyle.Color = ParseColor(ls.GetAttribute("Color"))
                    s.Label = NodeText(sn, "SeriesLabel")
                    s.Xs = Numbers(NodeText(sn, "X"))
                    s.Ys = Numbers(NodeText(sn, "Y"))
                    g.ChartData.Add(s)
                Next
                ChartGroups.Add(g)
            Next
            Dim ln = TryCast(doc.SelectSingleNode("/Chart2DPropBag/Legend"), System.Xml.XmlElement)
            If ln IsNot Nothing Then
                Legend.Visible = ln.GetAttribute("Visible") = "True"
                If ln.GetAttribute("Compass") <> "" Then Legend.Compass = ln.GetAttribute("Compass")
                Legend.Text = NodeText(ln, "Text")
                Legend.Bounds = DefaultBounds(ln)
            End If
            Dim cn = TryCast(doc.SelectSingleNode("/Chart2DPropBag/ChartArea"), System.Xml.XmlElement)
            If cn IsNot Nothing Then ChartArea.Bounds = DefaultBounds(cn)
            For Each an As System.Xml.XmlElement In doc.SelectNodes("/Chart2DPropBag/Axes/Axis")
                Dim a As Axis
                Select Case an.GetAttribute("Compass")
                    Case "South" : a = ChartArea.AxisX
                    Case "West" : a = ChartArea.AxisY
                    ' Only the South (X) and West (Y) axes are read here, so a second Y axis's
                    ' settings from the PropBag are dropped, unlike C1Chart, which has and uses
                    ' AxisY2.
                    Case Else : Continue For
                End Select
                a.Min = Number(an.GetAttribute("Min")) : a.Max = Number(an.GetAttribute("Max"))
                a.UnitMajor = Number(an.GetAttribute("UnitMajor"))
                a.AutoMin = an.GetAttribute("AutoMin") <> "False"
                a.AutoMax = an.GetAttribute("AutoMax") <> "False"
                a.AutoMajor = an.GetAttribute("AutoMajor") <> "False"
                a.UseValueLabels = an.GetAttribute("AnnoMethod") = "ValueLabels"
                a.Text = NodeText(an, "Text")
                a.ValueLabels.Clear()
                For Each vn As System.Xml.XmlElement In an.SelectNodes("ValueLabels/ValueLabel")
                    a.ValueLabels.Add(New ValueLabel With {.Owner = Me, .Text = vn.GetAttribute("Text"), .NumericValue = Number(vn.GetAttribute("Value"))})
                Next
            Next
        End Sub

        Private Shared Function NodeText(ByVal n As System.Xml.XmlNode, ByVal name As String) As String
            Dim t = n.SelectSingleNode(name)
            Return If(t Is Nothing, "", t.InnerText)
        End Function

        ''' <summary>The designer's fixed place (LocationDefault, SizeDefault); empty when it left it to the chart.</summary>
        Private Shared Function DefaultBounds(ByVal e As System.Xml.XmlElement) As Rectangle
            Dim loc = e.GetAttribute("LocationDefault").Split(","c), size = e.GetAttribute("SizeDefault").Split(","c)
            If loc.Length <> 2 OrElse size.Length <> 2 OrElse CInt(loc(0)) < 0 OrElse CInt(loc(1)) < 0 Then Return Rectangle.Empty
            Return New Rectangle(CInt(loc(0)), CInt(loc(1)), CInt(size(0)), CInt(size(1)))
        End Function

        Private Shared Function Number(ByVal s As String) As Double
            Dim d As Double
            Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d)
            Return d
        End Function

        Private Shared Function Numbers(ByVal s As String) As List(Of Single)
            Dim l As New List(Of Single)
            For Each p In s.Split(";"c)
                If p.Trim() <> "" Then l.Add(CSng(Number(p.Trim())))
            Next
            Return l
        End Function

        ''' <summary>"R, G, B" or a colour name.</summary>
        Private Shared Function ParseColor(ByVal s As String) As Color
            Dim p = s.Split(","c)
            If p.Length = 3 Then Return Color.FromArgb(CInt(p(0)), CInt(p(1)), CInt(p(2)))
            Return Color.FromName(s.Trim())
        End Function

        ''' <summary>Where everything goes at the control's present size.</summary>
        Friend Class ChartLayout
            Public Shapes As New List(Of Shape)
            Public Legend As Rectangle
            Public Plot As Rectangle
            Public XMin, XMax, YMin, YMax, YUnit As Double
        End Class

        ''' <summary>A drawn bar (Rect) or pie slice (Center, Radius, Start, Sweep in degrees).</summary>
        Friend Class Shape
            Public Group As ChartGroup
            Public Series, Point As Integer
            Public IsSlice As Boolean
            Public Rect As Rectangle
            Public Center As PointF
            Public Radius, Start, Sweep As Single

            Public Function DistanceTo(ByVal x As Integer, ByVal y As Integer, ByVal focus As CoordinateFocusEnum) As Integer
                If IsSlice Then
                    Dim dx = x - Center.X, dy = y - Center.Y
                    Dim r = Math.Sqrt(dx * dx + dy * dy)
                    Dim a = (Math.Atan2(dy, dx) * 180 / Math.PI - Start + 720) Mod 360
                    If a <= Sweep Then Return CInt(Math.Max(0, r - Radius))
                    Dim mid = (Start + Sweep / 2) * Math.PI / 180
                    Dim rr = Math.Min(r, Radius)
                    Return CInt(Math.Sqrt((x - Center.X - rr * Math.Cos(mid)) ^ 2 + (y - Center.Y - rr * Math.Sin(mid)) ^ 2)) + 1
                End If
                Dim ddx = Math.Max(0, Math.Max(Rect.Left - x, x - Rect.Right))
                Dim ddy = Math.Max(0, Math.Max(Rect.Top - y, y - Rect.Bottom))
                If focus = CoordinateFocusEnum.XCoord Then Return ddx
                Return CInt(Math.Sqrt(ddx * ddx + ddy * ddy))
            End Function
        End Class

        Private Function LegendItems() As List(Of ChartDataSeries)
            Return If(ChartGroups.Count > 0, ChartGroups(0).ChartData.ToList(), New List(Of ChartDataSeries))
        End Function

        Friend Function ComputeLayout() As ChartLayout
            Dim l As New ChartLayout
            Dim area As New Rectangle(0, 0, ClientSize.Width, ClientSize.Height)
            Dim lineH = Font.Height + 2
            If Legend.Visible Then
                Dim items = LegendItems()
                Dim w = TextRenderer.MeasureText(Legend.Text, Font).Width
                For Each s In items
                    w = Math.Max(w, TextRenderer.MeasureText(s.Label, Font).Width + 20)
                Next
                Dim h = (items.Count + If(Legend.Text <> "", 1, 0)) * lineH + 6
                If Not Legend.Bounds.IsEmpty Then
                    l.Legend = New Rectangle(Legend.Bounds.X + Math.Max(Legend.Bounds.Width - w - 6, 0) \ 2, Legend.Bounds.Y, w + 6, h)
                ElseIf Legend.Compass = "South" Then
                    l.Legend = New Rectangle((area.Width - w) \ 2, area.Bottom - h - 4, w + 6, h)
                    area.Height -= h + 8
                Else
                    l.Legend = New Rectangle(area.Right - w - 14, 20, w + 6, h)
                    area.Width -= w + 20
                End If
            End If
            If Not ChartArea.Bounds.IsEmpty Then area = ChartArea.Bounds
            If ChartGroups.Count = 0 Then Return l
            ' Only the first chart group is laid out and drawn in this stub, so a second group's
            ' series never appear, unlike C1Chart, which also draws the second chart group.
            Dim g = ChartGroups(0)
            ' Every chart type other than Pie is drawn as bars in this stub, unlike C1Chart, which
            ' draws XYPlot groups as lines and symbols and other types in their own ways.
            If g.ChartType = Chart2DTypeEnum.Pie Then
                Dim radius = CSng(Math.Max(Math.Min(area.Width, area.Height) / 2 - 18, 5))
                Dim center As New PointF(area.X + area.Width / 2.0F, area.Y + area.Height / 2.0F)
                Dim total As Double = 0
                For Each s In g.ChartData
                    If s.Ys.Count > 0 AndAlso s.Ys(0) > 0 Then total += s.Ys(0)
                Next
                Dim start As Single = -90
                For i As Integer = 0 To g.ChartData.Count - 1
                    Dim s = g.ChartData(i)
                    If total <= 0 OrElse s.Ys.Count = 0 OrElse s.Ys(0) <= 0 Then Continue For
                    Dim sweep = CSng(s.Ys(0) / total * 360)
                    l.Shapes.Add(New Shape With {.Group = g, .Series = i, .Point = 0, .IsSlice = True, .Center = center, .Radius = radius, .Start = start, .Sweep = sweep})
                    start += sweep
                Next
                Return l
            End If
            Dim ax = ChartArea.AxisX, ay = ChartArea.AxisY
            Dim labelH = Font.Height
            For Each vl In ax.ValueLabels
                labelH = Math.Max(labelH, TextRenderer.MeasureText(vl.Text, Font).Height)
            Next
            l.Plot = New Rectangle(area.X + 60, area.Y + 20, Math.Max(area.Width - 75, 10), Math.Max(area.Height - 30 - labelH, 10))
            Dim xs As New List(Of Single), ys As New List(Of Single) From {0}
            For Each s In g.ChartData
                xs.AddRange(s.Xs) : ys.AddRange(s.Ys)
            Next
            l.XMin = If(ax.AutoMin AndAlso xs.Count > 0, xs.Min() - 1, ax.Min)
            l.XMax = If(ax.AutoMax AndAlso xs.Count > 0, xs.Max() + 1, ax.Max)
            If l.XMax <= l.XMin Then l.XMax = l.XMin + 1
            l.YMin = If(ay.AutoMin, ys.Min(), ay.Min)
            Dim top = If(ay.AutoMax, ys.Max(), ay.Max)
            l.YUnit = If(ay.AutoMajor OrElse ay.UnitMajor <= 0, NiceUnit((top - l.YMin) / 5), ay.UnitMajor)
            l.YMax = If(ay.AutoMax, Math.Ceiling(top / l.YUnit) * l.YUnit, top)
            If l.YMax <= l.YMin Then l.YMax = l.YMin + l.YUnit
            Dim unitPx = l.Plot.Width / (l.XMax - l.XMin)
            Dim barW = Math.Max(CInt(unitPx * g.ClusterWidth / 100), 2)
            For i As Integer = 0 To g.ChartData.Count - 1
                Dim s = g.ChartData(i)
                For p As Integer = 0 To Math.Min(s.Xs.Count, s.Ys.Count) - 1
                    Dim cx = CInt(l.Plot.X + (s.Xs(p) - l.XMin) * unitPx)
                    Dim y0 = YPixel(l, Math.Max(l.YMin, 0)), y1 = YPixel(l, s.Ys(p))
                    l.Shapes.Add(New Shape With {.Group = g, .Series = i, .Point = p,
                        .Rect = Rectangle.FromLTRB(cx - barW \ 2, Math.Min(y0, y1), cx - barW \ 2 + barW, Math.Max(y0, y1))})
                Next
            Next
            Return l
        End Function

        Private Shared Function YPixel(ByVal l As ChartLayout, ByVal v As Double) As Integer
            v = Math.Max(l.YMin, Math.Min(l.YMax, v))
            Return CInt(l.Plot.Bottom - (v - l.YMin) / (l.YMax - l.YMin) * l.Plot.Height)
        End Function

        Private Shared Function NiceUnit(ByVal raw As Double) As Double
            If raw <= 0 Then Return 1
            Dim p = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            For Each m In {1, 2, 5, 10}
                If raw <= m * p Then Return Math.Max(m * p, 1)
            Next
            Return 10 * p
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.Clear(BackColor)
            Dim l = ComputeLayout()
            Using fore As New SolidBrush(ForeColor), forePen As New Pen(ForeColor)
                If Not l.Plot.IsEmpty Then
                    Dim ax = ChartArea.AxisX, ay = ChartArea.AxisY
                    Dim v = l.YMin
                    While v <= l.YMax + l.YUnit / 1000
                        Dim y = YPixel(l, v)
                        g.DrawLine(Pens.Gainsboro, l.Plot.Left, y, l.Plot.Right, y)
                        Dim t = v.ToString()
                        Dim sz = g.MeasureString(t, Font)
                        g.DrawString(t, Font, fore, l.Plot.Left - sz.Width - 3, y - sz.Height / 2)
                        v += l.YUnit
                    End While
                    For Each sh In l.Shapes
                        Dim s = sh.Group.ChartData(sh.Series)
                        Using b As New SolidBrush(s.LineStyle.Color)
                            g.FillRectangle(b, sh.Rect)
                        End Using
                        g.DrawRectangle(Pens.Gray, sh.Rect)
                    Next
                    g.DrawLine(forePen, l.Plot.Left, l.Plot.Top, l.Plot.Left, l.Plot.Bottom)
                    g.DrawLine(forePen, l.Plot.Left, l.Plot.Bottom, l.Plot.Right, l.Plot.Bottom)
                    Dim unitPx = l.Plot.Width / (l.XMax - l.XMin)
                    If ax.UseValueLabels Then
                        For Each vl In ax.ValueLabels
                            If vl.NumericValue < l.XMin OrElse vl.NumericValue > l.XMax Then Continue For
                            Dim sz = g.MeasureString(vl.Text, Font)
                            g.DrawString(vl.Text, Font, fore, CSng(l.Plot.X + (vl.NumericValue - l.XMin) * unitPx - sz.Width / 2), l.Plot.Bottom + 3)
                        Next
                    End If
                    If ay.Text <> "" Then
                        Dim state = g.Save()
                        g.TranslateTransform(l.Plot.Left - 30 - Font.Height, l.Plot.Top + l.Plot.Height / 2.0F)
                        g.RotateTransform(-90)
                        Dim sz = g.MeasureString(ay.Text, Font)
                        g.DrawString(ay.Text, Font, fore, -sz.Width / 2, 0)
                        g.Restore(state)
                    End If
                Else
                    For Each sh In l.Shapes
                        Using b As New SolidBrush(sh.Group.ChartData(sh.Series).LineStyle.Color)
                            g.FillPie(b, sh.Center.X - sh.Radius, sh.Center.Y - sh.Radius, sh.Radius * 2, sh.Radius * 2, sh.Start, sh.Sweep)
                        End Using
                        g.DrawPie(Pens.White, sh.Center.X - sh.Radius, sh.Center.Y - sh.Radius, sh.Radius * 2, sh.Radius * 2, sh.Start, sh.Sweep)
                    Next
                End If
                If Legend.Visible Then
                    Dim y = l.Legend.Y + 3
                    Dim lineH = Font.Height + 2
                    If Legend.Text <> "" Then
                        g.DrawString(Legend.Text, Font, fore, l.Legend.X + 3, y)
                        y += lineH
                    End If
                    For Each s In LegendItems()
                        Using b As New SolidBrush(s.LineStyle.Color)
                            g.FillRectangle(b, l.Legend.X + 3, y + 2, 12, lineH - 5)
                        End Using
                        g.DrawString(s.Label, Font, fore, l.Legend.X + 20, y)
                        y += lineH
                    Next
                End If
            End Using
        End Sub
    End Class

End Namespace
