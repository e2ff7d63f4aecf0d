' Stand-in for C1.Win.C1Chart (ComponentOne 2D chart): chart groups, data series, data arrays,
' axes, value labels and legend, with only the members BravaNix uses. The control is in C1Chart.vb.
Imports System.Collections.ObjectModel

Namespace C1.Win.C1Chart

    Public Enum CoordinateFocusEnum
        XandYCoord
        XCoord
        YCoord
    End Enum

    ''' <summary>
    ''' Only three chart types exist, and ChartType below is a Friend field in this stub, unlike
    ''' C1Chart, where ChartGroup.ChartType is a public property covering many more types.
    ''' </summary>
    Friend Enum Chart2DTypeEnum
        XYPlot
        Bar
        Pie
    End Enum

    ''' <summary>Something drawn on a chart: a change to it redraws the chart.</summary>
    Public MustInherit Class ChartPart
        Friend Owner As C1Chart
        Friend Sub Redraw()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class LineStyle
        Inherits ChartPart
        Private _color As Color
        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                _color = value
                Redraw()
            End Set
        End Property
    End Class

    ''' <summary>One array of a series (X, Y or both as PointData); values are Single as the designer's DataTypes say.</summary>
    Public Class ChartDataArray
        Inherits ChartPart
        Private ReadOnly series As ChartDataSeries
        Private ReadOnly which As Integer ' 0 = X, 1 = Y, 2 = points

        Friend Sub New(ByVal series As ChartDataSeries, ByVal which As Integer)
            Me.series = series
            Me.which = which
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                If which = 2 Then Return New PointF(series.Xs(index), series.Ys(index))
                Return If(which = 0, series.Xs, series.Ys)(index)
            End Get
        End Property

        ''' <summary>Replaces the array's values with the given array (PointF() for PointData).</summary>
        Public Sub CopyDataIn(ByVal data As Object)
            Dim values = DirectCast(data, Array)
            Dim xs As New List(Of Single), ys As New List(Of Single)
            For Each v As Object In values
                If which = 2 Then
                    Dim p = DirectCast(v, PointF)
                    xs.Add(p.X) : ys.Add(p.Y)
                Else
                    xs.Add(Convert.ToSingle(v)) : ys.Add(Convert.ToSingle(v))
                End If
            Next
            If which <> 1 Then series.Xs = xs
            If which <> 0 Then series.Ys = ys
            series.Redraw()
        End Sub
    End Class

    Public Class ChartDataSeries
        Inherits ChartPart
        Friend Xs As New List(Of Single)
        Friend Ys As New List(Of Single)
        Private _label As String = ""
        Public ReadOnly Property LineStyle As New LineStyle
        Public ReadOnly Property X As ChartDataArray
        Public ReadOnly Property Y As ChartDataArray
        Public ReadOnly Property PointData As ChartDataArray

        Public Sub New()
            X = New ChartDataArray(Me, 0)
            Y = New ChartDataArray(Me, 1)
            PointData = New ChartDataArray(Me, 2)
        End Sub

        Friend Sub Attach(ByVal chart As C1Chart)
            Owner = chart
            LineStyle.Owner = chart
        End Sub

        Public Property Label As String
            Get
                Return _label
            End Get
            Set(ByVal value As String)
                _label = value
                Redraw()
            End Set
        End Property
    End Class

    Public Class ChartGroup
        Inherits ChartPart
        Friend ChartType As Chart2DTypeEnum = Chart2DTypeEnum.XYPlot
        Friend ClusterWidth As Single = 50
        Public ReadOnly Property ChartData As New Collection(Of ChartDataSeries)

        ''' <summary>
        ''' The series and point under (x, y) in control coordinates: the bar or pie slice that holds
        ''' the point gives distance 0; otherwise the nearest one by the focus and its pixel distance.
        ''' False with -1 indexes when the group draws nothing there.
        ''' </summary>
        Public Function CoordToDataIndex(ByVal x As Integer, ByVal y As Integer, ByVal focus As CoordinateFocusEnum,
                                         ByRef seriesIndex As Integer, ByRef pointIndex As Integer, ByRef distance As Integer) As Boolean
            seriesIndex = -1 : pointIndex = -1 : distance = Integer.MaxValue
            If Owner Is Nothing Then Return False
            For Each hit In Owner.ComputeLayout().Shapes
                If hit.Group IsNot Me Then Continue For
                Dim d = hit.DistanceTo(x, y, focus)
                If d < distance Then
                    distance = d : seriesIndex = hit.Series : pointIndex = hit.Point
                End If
            Next
            Return seriesIndex >= 0
        End Function
    End Class

    Public Class ValueLabel
        Inherits ChartPart
        Private _text As String = ""
        Friend NumericValue As Double
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Redraw()
            End Set
        End Property
    End Class

    Public Class Axis
        Inherits ChartPart
        Private _text As String = ""
        ''' <summary>
        ''' Scale settings are Friend fields in this stub, unlike C1Chart, where Min, Max, UnitMajor
        ''' and their Auto switches are public properties of the axis.
        ''' </summary>
        Friend Min, Max, UnitMajor As Double
        Friend AutoMin, AutoMax, AutoMajor As Boolean
        Friend UseValueLabels As Boolean
        Public ReadOnly Property ValueLabels As New Collection(Of ValueLabel)

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Redraw()
            End Set
        End Property
    End Class

    Public Class Area
        Inherits ChartPart
        Friend Bounds As Rectangle
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Legend
        Inherits ChartPart
        Friend Bounds As Rectangle
        Private _text As String = ""
        Friend Visible As Boolean
        ''' <summary>
        ''' The legend position is a plain string in this stub, unlike C1Chart, where Compass takes
        ''' a CompassEnum value.
        ''' </summary>
        Friend Compass As String = "East"
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                Redraw()
            End Set
        End Property
    End Class

End Namespace
