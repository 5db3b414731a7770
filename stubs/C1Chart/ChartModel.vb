' Stand-in for the data and axis model of C1.Win.C1Chart, a commercial WinForms chart library
' that cannot be had here. Only the members 005_Trend calls:
' chart groups holding series of Double X/Y arrays, axes with auto ranges computed from the
' data, value labels measured with the chart's font, plot area, margins and mouse actions.
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D

Namespace C1.Win.C1Chart

    Public Enum LinePatternEnum : None : Solid : Dash : Dot : DashDot : End Enum
    Public Enum SymbolShapeEnum : None : Dot : Box : Tri : Diamond : Star : Cross : Circle : End Enum
    Public Enum PlotFilterMethodEnum : None : [Default] : Custom : End Enum
    Public Enum SeriesDisplayEnum : Show : Hide : Exclude : ExcludeHoles : End Enum
    <Flags> Public Enum AxisFlagEnum : None = 0 : AxisX = 1 : AxisY = 2 : AxisY2 = 4 : AxesAll = 7 : End Enum
    Public Enum TickLabelsEnum : None : High : Low : NextToAxis : End Enum
    Public Enum FormatEnum : NumericGeneral : NumericManual : DateManual : DateGeneral : End Enum
    Public Enum AnnotationMethodEnum : Values : ValueLabels : Mixed : End Enum
    Public Enum TickMarksEnum : None : Cross : Inside : Outside : End Enum
    Public Enum CompassEnum : North : South : East : West : End Enum

    ''' <summary>Line of a series: pattern, width and colour (a class: the code sets it through chains).</summary>
    Public Class LineStyle
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
        Public Property Thickness As Integer = 1
        Public Property Color As Color = Color.Black
    End Class

    ''' <summary>Symbol of a series. Kept, not drawn (the trend draws lines only).</summary>
    Public Class SymbolStyle
        Public Property Shape As SymbolShapeEnum = SymbolShapeEnum.None
        Public Property Size As Integer = 5
        Public Property Color As Color = Color.Black
        Public Property OutlineColor As Color = Color.Black
    End Class

    Public Class PlotArea
        Friend Chart As C1Chart
        Private mBack As Color = Color.White
        Public Property Boxed As Boolean = True
        Public Property BackColor As Color
            Get
                Return mBack
            End Get
            Set(value As Color)
                mBack = value : Chart?.Changed()
            End Set
        End Property
    End Class

    ''' <summary>Extra pixel insets of the plot inside the chart area.</summary>
    Public Class Margin
        Friend Chart As C1Chart
        Private mL, mR As Integer
        Public Property Left As Integer
            Get
                Return mL
            End Get
            Set(v As Integer)
                mL = v : Chart?.Changed()
            End Set
        End Property
        Public Property Right As Integer
            Get
                Return mR
            End Get
            Set(v As Integer)
                mR = v : Chart?.Changed()
            End Set
        End Property
    End Class

    ''' <summary>An array of Double values of one series (X or Y).</summary>
    Public Class ChartDataArray
        Friend Series As ChartDataSeries
        Friend Data As Double() = New Double() {}
        Public Property DataType As Type = GetType(Double)

        ''' <summary>Replaces the data with a copy of the given array (any numeric array; zero-length allowed).</summary>
        Public Function CopyDataIn(o As Object) As Boolean
            If o Is Nothing Then Data = New Double() {} : Changed() : Return True
            Dim a = TryCast(o, Array)
            If a Is Nothing Then Return False
            Dim d(a.Length - 1) As Double
            For i = 0 To a.Length - 1
                d(i) = Convert.ToDouble(a.GetValue(i))
            Next
            Data = d
            Changed()
            Return True
        End Function

        Public Function CopyDataOut() As Object
            Return Data.Clone()
        End Function

        Public ReadOnly Property Length As Integer
            Get
                Return Data.Length
            End Get
        End Property

        Default Public Property Item(i As Integer) As Object
            Get
                Return Data(i)
            End Get
            Set(value As Object)
                Data(i) = Convert.ToDouble(value) : Changed()
            End Set
        End Property

        Public Sub Clear()
            Data = New Double() {} : Changed()
        End Sub

        Private Sub Changed()
            Series?.Chart?.Changed()
        End Sub
    End Class

    Public Class ChartDataSeries
        Private mChart As C1Chart
        Private mDisplay As SeriesDisplayEnum = SeriesDisplayEnum.Show
        Public ReadOnly Property X As New ChartDataArray
        Public ReadOnly Property Y As New ChartDataArray
        Public Property LineStyle As New LineStyle
        Public Property SymbolStyle As New SymbolStyle
        Public Property PlotFilterMethod As PlotFilterMethodEnum

        Public Sub New()
            X.Series = Me : Y.Series = Me
        End Sub

        Public Property Display As SeriesDisplayEnum
            Get
                Return mDisplay
            End Get
            Set(value As SeriesDisplayEnum)
                mDisplay = value : mChart?.Changed()
            End Set
        End Property

        Friend Property Chart As C1Chart
            Get
                Return mChart
            End Get
            Set(value As C1Chart)
                mChart = value
            End Set
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Inherits Collection(Of ChartDataSeries)
        Friend Chart As C1Chart

        Protected Overrides Sub InsertItem(index As Integer, item As ChartDataSeries)
            item.Chart = Chart
            MyBase.InsertItem(index, item)
            Chart?.Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Chart?.Changed()
        End Sub
    End Class

    Public Class ChartData
        Public Property Hole As Object = Double.MaxValue
        Public ReadOnly Property SeriesList As New ChartDataSeriesCollection

        ''' <summary>True when y is the hole value (the line breaks there).</summary>
        Friend Function IsHole(y As Double) As Boolean
            If Double.IsNaN(y) Then Return True
            Return Hole IsNot Nothing AndAlso y = Convert.ToDouble(Hole)
        End Function
    End Class

    Public Class ChartGroup
        Public ReadOnly Property ChartData As New ChartData
    End Class

    Public Class ChartGroupsCollection
        Private ReadOnly mGroups() As ChartGroup = {New ChartGroup, New ChartGroup}
        Default Public ReadOnly Property Item(i As Integer) As ChartGroup
            Get
                Return mGroups(i)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return mGroups.Length
            End Get
        End Property
    End Class

    Public Class ValueLabel
        Public Property Value As Object
        Public Property Text As String
        ''' <summary>The measured text box (its Width is what the callers read).</summary>
        Public ReadOnly Property Rectangle As Rectangle
            Get
                Return mRect
            End Get
        End Property
        Friend mRect As Rectangle
    End Class

    Public Class ValueLabelsCollection
        Inherits Collection(Of ValueLabel)
        Friend Axis As Axis

        ''' <summary>Adds a label at a value; its box is measured at once with the chart's font.</summary>
        Public Overloads Function Add(val As Object, text As String) As Integer
            Dim vl As New ValueLabel With {.Value = val, .Text = text}
            Dim f = If(Axis?.Chart IsNot Nothing, Axis.Chart.Font, Control.DefaultFont)
            vl.mRect = New Rectangle(Point.Empty, TextRenderer.MeasureText(If(text, ""), f))
            MyBase.Add(vl)
            Axis?.Chart?.Changed()
            Return Count - 1
        End Function

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Axis?.Chart?.Changed()
        End Sub
    End Class

    ''' <summary>One axis. Min/Max follow the data while AutoMin/AutoMax are on; setting them turns auto off.</summary>
    Public Class Axis
        Friend Chart As C1Chart
        Friend Kind As AxisFlagEnum
        Private mMin As Double, mMax As Double = 1
        Private mText As String = ""

        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property AutoMajor As Boolean = True
        Public Property AutoMinor As Boolean = True
        Public Property UnitMajor As Double
        Public Property Origin As Double
        Public Property Thickness As Integer = 1
        Public Property ForeColor As Color = Color.Black
        Public Property TickLabels As TickLabelsEnum = TickLabelsEnum.NextToAxis
        Public Property TickMajor As TickMarksEnum
        Public Property TickMinor As TickMarksEnum
        Public Property AnnoFormat As FormatEnum
        Public Property AnnoFormatString As String = ""
        Public Property AnnoMethod As AnnotationMethodEnum
        Public Property Compass As CompassEnum
        Public Property Alignment As StringAlignment = StringAlignment.Center
        Public ReadOnly Property ValueLabels As New ValueLabelsCollection

        Friend Sub New(chart As C1Chart, kind As AxisFlagEnum)
            Me.Chart = chart : Me.Kind = kind : ValueLabels.Axis = Me
        End Sub

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = If(value, "") : Chart?.Changed()
            End Set
        End Property

        Public Property Min As Double
            Get
                If AutoMin Then DataRange(mMin, 0)
                Return mMin
            End Get
            Set(value As Double)
                mMin = value : AutoMin = False : Chart?.Changed()
            End Set
        End Property

        Public Property Max As Double
            Get
                If AutoMax Then DataRange(0, mMax)
                Return mMax
            End Get
            Set(value As Double)
                mMax = value : AutoMax = False : Chart?.Changed()
            End Set
        End Property

        Public Sub SetMinMax(newMin As Object, newMax As Object)
            Dim a = Convert.ToDouble(newMin), b = Convert.ToDouble(newMax)
            If a > b Then Dim t = a : a = b : b = t
            mMin = a : mMax = b : AutoMin = False : AutoMax = False
            Chart?.Changed()
        End Sub

        ''' <summary>Computes the range of the data bound to this axis (visible series, holes left out);
        ''' writes it to lo (when AutoMin) and hi (when AutoMax). No data: the stored values stay.</summary>
        Private Sub DataRange(ByRef lo As Double, ByRef hi As Double)
            If Chart Is Nothing Then Return
            Dim mn = Double.MaxValue, mx = Double.MinValue
            For g = 0 To 1
                If Kind = AxisFlagEnum.AxisY AndAlso g <> 0 Then Continue For
                If Kind = AxisFlagEnum.AxisY2 AndAlso g <> 1 Then Continue For
                Dim cd = Chart.ChartGroups(g).ChartData
                For Each s In cd.SeriesList
                    If Kind <> AxisFlagEnum.AxisX AndAlso s.Display = SeriesDisplayEnum.Hide Then Continue For
                    Dim arr = If(Kind = AxisFlagEnum.AxisX, s.X.Data, s.Y.Data)
                    For Each v In arr
                        If Kind <> AxisFlagEnum.AxisX AndAlso cd.IsHole(v) Then Continue For
                        If v < mn Then mn = v
                        If v > mx Then mx = v
                    Next
                Next
            Next
            If mn > mx Then Return
            If AutoMin Then mMin = mn
            If AutoMax Then mMax = mx
            lo = mMin : hi = mMax
        End Sub

        ''' <summary>The range used for painting, taken once per paint (auto ranges scan the data).</summary>
        Friend PaintMin, PaintMax As Double
        Friend Sub TakeRange()
            PaintMin = Min : PaintMax = Max
        End Sub

        ''' <summary>Maps a value to a pixel along [p0, p1] (p1 may be below p0) by the paint range; a zero-width range maps to p0.</summary>
        Friend Function ToPixel(v As Double, p0 As Single, p1 As Single) As Single
            If PaintMax = PaintMin Then Return p0
            Dim p = p0 + (v - PaintMin) / (PaintMax - PaintMin) * (p1 - p0)
            Return CSng(Math.Max(-100000.0, Math.Min(100000.0, p)))
        End Function
    End Class

    Public Class Area
        Friend Chart As C1Chart
        Private mLoc As Point, mSize As Size, mLocSet, mSizeSet As Boolean
        Public ReadOnly Property PlotArea As New PlotArea
        Public ReadOnly Property Margins As New Margin
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisY2 As Axis

        Friend Sub New(chart As C1Chart)
            Me.Chart = chart
            PlotArea.Chart = chart : Margins.Chart = chart
            AxisX = New Axis(chart, AxisFlagEnum.AxisX)
            AxisY = New Axis(chart, AxisFlagEnum.AxisY)
            AxisY2 = New Axis(chart, AxisFlagEnum.AxisY2)
            AxisY.Max = 10 : AxisY2.Max = 10
            AxisY.AutoMin = True : AxisY.AutoMax = True : AxisY2.AutoMin = True : AxisY2.AutoMax = True
        End Sub

        ''' <summary>Top-left of the area in the chart; (0,0) until set.</summary>
        Public Property Location As Point
            Get
                Return mLoc
            End Get
            Set(value As Point)
                mLoc = value : mLocSet = True : Chart.Changed()
            End Set
        End Property

        ''' <summary>Size of the area; the chart's client size until set.</summary>
        Public Property Size As Size
            Get
                If mSizeSet Then Return mSize
                Return New Size(Chart.ClientSize.Width - mLoc.X, Chart.ClientSize.Height - mLoc.Y)
            End Get
            Set(value As Size)
                mSize = value : mSizeSet = True : Chart.Changed()
            End Set
        End Property
    End Class

    ''' <summary>A mouse action: which axes it moves, the key and button that start it.</summary>
    Public Class Action
        Public Property Axis As AxisFlagEnum = AxisFlagEnum.AxesAll
        Public Property Modifier As Keys = Keys.None
        Public Property MouseButton As MouseButtons = MouseButtons.None
    End Class

    ''' <summary>Actions by name ("Scale", "Translate"); a name not yet seen gets a new action.</summary>
    Public Class ActionCollection
        Private ReadOnly mItems As New Dictionary(Of String, Action)(StringComparer.OrdinalIgnoreCase)
        Default Public ReadOnly Property Item(name As String) As Action
            Get
                If Not mItems.ContainsKey(name) Then mItems(name) = New Action
                Return mItems(name)
            End Get
        End Property
        Friend Function Find(name As String) As Action
            Dim a As Action = Nothing
            mItems.TryGetValue(name, a)
            Return a
        End Function
    End Class

    Public Class Interaction
        Public Property Enabled As Boolean
        Public ReadOnly Property Actions As New ActionCollection
    End Class

    Public Delegate Sub DrawDataSeriesEventHandler(sender As Object, e As DrawDataSeriesEventArgs)

    ''' <summary>Raised before a series is drawn; the line is drawn with Pen as the handler leaves it.</summary>
    Public Class DrawDataSeriesEventArgs
        Inherits EventArgs
        Public ReadOnly Property SeriesIndex As Integer
        Public Property Pen As Pen
        Friend Sub New(s As Integer, p As Pen)
            SeriesIndex = s : Pen = p
        End Sub
    End Class

End Namespace
