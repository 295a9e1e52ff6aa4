' Fills the language picker from translated resources, keeps a reference to the owning MainForm,
' draws semicircular dial images into PictureBox1 with an SMSoftCharts Gauge, and refills the
' group and device combo boxes. Call Initial before the drawing or list methods, because
' DrawEnvLimitGauge reads _mainForm._sysConfig and updateGrpDevList reads _mainForm's group and
' device data. Each draw call builds a fresh Gauge, writes a numeric readout into LoadGaugeLabel
' above the dial, renders a bitmap, copies it into PictureBox1 and disposes the previous image.
' updateGrpDevList ends by running the device-selected and bank-button handlers so that the views
' they drive follow the refilled lists.
#Region "ImPORTS Region"

Imports UtilLib
Imports BaseClasses
Imports System.Net.Sockets
Imports System.Net.IPAddress
Imports System.Threading
Imports System.Convert
Imports SysConfig
Imports SMSoftCharts
Imports System.Drawing
#End Region

Partial Public Class EasyModeForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents tableLayoutPanel05PduStatusButtons As System.Windows.Forms.TableLayoutPanel


#Region "Initial Form Controls"

    ''' <summary>
    ''' Stores the translation and, only when it is not Nothing, replaces the language combo items
    ''' with three translated entries in a fixed order, so item indexes 0, 1 and 2 map to MSG00920,
    ''' MSG00925 and MSG00930. When trans is Nothing the existing items stay, and DrawEnvLimitGauge
    ''' falls back to matching the literal "Current" in captions.
    ''' </summary>
    Public Sub SetTrans(ByRef trans As Translation)
        _translation = trans
        If _translation Is Nothing = False Then
            Me.LanguageComboBox.Items.Clear()
            Me.LanguageComboBox.Items.Add(_translation.LoadResourceString("MSG00920"))
            Me.LanguageComboBox.Items.Add(_translation.LoadResourceString("MSG00925"))
            Me.LanguageComboBox.Items.Add(_translation.LoadResourceString("MSG00930"))

        End If
    End Sub


    ''' <summary>
    ''' Only stores the parent form. The gauge and list methods dereference _mainForm, so this must
    ''' run before they are called.
    ''' </summary>
    Public Sub Initial(ByRef parent As MainForm)
        _mainForm = parent
    End Sub


    ''' <summary>
    ''' Draws a half-circle dial from 0 to max with three bands and the needle at curval: green from
    ''' 0 to warning, yellow from warning to critical, red from critical to max. For example, a
    ''' 400x300 PictureBox gives X = 160, Y = 180, radius 160, centre (200, 240), and a label top of
    ''' 240 - 160 - 60 = 20.
    ''' </summary>
    Public Sub DrawCurrentLoadGauge(ByVal caption As String, ByVal max As Single, ByVal warning As Single, ByVal critical As Single, ByVal curval As Single, ByVal force As Boolean)

        LoadGaugeLabel.Visible = True

        Dim x0 As Point
        ' Create a new SMSoftCharts.Gauge object and update its properties:
        Dim g As New Gauge

        With g

            g.ImageWidth = PictureBox1.Width
            g.ImageHeight = PictureBox1.Height
            ' The 40-pixel side margin and 120-pixel vertical margin leave space outside the arc
            ' for scale numbers at radius + 20 and for the caption below the centre.
            Dim X As Integer = CInt(g.ImageWidth / 2 - 40)

            Dim Y As Integer = g.ImageHeight - 120


            ' The smaller of the two limits is used so the arc fits both the width and the height
            ' of the picture box.
            Dim radius As Integer = Math.Min(X, Y)
            ' This size fits Into the PictureBox including the shadow

            x0.X = CInt(g.ImageWidth / 2)
            ' The centre sits 60 pixels above the bottom edge, which leaves room for the caption
            ' placed 25 pixels below it.
            x0.Y = g.ImageHeight - 60


            '''' Font and Text
            g.Fonts = New System.Drawing.Font("Arial", 11)
            g.StartPoints = x0
            g.CaptionIndex = 0
            g.CaptionColor = System.Drawing.Color.OrangeRed
            g.CaptionText = caption
            g.CaptionPosition = New Point(x0.X - 45, x0.Y + 25)
            ' -----------------------------------------------------------------------------------
            Me.LoadGaugeLabel.ForeColor = System.Drawing.Color.Brown
            ' "n1" gives one decimal with culture group separators, so 1234.56 shows as "1,234.6W"
            ' under an English culture.
            LoadGaugeLabel.Text = curval.ToString("n1") + "W"
            ' Keeps the label's X and moves it 60 pixels above the top of the arc, so it follows
            ' the radius as the box resizes.
            Me.LoadGaugeLabel.Location = New Point(Me.LoadGaugeLabel.Location.X, x0.Y - radius - 60)


            '''' Base Arc
            g.BaseArcColor = Color.Gray
            g.BaseArcRadius = radius  ' Gauge outer boundary
            g.BaseArcWidth = 2
            ' A start of 180 with a sweep of 180 gives a half-circle dial whose flat side passes
            ' through x0.
            g.BaseArcStart = 180
            g.BaseArcSweep = 180
            ' -----------------------------------------------------------------------------------

            '''' Boundary Values (Maximum/Minimum)
            g.MaximumValue = max
            ' The minimum is fixed at 0, so the three bands only line up when 0 <= warning <=
            ' critical <= max.
            g.MinimumValue = 0

            '''' Needle
            g.NeedleType = SMSoftCharts.Gauge.NeedleTypes.Pointed
            g.NeedlePrimaryColor = SMSoftCharts.Gauge.NeedleColors.Orange_White_Gradient
            g.NeedleSecondaryColor = System.Drawing.Color.Gray 'set to NeedleColor.Custom
            g.NeedleSize = radius + 5    'pretty big needle
            g.NeedleWidth = 3
            ' -----------------------------------------------------------------------------------

            '''' Scale Numbers (Maximum/Minimum)

            g.ScaleNumbersRadius = radius + 20
            g.ScaleNumbersRotation = 0
            ' -----------------------------------------------------------------------------------

            ' -----------------------------------------------------------------------------------
            g.InterScaleColor = System.Drawing.Color.Black
            g.InterScaleStartRadius = radius    'so the gradient extends to the outer boundary of the arc
            g.InterScaleEndRadius = radius + 5
            g.InterScaleWidth = 0
            ' -----------------------------------------------------------------------------------

            '''' Major Scale
            g.MajorScaleColor = System.Drawing.Color.Black
            g.MajorScaleStartRadius = radius    'major scale starts at the outer boundary of the arc
            g.MajorScaleEndRadius = radius + 10
            ' Ticks fall every 2 units, so max = 20 gives 11 major marks (0, 2, ..., 20), and a
            ' large max gives a dense scale.
            g.MajorScaleStepValue = 2
            g.MajorScaleWidth = 2
            ' -----------------------------------------------------------------------------------

            '''' Minor Scale
            g.MinorScaleColor = System.Drawing.Color.Gray
            g.MinorScaleStartRadius = radius 'minor scale starts at the outer boundary of the arc
            g.MinorScaleEndRadius = radius + 5
            g.MinorScaleNumOfLines = 1
            g.MinorScaleWidth = 1
            ' -----------------------------------------------------------------------------------

            '''' Range Band (Normal)
            g.RangesIndex = 0
            g.RangeEnabled = True
            g.RangeColor = System.Drawing.Color.LawnGreen
            ' Running from radius 10 out to the arc radius makes each band fill almost the whole
            ' wedge.
            g.RangeStartRadius = 10 'make it a gradient band for a 3D look
            g.RangeEndRadius = radius
            g.RangeStartValue = 0
            g.RangeEndValue = warning
            ' -----------------------------------------------------------------------------------

            '''' Range Band (Warning)
            g.RangesIndex = 1
            g.RangeEnabled = True
            g.RangeColor = System.Drawing.Color.Yellow
            g.RangeStartRadius = 10
            g.RangeEndRadius = radius
            g.RangeStartValue = warning
            g.RangeEndValue = critical
            ' -----------------------------------------------------------------------------------

            '''' Range Band (Critical)
            g.RangesIndex = 2
            g.RangeEnabled = True
            g.RangeColor = System.Drawing.Color.Red
            g.RangeStartRadius = 10
            g.RangeEndRadius = radius
            g.RangeStartValue = critical
            g.RangeEndValue = max
            ' -----------------------------------------------------------------------------------

            '''' Value
            g.Value = curval ' default value
            ' -----------------------------------------------------------------------------------
        End With


        ' Draw the gauge and copy the Bitmap to the Picture control.
        Dim canvas As Bitmap
        ' DrawGauge's result is copied into a new Bitmap for the picture box. The old image is
        ' disposed only after it has been replaced, so the control never shows a disposed image,
        ' and the rendered canvas can then be released.
        canvas = CType(g.DrawGauge, Bitmap)
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = New System.Drawing.Bitmap(CType(canvas, System.Drawing.Image))
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' Dispose
        canvas.Dispose()
        canvas = Nothing
        g = Nothing


    End Sub


    ''' <summary>
    ''' Draws a dial for either of two kinds of caption. Kind 0 is chosen when the caption contains
    ''' the translated MSG00730 text (or "Current" with no translation loaded); any other caption is
    ''' treated as a temperature. Kind 0, or a TemperatureTransform of 0, shows raw values on
    ''' 0..max: yellow from 0 to low, green from low to high, yellow from high to max. Otherwise
    ''' low, high and curval pass through getUserTemperature on a fixed 30..270 scale.
    ''' </summary>
    Public Sub DrawEnvLimitGauge(ByVal caption As String, ByVal max As Single, ByVal low As Single, ByVal high As Single, ByVal curval As Single, ByVal force As Boolean)

        ' Read once per call from MainForm's configuration, so Initial must have run first.
        Dim TemperatureTransform As Integer = _mainForm._sysConfig.getTemperatureTransform


        Dim dtype As Integer
        If _translation Is Nothing = False Then
            If caption.Contains(_translation.LoadResourceString("MSG00730")) Then
                dtype = 0
            Else
                dtype = 1
            End If
        Else
            If caption.Contains("Current") Then
                dtype = 0
            Else
                dtype = 1
            End If
        End If


        LoadGaugeLabel.Visible = True

        ' Create a new SMSoftCharts.Gauge object and update its properties:
        Dim g As New Gauge


        g.ImageWidth = PictureBox1.Width
        g.ImageHeight = PictureBox1.Height

        Dim X As Integer = CInt(g.ImageWidth / 2 - 40)

        ' Unlike the load gauge, Y is half of the height minus 20. For example, 400x300 gives X =
        ' 160, Y = 140, radius 140, and a label top of 240 - 140 - 60 = 40.
        Dim Y As Integer = CInt((g.ImageHeight - 20) / 2)


        Dim radius As Integer = Math.Min(X, Y)
        ' This size fits Into the PictureBox including the shadow


        Dim x0 As Point = Nothing
        x0.X = CInt(g.ImageWidth / 2)
        x0.Y = g.ImageHeight - 60


        '''' Font and Text
        g.Fonts = New System.Drawing.Font("Arial", 11)
        g.StartPoints = x0
        g.CaptionIndex = 0
        g.CaptionColor = System.Drawing.Color.OrangeRed
        g.CaptionText = caption
        ' The caption is shifted 40 or 60 pixels left of centre depending on the dial kind.
        If dtype = 0 Then
            g.CaptionPosition = New Point(x0.X - 40, x0.Y + 25)
        Else
            g.CaptionPosition = New Point(x0.X - 60, x0.Y + 25)
        End If

        ' -----------------------------------------------------------------------------------
        Me.LoadGaugeLabel.ForeColor = System.Drawing.Color.Brown
        If dtype = 0 Then
            LoadGaugeLabel.Text = curval.ToString("n1") + "ÅF"
        Else
            ' The temperature readout is converted with the same transform as the needle and gets
            ' the unit text that UtilClass returns for it.
            LoadGaugeLabel.Text = UtilClass.getUserTemperature(curval, TemperatureTransform).ToString("n1") + "°" + UtilClass.getUserTemperatureUnit(TemperatureTransform)
        End If


        Me.LoadGaugeLabel.Location = New Point(Me.LoadGaugeLabel.Location.X, x0.Y - radius - 60)


        '''' Base Arc
        g.BaseArcColor = Color.Gray
        g.BaseArcRadius = radius  ' Gauge outer boundary
        g.BaseArcWidth = 2
        g.BaseArcStart = 180
        g.BaseArcSweep = 180
        ' -----------------------------------------------------------------------------------

        '''' Boundary Values (Maximum/Minimum)

        If dtype = 0 Or TemperatureTransform = 0 Then
            g.MaximumValue = max
            g.MinimumValue = 0
        Else
            g.MaximumValue = 270
            g.MinimumValue = 30
        End If


        '''' Needle
        g.NeedleType = SMSoftCharts.Gauge.NeedleTypes.Pointed
        g.NeedlePrimaryColor = SMSoftCharts.Gauge.NeedleColors.Orange_White_Gradient
        g.NeedleSecondaryColor = System.Drawing.Color.Gray 'set to NeedleColor.Custom
        g.NeedleSize = radius + 5    'pretty big needle
        g.NeedleWidth = 3
        ' -----------------------------------------------------------------------------------

        '''' Scale Numbers (Maximum/Minimum)

        g.ScaleNumbersRadius = radius + 20
        g.ScaleNumbersRotation = 0
        ' -----------------------------------------------------------------------------------

        ' -----------------------------------------------------------------------------------
        g.InterScaleColor = System.Drawing.Color.Black
        g.InterScaleStartRadius = radius    'so the gradient extends to the outer boundary of the arc
        g.InterScaleEndRadius = radius + 5
        g.InterScaleWidth = 0
        ' -----------------------------------------------------------------------------------

        '''' Major Scale
        g.MajorScaleColor = System.Drawing.Color.Black
        g.MajorScaleStartRadius = radius    'major scale starts at the outer boundary of the arc
        g.MajorScaleEndRadius = radius + 10
        ' On the fixed 30..270 scale a step of 30 gives nine major marks (30, 60, ..., 270).
        If dtype = 0 Or TemperatureTransform = 0 Then
            g.MajorScaleStepValue = 10
        Else
            g.MajorScaleStepValue = 30
        End If

        g.MajorScaleWidth = 2
        ' -----------------------------------------------------------------------------------

        '''' Minor Scale
        g.MinorScaleColor = System.Drawing.Color.Gray
        g.MinorScaleStartRadius = radius 'minor scale starts at the outer boundary of the arc
        g.MinorScaleEndRadius = radius + 5
        ' The converted scale draws two minor lines between major marks; the raw scale draws one.
        If dtype = 0 Or TemperatureTransform = 0 Then
            g.MinorScaleNumOfLines = 1
        Else
            g.MinorScaleNumOfLines = 2
        End If

        g.MinorScaleWidth = 1
        ' -----------------------------------------------------------------------------------

        '''' Range Band (Low)
        g.RangesIndex = 0
        g.RangeEnabled = True
        g.RangeColor = System.Drawing.Color.Yellow
        g.RangeStartRadius = 10 'make it a gradient band for a 3D look
        g.RangeEndRadius = radius
        If dtype = 0 Or TemperatureTransform = 0 Then
            g.RangeStartValue = 0
            g.RangeEndValue = low
        Else
            ' The low band starts at 30 so that it meets the fixed dial minimum.
            g.RangeStartValue = 30
            g.RangeEndValue = UtilClass.getUserTemperature(low, TemperatureTransform)
        End If
        ' -----------------------------------------------------------------------------------

        '''' Range Band (Normal)
        g.RangesIndex = 1
        g.RangeEnabled = True
        g.RangeColor = System.Drawing.Color.LawnGreen
        g.RangeStartRadius = 10
        g.RangeEndRadius = radius
        If dtype = 0 Or TemperatureTransform = 0 Then
            g.RangeStartValue = low
            g.RangeEndValue = high
        Else
            g.RangeStartValue = UtilClass.getUserTemperature(low, TemperatureTransform)
            g.RangeEndValue = UtilClass.getUserTemperature(high, TemperatureTransform)
        End If


        ' -----------------------------------------------------------------------------------

        '''' Range Band (High)
        g.RangesIndex = 2
        g.RangeEnabled = True
        g.RangeColor = System.Drawing.Color.Yellow
        g.RangeStartRadius = 10
        g.RangeEndRadius = radius
        If dtype = 0 Or TemperatureTransform = 0 Then
            g.RangeStartValue = high
            g.RangeEndValue = max
        Else
            g.RangeStartValue = UtilClass.getUserTemperature(high, TemperatureTransform)
            ' The high band ends at 270, matching the fixed dial maximum.
            g.RangeEndValue = 270
        End If

        ' -----------------------------------------------------------------------------------

        '''' Value
        If dtype = 0 Or TemperatureTransform = 0 Then
            g.Value = curval ' default value
        Else
            ' The needle value goes through the same conversion as the band limits, so it lands in
            ' the matching band.
            g.Value = UtilClass.getUserTemperature(curval, TemperatureTransform)
        End If

        ' -----------------------------------------------------------------------------------


        ' Draw the gauge and copy the Bitmap to the Picture control.
        Dim canvas As Bitmap
        canvas = CType(g.DrawGauge, Bitmap)
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = New System.Drawing.Bitmap(CType(canvas, System.Drawing.Image))
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' Dispose
        canvas.Dispose()
        canvas = Nothing
        g = Nothing


    End Sub


#End Region


    ''' <summary>
    ''' Rebuilds both combo boxes from MainForm's data. Null groups are skipped, as are groups whose
    ''' checkPerm result is 0 or less, along with their devices. GetComboBox1 becomes one flat list
    ''' of device IPs from every permitted group, in group order, and is not filtered by the group
    ''' selected in GetComboBox2.
    ''' </summary>
    Public Sub updateGrpDevList()

        Me.GetComboBox2.Items.Clear()
        Me.GetComboBox1.Items.Clear()
        Dim groupArray As ArrayList = _mainForm.daoGroup.items
        Dim idx As Integer
        For idx = 0 To groupArray.Count - 1
            Dim grp As Group = CType(groupArray(idx), Group)
            If grp Is Nothing Then Continue For
            ' Only a positive permission value lets the group and its devices into the lists.
            If _mainForm.checkPerm(grp.getGroupname()) <= 0 Then Continue For
            ' now check if have permission


            GetComboBox2.Items.Add(grp.getGroupname)
            ' now retrieve the Device List

            Dim deviceArray As ArrayList = _mainForm.daoDev.getItemsForGroup(grp.getGroupname)
            Dim idx1 As Integer
            For idx1 = 0 To deviceArray.Count - 1
                Dim dev As Device = CType(deviceArray(idx1), Device)
                ' Null device entries are skipped so getIp is never called on Nothing.
                If dev Is Nothing Then Continue For

                GetComboBox1.Items.Add(dev.getIp)
            Next idx1
        Next idx

        ' The first entry is selected only when the list has items; an empty list is left with no
        ' selection.
        If Me.GetComboBox2.Items.Count > 0 Then
            ' get the first item 
            Me.GetComboBox2.SelectedIndex = 0
        End If

        If Me.GetComboBox1.Items.Count > 0 Then
            ' get the first item 
            Me.GetComboBox1.SelectedIndex = 0
        End If


        ' Runs both handlers directly with Nothing as sender and event args, so the views they
        ' drive refresh from the new selections, even when both lists are empty.
        OnDeviceSelected(Nothing, Nothing)
        OnBankButtonClicked(Nothing, Nothing)
    End Sub


End Class
