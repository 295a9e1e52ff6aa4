' Stand-in for SMSoftCharts.Gauge, a commercial gauge control that no package registry serves.
' It has only the members EasyModeForm uses and draws a plain gauge (range bands, base arc,
' scale with numbers, needle at Value, caption) into the Bitmap that DrawGauge returns.
' Angles are GDI+ angles: degrees clockwise from the positive x axis, around StartPoints.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Global.SMSoftCharts

    Public Class Gauge

        Public Enum NeedleTypes
            Pointed
        End Enum

        Public Enum NeedleColors
            Orange_White_Gradient
        End Enum

        Private Const SLOTS As Integer = 5

        Public ImageWidth As Integer = 200
        Public ImageHeight As Integer = 200
        Public Fonts As Font = New Font("Arial", 11)
        Public StartPoints As Point

        Public BaseArcColor As Color = Color.Gray
        Public BaseArcRadius As Integer = 80
        Public BaseArcWidth As Integer = 2
        Public BaseArcStart As Single = 180
        Public BaseArcSweep As Single = 180

        Public MaximumValue As Single = 100
        Public MinimumValue As Single = 0
        Public Value As Single

        Public NeedleType As NeedleTypes = NeedleTypes.Pointed
        Public NeedlePrimaryColor As NeedleColors = NeedleColors.Orange_White_Gradient
        Public NeedleSecondaryColor As Color = Color.Gray
        Public NeedleSize As Integer = 80
        Public NeedleWidth As Integer = 3

        Public ScaleNumbersRadius As Integer = 100
        Public ScaleNumbersRotation As Integer = 0

        Public InterScaleColor As Color = Color.Black
        Public InterScaleStartRadius As Integer
        Public InterScaleEndRadius As Integer
        Public InterScaleWidth As Integer

        Public MajorScaleColor As Color = Color.Black
        Public MajorScaleStartRadius As Integer
        Public MajorScaleEndRadius As Integer
        Public MajorScaleStepValue As Single = 10
        Public MajorScaleWidth As Integer = 2

        Public MinorScaleColor As Color = Color.Gray
        Public MinorScaleStartRadius As Integer
        Public MinorScaleEndRadius As Integer
        Public MinorScaleNumOfLines As Integer = 1
        Public MinorScaleWidth As Integer = 1

        ' Captions and range bands are kept per slot; CaptionIndex and RangesIndex pick the slot
        ' that the Caption…/Range… properties below read and write.
        Public CaptionIndex As Integer
        Public RangesIndex As Integer
        Private _captionText(SLOTS - 1) As String
        Private _captionColor(SLOTS - 1) As Color
        Private _captionPosition(SLOTS - 1) As Point
        Private _rangeEnabled(SLOTS - 1) As Boolean
        Private _rangeColor(SLOTS - 1) As Color
        Private _rangeStartRadius(SLOTS - 1) As Integer
        Private _rangeEndRadius(SLOTS - 1) As Integer
        Private _rangeStartValue(SLOTS - 1) As Single
        Private _rangeEndValue(SLOTS - 1) As Single

        Public Property CaptionText() As String
            Get
                Return _captionText(CaptionIndex)
            End Get
            Set(ByVal value As String)
                _captionText(CaptionIndex) = value
            End Set
        End Property

        Public Property CaptionColor() As Color
            Get
                Return _captionColor(CaptionIndex)
            End Get
            Set(ByVal value As Color)
                _captionColor(CaptionIndex) = value
            End Set
        End Property

        Public Property CaptionPosition() As Point
            Get
                Return _captionPosition(CaptionIndex)
            End Get
            Set(ByVal value As Point)
                _captionPosition(CaptionIndex) = value
            End Set
        End Property

        Public Property RangeEnabled() As Boolean
            Get
                Return _rangeEnabled(RangesIndex)
            End Get
            Set(ByVal value As Boolean)
                _rangeEnabled(RangesIndex) = value
            End Set
        End Property

        Public Property RangeColor() As Color
            Get
                Return _rangeColor(RangesIndex)
            End Get
            Set(ByVal value As Color)
                _rangeColor(RangesIndex) = value
            End Set
        End Property

        Public Property RangeStartRadius() As Integer
            Get
                Return _rangeStartRadius(RangesIndex)
            End Get
            Set(ByVal value As Integer)
                _rangeStartRadius(RangesIndex) = value
            End Set
        End Property

        Public Property RangeEndRadius() As Integer
            Get
                Return _rangeEndRadius(RangesIndex)
            End Get
            Set(ByVal value As Integer)
                _rangeEndRadius(RangesIndex) = value
            End Set
        End Property

        Public Property RangeStartValue() As Single
            Get
                Return _rangeStartValue(RangesIndex)
            End Get
            Set(ByVal value As Single)
                _rangeStartValue(RangesIndex) = value
            End Set
        End Property

        Public Property RangeEndValue() As Single
            Get
                Return _rangeEndValue(RangesIndex)
            End Get
            Set(ByVal value As Single)
                _rangeEndValue(RangesIndex) = value
            End Set
        End Property

        ' The angle of a value on the base arc; values outside Minimum..Maximum stay at the ends.
        Private Function AngleOf(ByVal v As Single) As Single
            If MaximumValue <= MinimumValue Then Return BaseArcStart
            v = Math.Max(MinimumValue, Math.Min(MaximumValue, v))
            Return BaseArcStart + (v - MinimumValue) / (MaximumValue - MinimumValue) * BaseArcSweep
        End Function

        Private Function PointAt(ByVal angle As Single, ByVal radius As Single) As PointF
            Dim a As Double = angle * Math.PI / 180
            Return New PointF(CSng(StartPoints.X + radius * Math.Cos(a)), CSng(StartPoints.Y + radius * Math.Sin(a)))
        End Function

        Private Function Circle(ByVal radius As Single) As RectangleF
            Return New RectangleF(StartPoints.X - radius, StartPoints.Y - radius, 2 * radius, 2 * radius)
        End Function

        Private Sub Tick(ByVal g As Graphics, ByVal v As Single, ByVal c As Color, ByVal w As Integer, ByVal r0 As Integer, ByVal r1 As Integer)
            Using p As New Pen(c, w)
                g.DrawLine(p, PointAt(AngleOf(v), r0), PointAt(AngleOf(v), r1))
            End Using
        End Sub

        Public Function DrawGauge() As Image
            Dim bmp As New Bitmap(Math.Max(1, ImageWidth), Math.Max(1, ImageHeight))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.Clear(Color.White)

                ' Range bands: ring sectors between their two radii and two values.
                For i As Integer = 0 To SLOTS - 1
                    If Not _rangeEnabled(i) OrElse _rangeEndRadius(i) <= 0 Then Continue For
                    Dim a0 As Single = AngleOf(_rangeStartValue(i))
                    Dim sweep As Single = AngleOf(_rangeEndValue(i)) - a0
                    If sweep = 0 Then Continue For
                    Using path As New GraphicsPath(), b As New SolidBrush(_rangeColor(i))
                        path.AddArc(Circle(_rangeEndRadius(i)), a0, sweep)
                        If _rangeStartRadius(i) > 0 Then
                            path.AddArc(Circle(_rangeStartRadius(i)), a0 + sweep, -sweep)
                        Else
                            path.AddLine(PointAt(a0 + sweep, 0), PointAt(a0, 0))
                        End If
                        path.CloseFigure()
                        g.FillPath(b, path)
                    End Using
                Next

                If BaseArcRadius > 0 Then
                    Using p As New Pen(BaseArcColor, BaseArcWidth)
                        g.DrawArc(p, Circle(BaseArcRadius), BaseArcStart, BaseArcSweep)
                    End Using
                End If
                If InterScaleWidth > 0 AndAlso InterScaleEndRadius > InterScaleStartRadius Then
                    Using p As New Pen(InterScaleColor, InterScaleWidth)
                        g.DrawArc(p, Circle(CSng((InterScaleStartRadius + InterScaleEndRadius) / 2)), BaseArcStart, BaseArcSweep)
                    End Using
                End If

                ' Scale: a major tick and its number every MajorScaleStepValue, minor ticks between.
                If MajorScaleStepValue > 0 AndAlso MaximumValue > MinimumValue Then
                    Dim steps As Integer = CInt(Math.Floor((MaximumValue - MinimumValue) / MajorScaleStepValue + 0.0001))
                    Using numBrush As New SolidBrush(MajorScaleColor)
                        For k As Integer = 0 To steps
                            Dim v As Single = MinimumValue + k * MajorScaleStepValue
                            Tick(g, v, MajorScaleColor, MajorScaleWidth, MajorScaleStartRadius, MajorScaleEndRadius)
                            If k < steps Then
                                For m As Integer = 1 To MinorScaleNumOfLines
                                    Tick(g, v + m * MajorScaleStepValue / (MinorScaleNumOfLines + 1), MinorScaleColor, MinorScaleWidth, MinorScaleStartRadius, MinorScaleEndRadius)
                                Next
                            End If
                            Dim text As String = v.ToString("0.##")
                            Dim sz As SizeF = g.MeasureString(text, Fonts)
                            Dim pt As PointF = PointAt(AngleOf(v), ScaleNumbersRadius)
                            Dim state As GraphicsState = g.Save()
                            g.TranslateTransform(pt.X, pt.Y)
                            g.RotateTransform(ScaleNumbersRotation)
                            g.DrawString(text, Fonts, numBrush, -sz.Width / 2, -sz.Height / 2)
                            g.Restore(state)
                        Next
                    End Using
                End If

                ' Needle: a pointed wedge from the centre to NeedleSize at Value.
                Dim angle As Single = AngleOf(Value)
                Dim tip As PointF = PointAt(angle, NeedleSize)
                Dim needle() As PointF = {PointAt(angle - 90, NeedleWidth), tip, PointAt(angle + 90, NeedleWidth), PointAt(angle + 180, NeedleWidth * 2)}
                Using b As New LinearGradientBrush(PointAt(angle + 90, NeedleWidth + 1), PointAt(angle - 90, NeedleWidth + 1), Color.Orange, Color.White), p As New Pen(NeedleSecondaryColor)
                    g.FillPolygon(b, needle)
                    g.DrawPolygon(p, needle)
                End Using
                Using b As New SolidBrush(NeedleSecondaryColor)
                    g.FillEllipse(b, Circle(NeedleWidth + 2))
                End Using

                For i As Integer = 0 To SLOTS - 1
                    If String.IsNullOrEmpty(_captionText(i)) Then Continue For
                    Using b As New SolidBrush(_captionColor(i))
                        g.DrawString(_captionText(i), Fonts, b, _captionPosition(i))
                    End Using
                Next
            End Using
            Return bmp
        End Function

    End Class

End Namespace
