' System.Windows.Forms.DataVisualization.Charting の代替 (Mono ではグラフ領域・系列の追加で例外になるため)
' プログラムと画面定義が使うメンバーだけを持ち、折れ線をそのまま描く
Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point = 0
        Line = 3
    End Enum

    Public Enum MarkerStyle
        None = 0
        Square = 1
        Circle = 2
        Diamond = 3
    End Enum

    Public Enum AxisType
        Primary = 0
        Secondary = 1
    End Enum

    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ''' <summary>中身が変わるとグラフに描き直させる要素の集まり。</summary>
    Public Class ChartElementCollection(Of T)
        Inherits Collections.ObjectModel.Collection(Of T)
        Friend Changed As Action = Sub()
                                   End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Changed()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            Changed()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub
    End Class

    ''' <summary>名前でも番号でも引ける要素の集まり。</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits ChartElementCollection(Of T)
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                ' A name that no element has makes First throw InvalidOperationException in this
                ' stub, whereas the real chart's named collections throw ArgumentException.
                Return Me.First(Function(x) x.Name = name)
            End Get
        End Property
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
    End Class

    Public Class Axis
        Public Property Title As String = ""
        Public Property Minimum As Double = Double.NaN
        Public Property Maximum As Double = Double.NaN
        Public Property LabelStyle As New LabelStyle
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement
        Public Property AxisX As New Axis
        Public Property AxisY As New Axis
        Public Property AxisY2 As New Axis
        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double()
        Public Sub New()
            YValues = New Double() {0}
        End Sub
        Public Sub New(ByVal xValue As Double, ByVal yValue As Double)
            Me.XValue = xValue
            Me.YValues = New Double() {yValue}
        End Sub
        ''' <summary>Y はカンマ区切りの値 (先頭を描く)。</summary>
        Public Sub New(ByVal xValue As Double, ByVal yValues As String)
            Me.XValue = xValue
            Me.YValues = yValues.Split(","c).Select(Function(s) Double.Parse(s)).ToArray()
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits ChartElementCollection(Of DataPoint)
        Public Function AddXY(ByVal xValue As Double, ByVal yValue As Double) As Integer
            Add(New DataPoint(xValue, yValue))
            Return Count - 1
        End Function
    End Class

    Public Class Series
        Inherits ChartNamedElement
        ''' <summary>
        ''' A new series starts as a Point chart in this stub, whereas the real Series defaults to
        ''' Column.
        ''' </summary>
        Public Property ChartType As SeriesChartType = SeriesChartType.Point
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public Property YAxisType As AxisType = AxisType.Primary
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public ReadOnly Property Points As New DataPointCollection
        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)
        Public Overloads Function Add(ByVal name As String) As Series
            Dim s As New Series(name)
            Add(s)
            Return s
        End Function
        ''' <summary>系列の点が変わってもグラフを描き直す。</summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Series)
            item.Points.Changed = Sub() Changed()
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class Title
        Inherits ChartNamedElement
        Public Property Text As String = ""
        Public Sub New()
        End Sub
        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class Legend
        Inherits ChartNamedElement
        Public Sub New()
        End Sub
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Chart
        Inherits Control
        Implements Global.System.ComponentModel.ISupportInitialize

        Private Shared ReadOnly Palette() As Color = {Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.DarkOrchid, Color.Goldenrod}

        Public ReadOnly Property ChartAreas As New ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New ChartNamedElementCollection(Of Title)
        Public ReadOnly Property Legends As New ChartNamedElementCollection(Of Legend)

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
            ' Only changes to series, their points and titles trigger a repaint here; adding chart
            ' areas or legends, or setting axis properties, shows up only at the next repaint,
            ' unlike the real control, which invalidates itself on such changes.
            Series.Changed = Sub() Invalidate()
            Titles.Changed = Series.Changed
        End Sub

        Public Sub BeginInit() Implements Global.System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements Global.System.ComponentModel.ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>軸の範囲 (Minimum/Maximum 指定があればそれ、なければ値の最小・最大)。</summary>
        Private Shared Function Range(ByVal values As IEnumerable(Of Double), ByVal axis As Axis) As Double()
            Dim v As Double() = values.Where(Function(d) Not Double.IsNaN(d)).ToArray()
            ' Without a set Minimum or Maximum, the axis spans exactly the lowest and highest data
            ' values (Y values 3 and 7 give 3..7). The real chart rounds to tidy interval bounds
            ' and by default starts the Y axis from zero.
            Dim lo As Double = If(Double.IsNaN(axis.Minimum), If(v.Length > 0, v.Min(), 0), axis.Minimum)
            Dim hi As Double = If(Double.IsNaN(axis.Maximum), If(v.Length > 0, v.Max(), 1), axis.Maximum)
            If hi <= lo Then hi = lo + 1
            Return New Double() {lo, hi}
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            ' Every series that has points is drawn in this one area, whatever its ChartArea and
            ' Legend names say, unlike the real control, which places each series in the area and
            ' legend it names.
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            Dim top As Integer = 5
            For Each t As Title In Titles
                g.DrawString(t.Text, Font, Brushes.Black, (Width - g.MeasureString(t.Text, Font).Width) / 2, top)
                top += Font.Height + 2
            Next
            Dim plot As New Rectangle(60, top + Font.Height + 10, Width - 120, Height - top - 3 * Font.Height - 30)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            g.DrawRectangle(Pens.Black, plot)

            Dim visible = Series.Where(Function(s) s.Points.Count > 0).ToList()
            Dim xr As Double() = Range(visible.SelectMany(Function(s) s.Points).Select(Function(p) p.XValue), area.AxisX)
            Dim yr(1)() As Double
            yr(0) = Range(visible.Where(Function(s) s.YAxisType = AxisType.Primary).SelectMany(Function(s) s.Points).Select(Function(p) p.YValues(0)), area.AxisY)
            yr(1) = Range(visible.Where(Function(s) s.YAxisType = AxisType.Secondary).SelectMany(Function(s) s.Points).Select(Function(p) p.YValues(0)), area.AxisY2)
            Dim hasY2 As Boolean = visible.Any(Function(s) s.YAxisType = AxisType.Secondary)

            '目盛 (両端の値) と軸タイトル
            Dim fmt As String = "G4"
            ' Each axis is labelled only at its two ends, with no grid lines or intermediate ticks
            ' as the real chart draws.
            g.DrawString(xr(0).ToString(fmt), Font, Brushes.Black, plot.Left - 10, plot.Bottom + 3)
            g.DrawString(xr(1).ToString(fmt), Font, Brushes.Black, plot.Right - 20, plot.Bottom + 3)
            g.DrawString(area.AxisX.Title, Font, Brushes.Black, plot.Left + (plot.Width - g.MeasureString(area.AxisX.Title, Font).Width) / 2, plot.Bottom + Font.Height + 6)
            g.DrawString(yr(0)(0).ToString(fmt), Font, Brushes.Black, 2, plot.Bottom - Font.Height)
            g.DrawString(yr(0)(1).ToString(fmt), Font, Brushes.Black, 2, plot.Top)
            g.DrawString(area.AxisY.Title, Font, Brushes.Black, 2, plot.Top - Font.Height - 4)
            If hasY2 Then
                If area.AxisY2.LabelStyle.Enabled Then
                    g.DrawString(yr(1)(0).ToString(fmt), Font, Brushes.Black, plot.Right + 2, plot.Bottom - Font.Height)
                    g.DrawString(yr(1)(1).ToString(fmt), Font, Brushes.Black, plot.Right + 2, plot.Top)
                End If
                g.DrawString(area.AxisY2.Title, Font, Brushes.Black, plot.Right - g.MeasureString(area.AxisY2.Title, Font).Width, plot.Top - Font.Height - 4)
            End If

            '系列 (折れ線と印) と凡例
            For i As Integer = 0 To visible.Count - 1
                Dim s As Series = visible(i)
                Dim r As Double() = yr(If(s.YAxisType = AxisType.Secondary, 1, 0))
                Dim pts As PointF() = s.Points.Select(Function(p) New PointF(CSng(plot.Left + (p.XValue - xr(0)) / (xr(1) - xr(0)) * plot.Width), CSng(plot.Bottom - (p.YValues(0) - r(0)) / (r(1) - r(0)) * plot.Height))).ToArray()
                ' Colours cycle through these five by the series' position among the drawn series,
                ' not through the real chart's default palette.
                Dim c As Color = Palette(i Mod Palette.Length)
                Using pen As New Pen(c, 2), brush As New SolidBrush(c)
                    If s.ChartType = SeriesChartType.Line AndAlso pts.Length > 1 Then g.DrawLines(pen, pts)
                    For Each p As PointF In pts
                        If s.MarkerStyle = MarkerStyle.Diamond Then
                            g.FillPolygon(brush, {New PointF(p.X, p.Y - 4), New PointF(p.X + 4, p.Y), New PointF(p.X, p.Y + 4), New PointF(p.X - 4, p.Y)})
                        ElseIf s.MarkerStyle <> MarkerStyle.None OrElse s.ChartType = SeriesChartType.Point Then
                            g.FillEllipse(brush, p.X - 3, p.Y - 3, 6, 6)
                        End If
                    Next
                    If Legends.Count > 0 Then
                        g.FillRectangle(brush, plot.Right - 110, plot.Top + 6 + i * (Font.Height + 2), 10, 10)
                        g.DrawString(s.Name, Font, Brushes.Black, plot.Right - 96, plot.Top + 3 + i * (Font.Height + 2))
                    End If
                End Using
            Next
        End Sub
    End Class
End Namespace
