' Implements a Windows Forms level meter that draws a value as rows of one-pixel lines along one
' axis, with optional peak and average markers, tick marks and text labels. Setters store settings
' and call RecalculatePositions or RecalculateValuePositions, which turn values in the
' MinValue..MaxValue range into pixel offsets along the meter on a linear scale or through
' ToLogPosition; OnPaint only reads those cached offsets. The Value setter is the main data path:
' it clamps the input, moves the peak under the chosen ballistic rule, feeds the running average
' statistics, recomputes offsets, invalidates and refreshes the tooltip. Ranges must be valid
' before any offset is computed, because every linear mapping divides by valueRange.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices
Imports PelsaNix.UI

''' <summary>
''' Represents a windows control that displays a value as a series of
''' bar segments, similar to the increments in an LED level meter
''' </summary>
<ComponentModel.DefaultEvent("Click"), _
ComponentModel.ToolboxItem(True), _
ComponentModel.DefaultProperty("Value"), _
Drawing.ToolboxBitmap(GetType(PeakMeter), "PeakMeter.png"), _
Runtime.InteropServices.Guid("74d502c6-4737-11e5-a151-feff819cdc9f") _
> Partial Public NotInheritable Class PeakMeter

#Region "Private Data"
    ''' <summary>
    ''' MaxValue minus MinValue, cached by RecalculatePositions; it is the divisor in every linear
    ''' value-to-pixel mapping and the range argument of ToLogPosition.
    ''' </summary>
    Private valueRange As Integer
    ''' <summary>
    ''' Pixel extent along the meter's axis: Height for the vertical orientations and Width for the
    ''' horizontal ones. meterWidth is the extent across the meter.
    ''' </summary>
    Private meterLength As Integer
    Private meterWidth As Integer

    ''' <summary>
    ''' Pixel offsets of the three level thresholds, counted from the meter's origin end before any
    ''' orientation flip. OnPaint compares segment indices against them to pick the colour zone.
    ''' </summary>
    Private greenPosition As Integer
    Private yellowPosition As Integer
    Private redPosition As Integer

    ''' <summary>
    ''' A single StringFormat reused by every paint; DrawLevelTexts overwrites its alignments each
    ''' time before drawing labels.
    ''' </summary>
    Private labelFormat As Drawing.StringFormat
    Private labelAlignmentValue As ContentAlignment

    Private shadeUnlitValue As Boolean
    Private blinkPeakValue As Boolean
    Private levelTextEntries As LevelTextEntry()

    Private smoothDecayValue As Boolean

    Private ballisticModeValue As BallisticKind
    ''' <summary>
    ''' In Decay and PeakOnly modes this is the weight given to the old peak when it falls. In Hold
    ''' mode it is the number of falling samples the peak is held before it drops to the minimum.
    ''' </summary>
    Private holdTimeValue As Integer
    ''' <summary>
    ''' Number of samples before the average accumulators restart: 5 for Short, 100 for Long and 0
    ''' otherwise. AverageMode sets it.
    ''' </summary>
    Private averageWindow As Integer
    Private averageModeValue As AverageKind

    Private logScaleValue As Boolean
    Private segmentCountValue As Integer
    Private segmentSizeValue As Size
    Private maxValueField As Integer
    Private offColorValue As Drawing.Color
    Private minMarkerColorValue As Drawing.Color
    Private idleColorValue As Drawing.Color
    Private greenColorValue As Drawing.Color
    Private greenLevelValue As Integer
    Private yellowColorValue As Drawing.Color
    Private yellowAltColorValue As Drawing.Color
    Private yellowLevelValue As Integer
    Private orangeColorValue As Drawing.Color
    Private orangeAltColorValue As Drawing.Color
    Private redLevelValue As Integer
    Private redColorValue As Drawing.Color
    Private redAltColorValue As Drawing.Color
    Private alarmLevelValue As Integer
    ''' <summary>
    ''' Cached pixel offsets of the current value, the peak and the average. OnPaint may snap
    ''' peakPosition and averagePosition to the segment grid, and the next recalculation overwrites
    ''' that snapping.
    ''' </summary>
    Private valuePosition As Integer
    Private peakPosition As Integer
    Private averagePosition As Integer

    Private tickPositionValue As TickMode
    Private showLabelsValue As Boolean
    ''' <summary>
    ''' Running accumulators for the spread statistic computed in the Value setter. AverageMode,
    ''' Reset and a value at or below the minimum clear them.
    ''' </summary>
    Private sumOfSquares As Double
    Private sum As Double
    Private sampleCount As Integer
    Private tooltipModeValue As TooltipKind
    Private segmentGapValue As Integer
    Private minValueField As Integer
    Private peakValue As Integer
    ''' <summary>
    ''' Falling samples left before a held peak drops, used only in Hold mode.
    ''' </summary>
    Private holdCounter As Integer
    Private currentValue As Integer
    Private averageValue As Integer
    Private orientationValue As OrientationKind
    ''' <summary>
    ''' Multicast delegate that AddAlarm and RemoveAlarm build up and take apart.
    ''' </summary>
    Private alarmHandlers As AlarmEventHandler
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Most settings come as a getter function and a same-named setter sub. Setters that change the
    ''' look call Invalidate, so the new setting shows on the next paint.
    ''' </summary>
    Public Function TickPosition() As TickMode
        Return tickPositionValue
    End Function

    Public Sub TickPosition(ByVal newValue As TickMode)
        tickPositionValue = newValue
        Me.Invalidate()
    End Sub

    Public Function ShowLabels() As Boolean
        Return showLabelsValue
    End Function

    Public Sub ShowLabels(ByVal newValue As Boolean)
        showLabelsValue = newValue
        Me.Invalidate()
    End Sub

    Public Function LabelAlignment() As ContentAlignment
        Return labelAlignmentValue
    End Function

    Public Sub LabelAlignment(ByVal newValue As ContentAlignment)
        labelAlignmentValue = newValue
        Me.Invalidate()
    End Sub

    Public Function ShadeUnlit() As Boolean
        Return shadeUnlitValue
    End Function

    Public Sub ShadeUnlit(ByVal newValue As Boolean)
        shadeUnlitValue = newValue
        Me.Invalidate()
    End Sub

    Public Function BlinkPeak() As Boolean
        Return blinkPeakValue
    End Function

    Public Sub BlinkPeak(ByVal newValue As Boolean)
        blinkPeakValue = newValue
        Me.Invalidate()
    End Sub

    Public Function LevelTexts() As LevelTextEntry()
        Return levelTextEntries
    End Function

    ''' <summary>
    ''' Assigning Nothing restores the seven default entries through LoadDefaultLevelTexts. Any
    ''' other array is kept by reference, so later edits to its elements show up on the next paint.
    ''' </summary>
    <Description("Gets or Sets the level text and values to be drawn (_e.g. 32768=0 dB, 16422=-6 dB)."), _
    Browsable(True), _
    Localizable(True), _
    Category("Appearance")> _
    Public WriteOnly Property LevelText() As LevelTextEntry()
        Set(ByVal newValue As LevelTextEntry())
            If newValue Is Nothing Then
                LoadDefaultLevelTexts()
            Else
                levelTextEntries = newValue
            End If
            Me.Invalidate()
        End Set
    End Property

    Public Function SmoothDecay() As Boolean
        Return smoothDecayValue
    End Function

    ''' <summary>
    ''' No Invalidate is needed here, because the flag only changes how the next Value or
    ''' AverageLevel call moves the reading.
    ''' </summary>
    Public Sub SmoothDecay(ByVal newValue As Boolean)
        smoothDecayValue = newValue
    End Sub

    Public Function BallisticMode() As BallisticKind
        Return ballisticModeValue
    End Function

    Public Sub BallisticMode(ByVal newValue As BallisticKind)
        ballisticModeValue = newValue
        ' Leaving Hold mode clears the counter, so a count left over from Hold cannot reset the
        ' peak later.
        If ballisticModeValue <> BallisticKind.Hold Then
            holdCounter = 0
        End If
        Me.Invalidate()
    End Sub

    Public Function HoldTime() As Integer
        Return holdTimeValue
    End Function

    Public Sub HoldTime(ByVal newValue As Integer)
        ' A negative hold time is stored as 0.
        holdTimeValue = If(newValue >= 0, newValue, 0)
        ' A positive hold time has no effect while the mode is None, so the mode switches to
        ' Decay. In Hold mode the counter is reloaded so the new time applies at once.
        If ballisticModeValue = BallisticKind.None AndAlso holdTimeValue > 0 Then
            Me.BallisticMode(BallisticKind.Decay)
        ElseIf ballisticModeValue = BallisticKind.Hold Then
            holdCounter = holdTimeValue
        End If
        Me.Invalidate()
    End Sub

    Public Function AverageMode() As AverageKind
        Return averageModeValue
    End Function

    Public Sub AverageMode(ByVal newValue As AverageKind)
        averageModeValue = newValue
        ' Switching modes restarts the statistics, so samples gathered under the old window are
        ' not mixed into the new one.
        sumOfSquares = 0
        sum = 0
        sampleCount = 0
        averageWindow = If(averageModeValue = AverageKind.Short, 5, If(averageModeValue = AverageKind.Long, 100, 0))
        ' AverageLevel clamps 0 into the range. With MinValue 0 the average becomes the minimum,
        ' and OnPaint does not draw the marker until a new average rises above it.
        AverageLevel(0)
        Me.Invalidate()
    End Sub

    Public Function TooltipMode() As TooltipKind
        Return tooltipModeValue
    End Function

    Public Sub TooltipMode(ByVal newValue As TooltipKind)
        tooltipModeValue = newValue
        ' The tooltip is turned off entirely in None mode. UpdateToolTip matches neither case then
        ' and leaves the text alone.
        valueToolTip.Active = Not (tooltipModeValue = TooltipKind.None)
        UpdateToolTip()
    End Sub

    Public Function LogScale() As Boolean
        Return logScaleValue
    End Function

    Public Sub LogScale(ByVal newValue As Boolean)
        logScaleValue = newValue
        ' Switching scales moves every threshold and value offset, so all of them are recomputed.
        RecalculatePositions()
        Me.Invalidate()
    End Sub

    Public Function SegmentCount() As Integer
        Return segmentCountValue
    End Function

    Public Sub SegmentCount(ByVal newValue As Integer)
        ' The equality check runs before clamping, so an out-of-range value is clamped and stored
        ' even when it clamps to the current count.
        If newValue = segmentCountValue Then
            Return
        End If
        ' Clamped to 1..65535; for example 0 becomes 1. OnPaint steps through the meter in blocks
        ' of this many lines plus SegmentGap.
        segmentCountValue = If(newValue <= 65535, If(newValue >= 1, newValue, 1), 65535)
        Me.Invalidate()
    End Sub

    Public Function SegmentSize() As Size
        Return segmentSizeValue
    End Function

    ''' <summary>
    ''' Width is used as the tick length and Height as the tick pen width in DrawTick. A size with
    ''' any negative side is ignored without error.
    ''' </summary>
    Public Sub SegmentSize(ByVal newValue As Size)
        If newValue <> segmentSizeValue Then
            If newValue.Height < 0 Then
                Return
            End If
            If newValue.Width < 0 Then
                Return
            End If
            segmentSizeValue = newValue
            ' Tick length is capped at the meter's cross extent, as measured by the last
            ' RecalculatePositions.
            If segmentSizeValue.Width > meterWidth Then
                segmentSizeValue.Width = meterWidth
            ElseIf segmentSizeValue.Width < 0 Then
                segmentSizeValue.Width = 0
            End If
            Me.Invalidate()
        End If
    End Sub

    Public Function SegmentGap() As Integer
        Return segmentGapValue
    End Function

    Public Sub SegmentGap(ByVal newValue As Integer)
        If newValue = segmentGapValue Then
            Return
        End If
        ' Clamped to 0..65535 blank lines between segments.
        segmentGapValue = If(newValue <= 65535, If(newValue >= 0, newValue, 0), 65535)
        Me.Invalidate()
    End Sub

    Public Function MinValue() As Integer
        Return minValueField
    End Function

    Public Sub MinValue(ByVal newValue As Integer)
        If newValue <> minValueField Then
            ' A minimum above the maximum is ignored, which keeps valueRange at zero or above.
            If newValue > maxValueField Then
                Return
            End If
            minValueField = newValue
            ' If the reading is now below the range, the value, peak and average all snap to the
            ' new minimum, so OnPaint hides the bar and both markers.
            If currentValue < minValueField Then
                peakValue = minValueField
                currentValue = minValueField
                averageValue = minValueField
            End If
            RecalculatePositions()
            Me.Invalidate()
            UpdateToolTip()
        End If
    End Sub

    Public Function MaxValue() As Integer
        Return maxValueField
    End Function

    Public Sub MaxValue(ByVal newValue As Integer)
        If newValue <> maxValueField Then
            ' A maximum below the minimum is ignored.
            If newValue < minValueField Then
                Return
            End If
            maxValueField = newValue
            ' A reading above the new maximum resets the value and peak to the minimum. The
            ' average is left as it is.
            If currentValue > maxValueField Then
                peakValue = minValueField
                currentValue = minValueField
            End If
            RecalculatePositions()
            Me.Invalidate()
            UpdateToolTip()
        End If
    End Sub

    ''' <summary>
    ''' Main input. A value above the range pins the value and peak at the maximum. A value at or
    ''' below the minimum clears everything. A falling value lets the peak decay or count down its
    ''' hold. A rising value may raise the peak. The average statistics and cached offsets then
    ''' follow.
    ''' </summary>
    Public Property Value() As Integer
        Get
        Return currentValue
        End Get

        Set(ByVal newValue As Integer)
        ' Over-range input fills the meter and pins the peak there. In Hold mode the hold
        ' countdown restarts.
        If newValue > maxValueField Then
            currentValue = maxValueField
            peakValue = currentValue
            If ballisticModeValue = BallisticKind.Hold Then
                holdCounter = holdTimeValue
            End If
        ElseIf newValue <= minValueField Then
            ' Reaching the minimum acts as a full reset of the peak, the average, the statistics
            ' and the hold counter.
            currentValue = minValueField
            peakValue = currentValue
            AverageLevel(currentValue)
            sumOfSquares = 0
            sum = 0
            sampleCount = 0
            holdCounter = 0
        ElseIf newValue < currentValue Then
            ' The peak moves toward the previous reading, not the new input, as a weighted mean.
            ' With a hold time of 10, a peak of 30000 and a previous reading of 10000, the new
            ' peak is (10000 + 300000) / 11, which rounds to 28182.
            If (ballisticModeValue = BallisticKind.Decay OrElse ballisticModeValue = BallisticKind.PeakOnly) AndAlso holdTimeValue > 0 Then
                peakValue = CInt((currentValue + peakValue * holdTimeValue) / (holdTimeValue + 1))
            ElseIf ballisticModeValue = BallisticKind.Hold AndAlso holdTimeValue > 0 AndAlso holdCounter > 0 Then
                holdCounter -= 1
                If holdCounter = 0 Then
                    peakValue = minValueField
                End If
            End If
            ' With SmoothDecay the reading falls only halfway toward the input. For example, 20000
            ' falling to 10000 shows as 15000.
            currentValue = CInt(If(Not smoothDecayValue, newValue, newValue + (currentValue - newValue) / 2))
        Else
            currentValue = newValue
            ' Equal or rising input is taken as is. Only a new high moves the peak and reloads the
            ' hold.
            If newValue > peakValue Then
                peakValue = newValue
                If ballisticModeValue = BallisticKind.Hold Then
                    holdCounter = holdTimeValue
                End If
            End If
        End If
        If averageModeValue = AverageKind.Short OrElse averageModeValue = AverageKind.Long Then
            ' The accumulators restart once they hold more than averageWindow samples, so a Short
            ' cycle covers six samples (counts 1 to 6) and a Long cycle covers 101.
            If sampleCount > averageWindow Then
                sumOfSquares = 0
                sum = 0
                sampleCount = 0
            End If
            sum += currentValue
            sumOfSquares += CDbl(currentValue) * currentValue
            sampleCount += 1
            If sampleCount > 1 Then
                ' The sample standard deviation sqrt((nΣx² − (Σx)²) / (n(n−1))) plus one, not the
                ' mean. For readings 100 and 300: n = 2, Σx = 400, Σx² = 100000, giving sqrt(40000
                ' / 2) ≈ 141, so 142 is passed on. A single sample has no spread and is skipped.
                AverageLevel(CInt(Math.Sqrt((sampleCount * sumOfSquares - sum * sum) / (sampleCount * (sampleCount - 1.0)))) + 1)
            End If
        End If
        ' Only the value and peak offsets change here; the average offset was updated inside
        ' AverageLevel.
        RecalculateValuePositions()
        Me.Invalidate()
        UpdateToolTip()
        ' The alarm check compares the stored, already clamped reading with the alarm level.
        If currentValue > alarmLevelValue Then
            OnAlarm(New AlarmEventArgs(currentValue))
        End If
        End Set
    End Property

    Public Function AverageLevel() As Integer
        Return averageValue
    End Function

    Public Sub AverageLevel(ByVal newValue As Integer)
        ' Clamps into the range: above the maximum becomes the maximum, and at or below the
        ' minimum becomes the minimum. A rise is taken at once. A fall is taken directly, or
        ' halfway with SmoothDecay; for example, 1000 falling to 200 gives 600.
        averageValue = CInt(If(newValue <= maxValueField, If(newValue > minValueField, If(newValue >= averageValue, newValue, If(Not smoothDecayValue, newValue, newValue + (averageValue - newValue) / 2)), minValueField), maxValueField))
        ' The average offset is computed here rather than in RecalculateValuePositions, so this
        ' setter is the only place, besides Reset, that keeps it in step.
        If logScaleValue Then
            averagePosition = CInt(Math.Round(ToLogPosition(averageValue - minValueField, valueRange, meterLength)))
        Else
            averagePosition = CInt(Math.Round((CDbl(averageValue) - CDbl(minValueField)) / valueRange * meterLength))
        End If
    End Sub

    ''' <summary>
    ''' The fraction is measured against RedLevel, not MaxValue, so 1.0 means the red threshold.
    ''' With a range from 0, a red level of 32768 and a value of 16384, it reads 0.5. Setting a
    ''' value above 1 goes past red, and the Value setter clamps it at the maximum.
    ''' </summary>
    Public Property Fraction() As Single
        Get
        Return CSng(currentValue - minValueField) / CSng(redLevelValue - minValueField)
        End Get

        Set(ByVal newValue As Single)
        Value = minValueField + CInt(CDbl(newValue) * CDbl(redLevelValue - minValueField))
        End Set
    End Property

    ''' <summary>
    ''' Decibels relative to RedLevel as 0 dB. A value of 16384 against a reference of 32768 reads
    ''' about −6.02. A value at the minimum gives the −999 sentinel from ToDecibels.
    ''' </summary>
    Public Property ValueDecibels() As Double
        Get
        Return ToDecibels(currentValue - minValueField, redLevelValue - minValueField)
        End Get

        Set(ByVal newValue As Double)
        ' FromDecibels turns −999 back into 0, which puts the value at the minimum. For −6 dB with
        ' a reference of 32768, it gives 32768 × 10^−0.3 ≈ 16423.
        Value = minValueField + FromDecibels(newValue, redLevelValue - minValueField)
        End Set
    End Property

    Public Function OffColor() As Drawing.Color
        Return offColorValue
    End Function

    Public Sub OffColor(ByVal newValue As Drawing.Color)
        offColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function MinMarkerColor() As Drawing.Color
        Return minMarkerColorValue
    End Function

    Public Sub MinMarkerColor(ByVal newValue As Drawing.Color)
        minMarkerColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function IdleColor() As Drawing.Color
        Return idleColorValue
    End Function

    Public Sub IdleColor(ByVal newValue As Drawing.Color)
        idleColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function GreenColor() As Drawing.Color
        Return greenColorValue
    End Function

    Public Sub GreenColor(ByVal newValue As Drawing.Color)
        greenColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function GreenLevel() As Integer
        Return greenLevelValue
    End Function

    Public Sub GreenLevel(ByVal newValue As Integer)
        If newValue <> greenLevelValue Then
            ' Thresholds must stay ordered: green at or above the minimum, yellow at or above
            ' green, and red between yellow and the maximum. An out-of-order value is ignored
            ' without error.
            If newValue < minValueField Then
                Return
            End If
            greenLevelValue = newValue
            RecalculatePositions()
            Me.Invalidate()
        End If
    End Sub

    Public Function YellowColor() As Drawing.Color
        Return yellowColorValue
    End Function

    Public Sub YellowColor(ByVal newValue As Drawing.Color)
        yellowColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function YellowAltColor() As Drawing.Color
        Return yellowAltColorValue
    End Function

    Public Sub YellowAltColor(ByVal newValue As Drawing.Color)
        yellowAltColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function YellowLevel() As Integer
        Return yellowLevelValue
    End Function

    Public Sub YellowLevel(ByVal newValue As Integer)
        If newValue <> yellowLevelValue Then
            If newValue < greenLevelValue Then
                Return
            End If
            yellowLevelValue = newValue
            RecalculatePositions()
            Me.Invalidate()
        End If
    End Sub

    Public Function OrangeColor() As Drawing.Color
        Return orangeColorValue
    End Function

    Public Sub OrangeColor(ByVal newValue As Drawing.Color)
        orangeColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function OrangeAltColor() As Drawing.Color
        Return orangeAltColorValue
    End Function

    Public Sub OrangeAltColor(ByVal newValue As Drawing.Color)
        orangeAltColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function RedLevel() As Integer
        Return redLevelValue
    End Function

    ''' <summary>
    ''' Red is also the 0 dB reference for Fraction, ValueDecibels and the tooltip, so changing it
    ''' moves those readings too.
    ''' </summary>
    Public Sub RedLevel(ByVal newValue As Integer)
        If newValue <> redLevelValue Then
            If newValue < yellowLevelValue Then
                Return
            End If
            If newValue > maxValueField Then
                Return
            End If
            redLevelValue = newValue
            RecalculatePositions()
            Me.Invalidate()
        End If
    End Sub

    Public Function RedColor() As Drawing.Color
        Return redColorValue
    End Function

    Public Sub RedColor(ByVal newValue As Drawing.Color)
        redColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Function RedAltColor() As Drawing.Color
        Return redAltColorValue
    End Function

    Public Sub RedAltColor(ByVal newValue As Drawing.Color)
        redAltColorValue = newValue
        Me.Invalidate()
    End Sub

    Public Property Orientation() As OrientationKind
        Get
        Return orientationValue
        End Get

        Set(ByVal newValue As OrientationKind)
        If newValue = orientationValue Then
            Return
        End If
        ' Moving between the horizontal and vertical families swaps width and height, so the bar
        ' keeps its shape on the new axis.
        If (newValue = OrientationKind.Vertical OrElse newValue = OrientationKind.VerticalInverted) AndAlso _
           (orientationValue = OrientationKind.Horizontal OrElse orientationValue = OrientationKind.HorizontalRightToLeft) Then
            Me.Size = New Size(Me.Height, Me.Width)
        ElseIf (newValue = OrientationKind.Horizontal OrElse newValue = OrientationKind.HorizontalRightToLeft) AndAlso _
           (orientationValue = OrientationKind.Vertical OrElse orientationValue = OrientationKind.VerticalInverted) Then
            Me.Size = New Size(Me.Height, Me.Width)
        End If
        ' The Size change above has already run OnResize with the old orientation. The explicit
        ' recalculation after storing the new orientation swaps meterLength and meterWidth
        ' correctly.
        orientationValue = newValue
        RecalculatePositions()
        Me.Invalidate()
        End Set
    End Property

    Public Function AlarmLevel() As Integer
        Return alarmLevelValue
    End Function

    ''' <summary>
    ''' Clamped into MinValue..MaxValue. There is no Invalidate because the alarm level is not
    ''' drawn.
    ''' </summary>
    Public Sub AlarmLevel(ByVal newValue As Integer)
        If newValue = alarmLevelValue Then
            Return
        End If
        If newValue < minValueField Then
            alarmLevelValue = minValueField
        ElseIf newValue > maxValueField Then
            alarmLevelValue = maxValueField
        Else
            alarmLevelValue = newValue
        End If
    End Sub

    ''' <summary>
    ''' Reading always returns Custom, so the property never reports which preset was applied.
    ''' </summary>
    Public Property Preset() As PresetKind
        Get
        Return PresetKind.Custom
        End Get

        Set(ByVal newValue As PresetKind)
        ' Custom has no case, so assigning it changes nothing.
        Select Case newValue
            Case PresetKind.Classic, PresetKind.Standard
                ' The range is set first, and then the thresholds in ascending order, because each
                ' level setter rejects values below the one before it and RedLevel rejects values
                ' above the maximum.
                MaxValue(65536)
                MinValue(0)
                GreenLevel(16422)
                YellowLevel(29204)
                RedLevel(32768)
                SmoothDecay(True)
                LogScale(True)
                ' HoldTime runs while the mode may still be None, which can switch the mode to
                ' Decay. The BallisticMode call further down then sets the final mode.
                Me.HoldTime(10)
                LevelText = Nothing
                Me.TickPosition(TickMode.None)
                Me.ShowLabels(False)
                Me.LabelAlignment(ContentAlignment.MiddleCenter)
                ShadeUnlit(True)
                BlinkPeak(False)
                Me.BallisticMode(BallisticKind.Decay)
                Me.AverageMode(AverageKind.Manual)
                SegmentCount(2)
                SegmentGap(0)
                Me.SegmentSize(New Size(1, 1))
                ' These two colours are written straight to their fields. The neighbouring setters
                ' invalidate the control anyway.
                offColorValue = Color.DimGray
                minMarkerColorValue = Color.White
                IdleColor(Color.LawnGreen)
                GreenColor(Color.DarkGreen)
                YellowColor(Color.Gold)
                YellowAltColor(Color.DarkGoldenrod)
                OrangeColor(Color.Yellow)
                OrangeAltColor(Color.Goldenrod)
                RedColor(Color.Red)
                RedAltColor(Color.DarkRed)
                Me.BackColor = Color.Black
                Me.ForeColor = Color.White
                AlarmLevel(65536)
                ' Setting 0 with MinValue 0 takes the at-or-below-minimum branch, which clears the
                ' peak, the average and the statistics left by earlier settings.
                Value = 0
            Case PresetKind.Broadcast
                MaxValue(32768)
                MinValue(0)
                GreenLevel(16422)
                YellowLevel(29204)
                RedLevel(32767)
                SmoothDecay(False)
                LogScale(False)
                Me.HoldTime(10)
                ' The Broadcast preset uses its own six-entry label set. The first and last levels
                ' differ from the defaults, so ShouldSerializeLevelText returns True for it.
                Me.LevelText = New LevelTextEntry() { _
                    New LevelTextEntry(500.0, ResourceStrings.GetString(320240769)), _
                    New LevelTextEntry(3277.0, ResourceStrings.GetString(320240791)), _
                    New LevelTextEntry(10362.0, ResourceStrings.GetString(320241005)), _
                    New LevelTextEntry(16422.0, ResourceStrings.GetString(320240995)), _
                    New LevelTextEntry(29204.0, ResourceStrings.GetString(320241016)), _
                    New LevelTextEntry(32000.0, ResourceStrings.GetString(320247605))}
                Me.TickPosition(TickMode.None)
                Me.ShowLabels(True)
                Me.LabelAlignment(ContentAlignment.MiddleCenter)
                ShadeUnlit(False)
                BlinkPeak(False)
                Me.BallisticMode(BallisticKind.Hold)
                Me.AverageMode(AverageKind.Manual)
                SegmentCount(1)
                SegmentGap(0)
                Me.SegmentSize(New Size(1, 1))
                offColorValue = Color.Black
                minMarkerColorValue = Color.White
                IdleColor(Color.LawnGreen)
                GreenColor(Color.DarkGreen)
                YellowColor(Color.Gold)
                YellowAltColor(Color.DarkGoldenrod)
                OrangeColor(Color.Yellow)
                OrangeAltColor(Color.Goldenrod)
                RedColor(Color.Red)
                RedAltColor(Color.DarkRed)
                Me.BackColor = Color.Black
                Me.ForeColor = Color.DimGray
                AlarmLevel(32768)
                Value = 0
            Case PresetKind.Pastel
                MaxValue(65536)
                MinValue(0)
                GreenLevel(16422)
                YellowLevel(29204)
                RedLevel(32768)
                SmoothDecay(True)
                LogScale(True)
                Me.HoldTime(10)
                LevelText = Nothing
                Me.TickPosition(TickMode.None)
                Me.ShowLabels(True)
                Me.LabelAlignment(ContentAlignment.MiddleCenter)
                ShadeUnlit(False)
                BlinkPeak(True)
                Me.BallisticMode(BallisticKind.Hold)
                Me.AverageMode(AverageKind.Manual)
                SegmentCount(1)
                SegmentGap(0)
                Me.SegmentSize(New Size(1, 1))
                offColorValue = Color.DimGray
                minMarkerColorValue = Color.Azure
                IdleColor(Color.FromArgb(179, 201, 252))
                GreenColor(Color.FromArgb(127, 143, 179))
                YellowColor(Color.FromArgb(250, 203, 146))
                YellowAltColor(Color.FromArgb(177, 144, 104))
                OrangeColor(Color.FromArgb(255, 230, 105))
                OrangeAltColor(Color.FromArgb(220, 183, 116))
                RedColor(Color.FromArgb(255, 101, 101))
                RedAltColor(Color.FromArgb(181, 72, 72))
                Me.BackColor = Color.Black
                Me.ForeColor = Color.White
                AlarmLevel(32768)
                Value = 0
            Case PresetKind.Modern
                MaxValue(65536)
                MinValue(0)
                GreenLevel(16422)
                YellowLevel(29204)
                RedLevel(32768)
                SmoothDecay(True)
                LogScale(True)
                Me.HoldTime(10)
                LevelText = Nothing
                Me.TickPosition(TickMode.None)
                Me.ShowLabels(False)
                Me.LabelAlignment(ContentAlignment.MiddleCenter)
                ShadeUnlit(True)
                BlinkPeak(False)
                Me.BallisticMode(BallisticKind.None)
                Me.AverageMode(AverageKind.None)
                SegmentCount(9)
                SegmentGap(3)
                Me.SegmentSize(New Size(1, 1))
                offColorValue = Color.DimGray
                minMarkerColorValue = Color.White
                IdleColor(Color.Lime)
                GreenColor(Color.DarkOliveGreen)
                YellowColor(Color.Gold)
                YellowAltColor(Color.DarkGoldenrod)
                OrangeColor(Color.Yellow)
                OrangeAltColor(Color.SaddleBrown)
                RedColor(Color.Red)
                RedAltColor(Color.DarkRed)
                Me.BackColor = Color.Black
                Me.ForeColor = Color.White
                AlarmLevel(65536)
                Value = 0
            Case PresetKind.Segmented
                MaxValue(65536)
                MinValue(0)
                GreenLevel(16422)
                YellowLevel(29204)
                RedLevel(32768)
                SmoothDecay(True)
                LogScale(True)
                Me.HoldTime(10)
                LevelText = Nothing
                Me.TickPosition(TickMode.Both)
                Me.ShowLabels(True)
                Me.LabelAlignment(ContentAlignment.MiddleCenter)
                ShadeUnlit(True)
                BlinkPeak(True)
                Me.BallisticMode(BallisticKind.PeakOnly)
                Me.AverageMode(AverageKind.Short)
                SegmentCount(1)
                SegmentGap(0)
                Me.SegmentSize(New Size(2, 1))
                offColorValue = Color.Black
                minMarkerColorValue = Color.Silver
                IdleColor(Color.LawnGreen)
                GreenColor(Color.Black)
                YellowColor(Color.Gold)
                YellowAltColor(Color.Black)
                OrangeColor(Color.Yellow)
                OrangeAltColor(Color.Black)
                RedColor(Color.Red)
                RedAltColor(Color.Black)
                Me.BackColor = Color.Black
                Me.ForeColor = Color.White
                AlarmLevel(65536)
                Value = 0
        End Select
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Synchronized locks the instance, so concurrent add and remove calls do not lose a handler
    ''' while the delegate list is rebuilt.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Public Sub AddAlarm(ByVal handler As AlarmEventHandler)
        alarmHandlers = CType([Delegate].Combine(alarmHandlers, handler), AlarmEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)> _
    Public Sub RemoveAlarm(ByVal handler As AlarmEventHandler)
        alarmHandlers = CType([Delegate].Remove(alarmHandlers, handler), AlarmEventHandler)
    End Sub

    Protected Sub OnAlarm(ByVal e As AlarmEventArgs)
    End Sub

    ''' <summary>
    ''' Everything is drawn in order: background, bar, peak marker, average marker, then ticks and
    ''' labels. Any exception is swallowed, so a paint never throws.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Try
            Dim position, index As Integer
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.Default
            g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            g.Clear(Me.BackColor)
            position = 0
            Dim alternate As Boolean = True
            ' PeakOnly and Off skip the bar; PeakOnly still shows the peak marker.
            If ballisticModeValue <> BallisticKind.PeakOnly AndAlso ballisticModeValue <> BallisticKind.Off Then
                index = 0
                While index < meterLength
                    ' index counts from the meter's origin. position is the pixel it maps to:
                    ' Vertical starts at the bottom and HorizontalRightToLeft at the right edge.
                    Select Case orientationValue
                        Case OrientationKind.Vertical
                            position = meterLength - index - 1
                        Case OrientationKind.VerticalInverted
                            position = index
                        Case OrientationKind.Horizontal
                            position = index
                        Case OrientationKind.HorizontalRightToLeft
                            position = meterLength - index - 1
                    End Select
                    ' Without BlinkPeak this is always False. With it the flag flips on every
                    ' step, starting at False, so segments alternate between main and alternate
                    ' colours.
                    alternate = If(Not blinkPeakValue OrElse alternate, False, True)
                    Dim segmentColor As Color = idleColorValue
                    Dim nextIndex As Integer
                    ' A segment is lit up to valuePosition. The zones above red, yellow and green
                    ' get the red, orange and yellow colours, and the lowest zone uses the idle
                    ' colour, or green on alternate steps.
                    If index <= valuePosition AndAlso currentValue > minValueField Then
                        If index > redPosition Then
                            segmentColor = If(Not alternate, redColorValue, redAltColorValue)
                        ElseIf index > yellowPosition Then
                            segmentColor = If(Not alternate, orangeColorValue, orangeAltColorValue)
                        ElseIf index > greenPosition Then
                            segmentColor = If(Not alternate, yellowColorValue, yellowAltColorValue)
                        ElseIf alternate Then
                            segmentColor = greenColorValue
                        End If
                        nextIndex = index + DrawSegment(g, segmentColor, position, meterWidth)
                    ElseIf alternate OrElse Not blinkPeakValue Then
                        Dim unlitColor As Color = offColorValue
                        If shadeUnlitValue Then
                            unlitColor = If(index <= redPosition, If(index <= yellowPosition, If(index <= greenPosition, greenColorValue, yellowAltColorValue), orangeAltColorValue), redAltColorValue)
                        End If
                        nextIndex = index + DrawSegment(g, unlitColor, position, meterWidth)
                    Else
                        ' A skipped segment advances exactly as a drawn one does, so the segment
                        ' grid stays aligned.
                        nextIndex = index + (segmentCountValue - 1)
                    End If
                    ' DrawSegment returns the number of extra lines drawn, so each step moves by
                    ' segment count plus gap. Modern's 9 lines with a gap of 3 give a period of
                    ' 12.
                    index = nextIndex + segmentGapValue + 1
                End While
            End If
            ' None and Off hide the peak marker. It is also hidden while the peak sits at the
            ' minimum.
            If ballisticModeValue <> BallisticKind.None AndAlso ballisticModeValue <> BallisticKind.Off AndAlso peakValue > minValueField Then
                If segmentCountValue > 1 OrElse segmentGapValue > 0 Then
                    ' The marker snaps to the nearest multiple of the segment period, using CInt's
                    ' rounding. With a period of 12, offset 100 becomes 96. The cached field is
                    ' overwritten, and the next recalculation restores it.
                    peakPosition = CInt(peakPosition / (segmentCountValue + segmentGapValue)) * (segmentCountValue + segmentGapValue)
                End If
                Select Case orientationValue
                    Case OrientationKind.Vertical
                        position = meterLength - peakPosition - 1
                        ' Clamping keeps a full-scale marker, whose offset equals meterLength, on
                        ' the last pixel.
                        If position < 0 Then
                            position = 0
                        End If
                    Case OrientationKind.VerticalInverted
                        position = peakPosition
                        If position >= meterLength Then
                            position = meterLength - 1
                        End If
                    Case OrientationKind.Horizontal
                        position = peakPosition
                        If position >= meterLength Then
                            position = meterLength - 1
                        End If
                    Case OrientationKind.HorizontalRightToLeft
                        position = meterLength - peakPosition - 1
                        If position < 0 Then
                            position = 0
                        End If
                End Select
                ' The peak colour is chosen from the level values themselves, not pixel offsets:
                ' the idle colour up to green, then yellow, orange and red.
                Dim peakColor As Color = If(peakValue <= redLevelValue, If(peakValue <= yellowLevelValue, If(peakValue <= greenLevelValue, idleColorValue, yellowColorValue), orangeColorValue), redColorValue)
                DrawSegment(g, peakColor, position, meterWidth)
            End If
            ' Manual mode still draws the marker; only its value source differs, because only
            ' AverageLevel calls set it.
            If averageModeValue <> AverageKind.None AndAlso averageValue > minValueField Then
                If segmentCountValue > 1 OrElse segmentGapValue > 0 Then
                    averagePosition = CInt(averagePosition / (segmentCountValue + segmentGapValue)) * (segmentCountValue + segmentGapValue)
                End If
                Select Case orientationValue
                    Case OrientationKind.Vertical
                        position = meterLength - averagePosition - 1
                        If position < 0 Then
                            position = 0
                        End If
                    Case OrientationKind.VerticalInverted
                        position = averagePosition
                        If position >= meterLength Then
                            position = meterLength - 1
                        End If
                    Case OrientationKind.Horizontal
                        position = averagePosition
                        If position >= meterLength Then
                            position = meterLength - 1
                        End If
                    Case OrientationKind.HorizontalRightToLeft
                        position = meterLength - averagePosition - 1
                        If position < 0 Then
                            position = 0
                        End If
                End Select
                DrawSegment(g, minMarkerColorValue, position, meterWidth)
            End If
            Try
                If tickPositionValue <> TickMode.None Then
                    ' The three threshold ticks are drawn only when there are no level texts.
                    ' Otherwise DrawLevelTexts draws one tick per entry.
                    If levelTextEntries Is Nothing OrElse levelTextEntries.Length < 1 Then
                        DrawTick(g, meterWidth, greenPosition, segmentSizeValue)
                        DrawTick(g, meterWidth, yellowPosition, segmentSizeValue)
                        DrawTick(g, meterWidth, redPosition, segmentSizeValue)
                    End If
                End If
                DrawLevelTexts(g)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

#Region "OnBackColorChanged/OnForeColorChanged/OnResize/OnFontChanged"
    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnForeColorChanged(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' The base handler runs first so the new size is in place before RecalculatePositions
        ' reads Width and Height.
        MyBase.OnResize(e)
        RecalculatePositions()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        Me.Invalidate()
        MyBase.OnFontChanged(e)
    End Sub
#End Region

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Clears the peak, the average and the statistics but keeps the current value. The peak is set
    ''' before RecalculatePositions so its offset is recomputed. The average offset is computed
    ''' inline because RecalculatePositions does not cover it.
    ''' </summary>
    Public Sub Reset()
        peakValue = minValueField
        RecalculatePositions()
        averageValue = minValueField
        sumOfSquares = 0
        sum = 0
        sampleCount = 0
        averagePosition = If(Not logScaleValue, CInt(Math.Round((CDbl(averageValue) - CDbl(minValueField)) / valueRange * meterLength)), CInt(Math.Round(ToLogPosition(averageValue - minValueField, valueRange, meterLength))))
        Me.Invalidate()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Called whenever the range, thresholds, scale, orientation or size change. It reads the size
    ''' according to the orientation, maps the three thresholds, then refreshes the value and peak
    ''' offsets. For example, with range 0..65536 and length 150, green 16422 maps to 38 on the
    ''' linear scale and 82 on the log scale.
    ''' </summary>
    Private Sub RecalculatePositions()
        valueRange = maxValueField - minValueField
        Select Case orientationValue
            Case OrientationKind.Vertical, OrientationKind.VerticalInverted
                meterLength = Me.Height
                meterWidth = Me.Width
            Case OrientationKind.Horizontal, OrientationKind.HorizontalRightToLeft
                meterLength = Me.Width
                meterWidth = Me.Height
        End Select
        If logScaleValue Then
            greenPosition = CInt(Math.Round(ToLogPosition(greenLevelValue - minValueField, valueRange, meterLength)))
            yellowPosition = CInt(Math.Round(ToLogPosition(yellowLevelValue - minValueField, valueRange, meterLength)))
            redPosition = CInt(Math.Round(ToLogPosition(redLevelValue - minValueField, valueRange, meterLength)))
        Else
            greenPosition = CInt(Math.Round((CDbl(greenLevelValue) - CDbl(minValueField)) / valueRange * meterLength))
            yellowPosition = CInt(Math.Round((CDbl(yellowLevelValue) - CDbl(minValueField)) / valueRange * meterLength))
            redPosition = CInt(Math.Round((CDbl(redLevelValue) - CDbl(minValueField)) / valueRange * meterLength))
        End If
        RecalculateValuePositions()
    End Sub

    ''' <summary>
    ''' Uses the same mapping as the thresholds, so value, peak and zones stay comparable. With
    ''' range 0..65536 and length 150, red 32768 falls at 75 on the linear scale and 117 on the log
    ''' scale.
    ''' </summary>
    Private Sub RecalculateValuePositions()
        If logScaleValue Then
            valuePosition = CInt(Math.Round(ToLogPosition(currentValue - minValueField, valueRange, meterLength)))
            peakPosition = CInt(Math.Round(ToLogPosition(peakValue - minValueField, valueRange, meterLength)))
        Else
            valuePosition = CInt(Math.Round((CDbl(currentValue) - CDbl(minValueField)) / valueRange * meterLength))
            peakPosition = CInt(Math.Round((CDbl(peakValue) - CDbl(minValueField)) / valueRange * meterLength))
        End If
    End Sub

    ''' <summary>
    ''' Draws a line across the meter, inset one pixel on each side, then SegmentCount − 1 more
    ''' lines stepping in the fill direction: Vertical steps up and RightToLeft steps left. It
    ''' returns how many extra lines were drawn, which OnPaint adds to its index. Pens come from the
    ''' shared cache under its lock and are not disposed here.
    ''' </summary>
    Private Function DrawSegment(ByVal g As Graphics, ByVal segmentColor As Color, ByVal position As Integer, ByVal thickness As Integer) As Integer
        Dim drawn As Integer = 0
        Try
            Dim pen As Pen
            SyncLock GraphicsObjectCache.GetSyncRoot()
                pen = GraphicsObjectCache.GetInstance().GetPen(segmentColor)
                If orientationValue = OrientationKind.Vertical OrElse orientationValue = OrientationKind.VerticalInverted Then
                    g.DrawLine(pen, 1, position, thickness - 2, position)
                ElseIf orientationValue = OrientationKind.Horizontal OrElse orientationValue = OrientationKind.HorizontalRightToLeft Then
                    g.DrawLine(pen, position, 1, position, thickness - 2)
                End If
                If segmentCountValue > 1 Then
                    For i As Integer = 1 To segmentCountValue - 1
                        Select Case orientationValue
                            Case OrientationKind.Vertical
                                position -= 1
                                g.DrawLine(pen, 1, position, thickness - 2, position)
                            Case OrientationKind.VerticalInverted
                                position += 1
                                g.DrawLine(pen, 1, position, thickness - 2, position)
                            Case OrientationKind.Horizontal
                                position += 1
                                g.DrawLine(pen, position, 1, position, thickness - 2)
                            Case OrientationKind.HorizontalRightToLeft
                                position -= 1
                                g.DrawLine(pen, position, 1, position, thickness - 2)
                        End Select
                        drawn += 1
                    Next
                End If
            End SyncLock
        Catch ex As Exception
        End Try
        Return drawn
    End Function

    ''' <summary>
    ''' extent is the cross size of the meter, tickSize.Width the tick length and tickSize.Height
    ''' the pen width. Near ticks start just outside the near edge, and far ticks end at the far
    ''' edge. Positions flip for Vertical and RightToLeft as the bar does.
    ''' </summary>
    Private Sub DrawTick(ByVal g As Graphics, ByVal extent As Integer, ByVal position As Integer, ByVal tickSize As Size)
        Try
            ' A one-pixel pen is pulled back one pixel so the thin tick does not run an extra
            ' pixel into the bar.
            Dim offset As Integer = -1
            If tickSize.Height > 1 Then
                offset = 0
            End If
            Select Case orientationValue
                Case OrientationKind.Vertical
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Near Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), -1, meterLength - position - 1, tickSize.Width + offset, meterLength - position - 1)
                    End If
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Far Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), extent - tickSize.Width, meterLength - position - 1, extent, meterLength - position - 1)
                    End If
                Case OrientationKind.VerticalInverted
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Near Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), -1, position, tickSize.Width + offset, position)
                    End If
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Far Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), extent - tickSize.Width, position, extent, position)
                    End If
                Case OrientationKind.Horizontal
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Near Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), position, -1, position, tickSize.Width + offset)
                    End If
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Far Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), position, extent - tickSize.Width, position, extent)
                    End If
                Case OrientationKind.HorizontalRightToLeft
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Near Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), meterLength - position - 1, -1, meterLength - position - 1, tickSize.Width + offset)
                    End If
                    If tickPositionValue = TickMode.Both OrElse tickPositionValue = TickMode.Far Then
                        g.DrawLine(GraphicsObjectCache.GetInstance().GetPen(Me.ForeColor, CSng(tickSize.Height)), meterLength - position - 1, extent - tickSize.Width, meterLength - position - 1, extent)
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets labelFormat and a cross-axis anchor from LabelAlignment, then draws each entry's tick
    ''' and label at its level's offset. Each entry runs in its own Try, so one failing entry does
    ''' not stop the rest.
    ''' </summary>
    Private Sub DrawLevelTexts(ByVal g As Graphics)
        If levelTextEntries IsNot Nothing Then
            If levelTextEntries.Length <= 0 Then
                Return
            End If
            Dim textPosition As Integer = 1
            Dim isVertical As Boolean = orientationValue = OrientationKind.Vertical OrElse orientationValue = OrientationKind.VerticalInverted
            ' On vertical meters Alignment works across the meter and LineAlignment along it. On
            ' horizontal meters the roles swap, which is why the same ContentAlignment maps to
            ' different pairs. textPosition is the anchor across the meter: 0, the middle or the
            ' far edge.
            Select Case labelAlignmentValue
                Case ContentAlignment.BottomCenter
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Center
                        labelFormat.LineAlignment = StringAlignment.Near
                        textPosition = CInt(meterWidth / 2)
                    Else
                        labelFormat.Alignment = StringAlignment.Center
                        labelFormat.LineAlignment = StringAlignment.Far
                        textPosition = meterWidth - 1
                    End If
                Case ContentAlignment.BottomRight
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Far
                        labelFormat.LineAlignment = StringAlignment.Near
                        textPosition = meterWidth - 1
                    Else
                        labelFormat.Alignment = StringAlignment.Near
                        labelFormat.LineAlignment = StringAlignment.Far
                        textPosition = meterWidth - 1
                    End If
                Case ContentAlignment.MiddleRight
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Far
                        labelFormat.LineAlignment = StringAlignment.Center
                        textPosition = meterWidth - 1
                    Else
                        labelFormat.Alignment = StringAlignment.Near
                        labelFormat.LineAlignment = StringAlignment.Center
                        textPosition = CInt(meterWidth / 2)
                    End If
                Case ContentAlignment.BottomLeft
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Near
                        labelFormat.LineAlignment = StringAlignment.Near
                        textPosition = 0
                    Else
                        labelFormat.Alignment = StringAlignment.Far
                        labelFormat.LineAlignment = StringAlignment.Far
                        textPosition = meterWidth - 1
                    End If
                Case ContentAlignment.TopLeft
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Near
                        labelFormat.LineAlignment = StringAlignment.Far
                        textPosition = 0
                    Else
                        labelFormat.Alignment = StringAlignment.Far
                        labelFormat.LineAlignment = StringAlignment.Near
                        textPosition = 0
                    End If
                Case ContentAlignment.TopCenter
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Center
                        labelFormat.LineAlignment = StringAlignment.Far
                        textPosition = CInt(meterWidth / 2)
                    Else
                        labelFormat.Alignment = StringAlignment.Center
                        labelFormat.LineAlignment = StringAlignment.Near
                        textPosition = 0
                    End If
                Case ContentAlignment.TopRight
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Far
                        labelFormat.LineAlignment = StringAlignment.Far
                        textPosition = meterWidth - 1
                    Else
                        labelFormat.Alignment = StringAlignment.Near
                        labelFormat.LineAlignment = StringAlignment.Near
                        textPosition = 0
                    End If
                Case ContentAlignment.MiddleLeft
                    If isVertical Then
                        labelFormat.Alignment = StringAlignment.Near
                        labelFormat.LineAlignment = StringAlignment.Center
                        textPosition = 0
                    Else
                        labelFormat.Alignment = StringAlignment.Far
                        labelFormat.LineAlignment = StringAlignment.Center
                        textPosition = CInt(meterWidth / 2)
                    End If
                Case ContentAlignment.MiddleCenter
                    labelFormat.Alignment = StringAlignment.Center
                    labelFormat.LineAlignment = StringAlignment.Center
                    textPosition = CInt(meterWidth / 2)
            End Select
            For Each entry As LevelTextEntry In levelTextEntries
                Try
                    ' Uses the same scale as the bar. On the log scale the level is first rounded
                    ' to an integer for ToLogPosition. A default 32768 label on a 0..65536 range
                    ' sits at 117 of 150.
                    Dim position As Integer = If(Not logScaleValue, CInt(Math.Round((entry.Level() - minValueField) / valueRange * meterLength)), CInt(Math.Round(ToLogPosition(CInt(entry.Level()) - minValueField, valueRange, meterLength))))
                    If tickPositionValue <> TickMode.None Then
                        Me.DrawTick(g, meterWidth, position, segmentSizeValue)
                    End If
                    ' Text is drawn only when labels are shown and the entry has text. An entry
                    ' without text can still get a tick.
                    If showLabelsValue AndAlso entry.GetText() IsNot Nothing AndAlso entry.GetText().Length > 0 Then
                        SyncLock GraphicsObjectCache.GetSyncRoot()
                            Dim textBrush As Brush = GraphicsObjectCache.GetInstance().GetSolidBrush(Me.ForeColor)
                            Select Case orientationValue
                                Case OrientationKind.Vertical
                                    g.DrawString(entry.GetText(), Me.Font, textBrush, CSng(textPosition), CSng(meterLength - position), labelFormat)
                                Case OrientationKind.VerticalInverted
                                    g.DrawString(entry.GetText(), Me.Font, textBrush, CSng(textPosition), CSng(position), labelFormat)
                                Case OrientationKind.Horizontal
                                    g.DrawString(entry.GetText(), Me.Font, textBrush, CSng(position), CSng(textPosition), labelFormat)
                                Case OrientationKind.HorizontalRightToLeft
                                    g.DrawString(entry.GetText(), Me.Font, textBrush, CSng(meterLength - position), CSng(textPosition), labelFormat)
                            End Select
                        End SyncLock
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both tooltips are decibel readings against RedLevel, of the current value or of the average.
    ''' The format strings come from resources.
    ''' </summary>
    Private Sub UpdateToolTip()
        Select Case tooltipModeValue
            Case TooltipKind.Decibels
                valueToolTip.SetToolTip(Me, ValueDecibels().ToString(ResourceStrings.GetString(320240966)))
            Case TooltipKind.AverageDecibels
                valueToolTip.SetToolTip(Me, ToDecibels(averageValue - minValueField, redLevelValue - minValueField).ToString(ResourceStrings.GetString(320240943)))
        End Select
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Friend Sub LoadDefaultLevelTexts()
        ' These seven levels and strings must match the check in ShouldSerializeLevelText exactly,
        ' or the defaults will be treated as a custom value.
        Me.levelTextEntries = New LevelTextEntry() { _
            New LevelTextEntry(328.0, ResourceStrings.GetString(320240769)), _
            New LevelTextEntry(3277.0, ResourceStrings.GetString(320240791)), _
            New LevelTextEntry(10362.0, ResourceStrings.GetString(320241005)), _
            New LevelTextEntry(16422.0, ResourceStrings.GetString(320240995)), _
            New LevelTextEntry(29204.0, ResourceStrings.GetString(320241016)), _
            New LevelTextEntry(32768.0, ResourceStrings.GetString(320247605)), _
            New LevelTextEntry(46285.0, ResourceStrings.GetString(320241009))}
        Me.Invalidate()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Function ShouldSerializeLevelText() As Boolean
        Dim result As Boolean = True
        If levelTextEntries IsNot Nothing AndAlso levelTextEntries.Length = 7 _
            AndAlso levelTextEntries(0).Level() = 328.0 AndAlso levelTextEntries(0).GetText() = ResourceStrings.GetString(320240769) _
            AndAlso levelTextEntries(1).Level() = 3277.0 AndAlso levelTextEntries(1).GetText() = ResourceStrings.GetString(320240791) _
            AndAlso levelTextEntries(2).Level() = 10362.0 AndAlso levelTextEntries(2).GetText() = ResourceStrings.GetString(320241005) _
            AndAlso levelTextEntries(3).Level() = 16422.0 AndAlso levelTextEntries(3).GetText() = ResourceStrings.GetString(320240995) _
            AndAlso levelTextEntries(4).Level() = 29204.0 AndAlso levelTextEntries(4).GetText() = ResourceStrings.GetString(320241016) _
            AndAlso levelTextEntries(5).Level() = 32768.0 AndAlso levelTextEntries(5).GetText() = ResourceStrings.GetString(320247605) _
            AndAlso levelTextEntries(6).Level() = 46285.0 AndAlso levelTextEntries(6).GetText() = ResourceStrings.GetString(320241009) Then
            result = False
        End If
        Return result
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Function ShouldSerializeColors() As Boolean
        Return False
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Function ShouldSerializeLevels() As Boolean
        Return False
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Function ShouldSerializeRange() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Changing Size here raises OnResize, which recalculates offsets, so the range must already be
    ''' set. ResumeLayout(False) skips an immediate layout pass.
    ''' </summary>
    Private Sub InitializeDefaultLayout()
        Me.SuspendLayout()
        Me.Name = ResourceStrings.GetString(320240951)
        Me.Size = New Size(55, 150)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Amplitude over reference in decibels, computed as floating division. A zero amplitude gives
    ''' negative infinity, which is replaced by the −999 sentinel. For example, 32768 over 32768
    ''' gives 0 dB.
    ''' </summary>
    Friend Shared Function ToDecibels(ByVal amplitude As Integer, ByVal reference As Integer) As Double
        Dim decibels As Double = 20 * Math.Log10(amplitude / reference)
        If Double.IsNegativeInfinity(decibels) Then
            Return -999
        End If
        Return decibels
    End Function

    ''' <summary>
    ''' Inverse of ToDecibels. Only the exact −999 sentinel maps to 0; any other input is scaled and
    ''' rounded, so −20 dB against 32768 gives 3277.
    ''' </summary>
    Friend Shared Function FromDecibels(ByVal decibels As Double, ByVal reference As Integer) As Integer
        If decibels = -999 Then
            Return 0
        End If
        Return CInt(Math.Round(reference * Math.Pow(10, decibels / 20)))
    End Function

    ''' <summary>
    ''' Maps amount onto 0..length as log10(10·amount/range + 1). Zero maps to 0, and the result
    ''' reaches the full length once amount is 90% of the range. With range 65536 and length 150, an
    ''' amount of 32768 gives log10(6) × 150 ≈ 116.7, while 65536 gives about 156 and is capped at
    ''' 150.
    ''' </summary>
    Friend Shared Function ToLogPosition(ByVal amount As Integer, ByVal range As Integer, ByVal length As Integer) As Double
        Dim position As Double = Math.Log10(amount / (range / 10) + 1) * length
        If position > length Then
            position = length
        ElseIf position < 0 Then
            position = 0
        End If
        Return position
    End Function

#End Region

    ''' <summary>
    ''' Carries the reading that crossed the alarm level. The level is stored as Double even though
    ''' readings are integers.
    ''' </summary>
    Public NotInheritable Class AlarmEventArgs
        Inherits EventArgs

        Private ReadOnly alarmLevel As Double

        Public Sub New(ByVal level As Double)
            alarmLevel = level
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format(ResourceStrings.GetString(320240817), alarmLevel)
        End Function
    End Class

    Public Delegate Sub AlarmEventHandler(ByVal sender As Object, ByVal e As AlarmEventArgs)

    ''' <summary>
    ''' Ranges are set (Standard preset) before InitializeComponent sizes the control, because a
    ''' resize divides by the range.
    ''' </summary>
    Public Sub New()
        ' DrawLevelTexts writes into this StringFormat without checking it, so it is created
        ' before anything else.
        labelFormat = New Drawing.StringFormat()
        Preset = PresetKind.Standard
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' None shows the bar without a peak marker, and Off shows neither. Decay and PeakOnly move the
    ''' peak as a weighted mean, and PeakOnly hides the bar. Hold keeps the peak for HoldTime
    ''' falling samples.
    ''' </summary>
    Public Enum BallisticKind
        None
        Off
        Decay
        Hold
        PeakOnly
    End Enum

    ''' <summary>
    ''' None hides the average marker. Manual shows it but only AverageLevel calls move it. Short
    ''' and Long compute it from each Value using the 5- and 100-sample windows.
    ''' </summary>
    Public Enum AverageKind
        None
        Manual
        [Short]
        [Long]
    End Enum

    Public Enum TooltipKind
        None
        Decibels
        AverageDecibels
    End Enum

    Public Enum OrientationKind
        Horizontal
        HorizontalRightToLeft
        Vertical
        VerticalInverted
    End Enum

    ''' <summary>
    ''' Near draws ticks on the top or left side of the meter, Far on the bottom or right, and Both
    ''' on both sides.
    ''' </summary>
    Public Enum TickMode
        None
        Near
        Far
        Both
    End Enum

    ''' <summary>
    ''' Standard and Classic apply identical settings. Custom is what the Preset getter always
    ''' returns, and assigning it changes nothing.
    ''' </summary>
    Public Enum PresetKind
        Custom
        Standard
        Classic
        Broadcast
        Pastel
        Modern
        Segmented
    End Enum

End Class
