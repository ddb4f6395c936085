' Sets up and updates the measurement display of Plus2FORM. Values read from Plus2EEPROM1 (measure
' mode KEFUN, unit code VISCA, PNOMW, PMSEW, FSSCH) are combined with the current Gain to choose a
' unit prefix, a sample scaling factor, a number format and the scale maxima, and these are pushed
' to the display controls. SetDisplayCTRLS places the controls once, and SetDisplayVisible,
' reached directly or through the view checkboxes, decides which of them shows. On each
' acquisition tick with automatic gain (SelectedGain 2), Gain is read from Plus2Samples1 and
' DefineMeasurementUnit, DefineDecimals and SetCTRLSMaxRanges run in that order, because the
' maxima use the range multipliers set by the first. All these methods share state through form
' fields such as Gain, MeasureMode, DisplayMode, MeasureUnitPrefix and _RangesMulFact.
Imports System.Net.Mail
Imports System.Math
Imports System.IO.Ports
Imports System.Threading.Thread
Imports System.Data.OleDb
Imports LBIndustrialCtrls


Partial Class Plus2FORM
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Computes the top of scale for the numeric slider, trend graph, energy-fit chart and needle
    ''' gauge. Each maximum is an instrument full-scale value times a range multiplier and
    ''' MultiplyFactor, divided by _area, and rounded to one decimal. The full-scale source depends
    ''' on Gain and on the PNOMW/PMSEW ratio: PNOMW, FSSCH, or one of them divided by 10 at gain
    ''' 100. Combinations with no matching case leave the controls at their previous maxima.
    ''' </summary>
    Public Sub SetCTRLSMaxRanges()


        ' SelectedGain 2 is the automatic mode in which TimerAcquisition_Tick calls this method on
        ' every tick. In that mode the trend graph minimum is left untouched; with a fixed gain it
        ' is pinned to zero.
        If SelectedGain <> 2 Then
            'sets trend graph min range 
            TrendGraph.YMinRealD = 0
            TrendGraph.YMinVisualD = 0
            TrendGraph.YMin_TXTBX.Text = 0
        End If

        'sets energy graph min range 
        EnergyFitChart.YMinRealD = 0
        EnergyFitChart.YMinVisualD = 0
        EnergyFitChart.YMin_TXTBX.Text = 0


        '------------------------------------------------------ SELECT RANGE------------------------- -------------------
        Select Case MeasureMode

            Case 1, 3                      ' 1 percussional 3 energy fit

                Select Case Gain

                    Case 1  ' gain =x1 *this is the gain of the instr.*

                        ' Example: PNOMW 100, _RangesMulFact 1, MultiplyFactor 1 and _area 2 give
                        ' 100*1*1/2 = 50, so the slider runs from 0 to 50. Concatenating with an
                        ' empty string turns the rounded number into label text in the current
                        ' culture.
                        Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1) & "")
                        Number.SlideMax = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"

                        ' YMaxRealD gets the maximum without the range multiplier, while the
                        ' control's default indexed property, keyed by the multiplier, stores the
                        ' multiplied value. With PNOMW 1000, _area 2 and a multiplier of 0.001,
                        ' YMaxRealD is 500 and the indexed entry is 0.5.
                        TrendGraph.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW * MultiplyFactor / _area, 1)
                        TrendGraph(_RangesMulFact) = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)

                        EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW * MultiplyFactor / _area, 1)
                        EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)

                        NeedleGraph1.Max = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)

                    ' Gain 10 switches the full-scale source from PNOMW to FSSCH; the formulas are
                    ' otherwise the same as for gain 1.
                    Case 10     'gain=x10 *this is the gain of the instr.*

                        Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & "")
                        Number.SlideMax = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                        Number.SlideMin = 0
                        Number.SlideMinLabel = "0"

                        TrendGraph.YMaxRealD = Math.Round(Plus2EEPROM1.FSSCH * MultiplyFactor / _area, 1)
                        TrendGraph(_RangesMulFact) = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                        EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.FSSCH * MultiplyFactor / _area, 1)
                        EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                        NeedleGraph1.Max = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                    ' At gain 100 the multiplier is _RangesMulFact100 and the source is one tenth
                    ' of FSSCH or PNOMW. The two Ifs below test complementary conditions on the
                    ' same ratio, so for any finite ratio exactly one of them runs.
                    Case 100  'gain=x100 *this is the gain of the instr.*

                        If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW > 5 Then
                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & "")
                            Number.SlideMax = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"

                            TrendGraph.YMaxRealD = Math.Round(Plus2EEPROM1.FSSCH / 10 * MultiplyFactor / _area, 1)
                            TrendGraph(_RangesMulFact100) = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.FSSCH / 10 * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact100) = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        End If

                        ' Example: PNOMW 100 and PMSEW 25 give a ratio of 4, so this branch runs.
                        ' The needle max is then 100/10 * _RangesMulFact100 * MultiplyFactor /
                        ' _area, which is 5000 with values 1000, 1 and 2.
                        If Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW <= 5 Then
                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & "")
                            Number.SlideMax = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"
                            TrendGraph.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW / 10 * MultiplyFactor / _area, 1)
                            TrendGraph(_RangesMulFact100) = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW / 10 * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact100) = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                        End If
                End Select

            ' For calorimetric ranges with a ratio of at most 5, only gains 10 and 100 are
            ' handled, so gain 1 keeps the earlier maxima. In that case gain 10 uses PNOMW rather
            ' than FSSCH.
            Case 2 '2 calorimetric

                If (Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW) <= 5 Then
                    Select Case Gain
                        Case 10 '  gain =10 *this is the gain of the instr.*

                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1) & "")
                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)
                            Number.SlideMax = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)

                        Case 100 '  gain=x100 *this is the gain of the instr.*

                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & "")
                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW / 10 * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact100) = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            Number.SlideMax = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.PNOMW / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)

                    End Select
                End If

                ' Above ratio 5 the sources match those of measure modes 1 and 3: PNOMW for gain
                ' 1, FSSCH for gain 10, and FSSCH/10 with _RangesMulFact100 for gain 100.
                ' TrendGraph is not set here either.
                If (Plus2EEPROM1.PNOMW / Plus2EEPROM1.PMSEW) > 5 Then
                    Select Case Gain
                        Case 1 '  gain =x1 *this is the gain of the instr.*

                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1) & "")
                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.PNOMW * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)
                            Number.SlideMax = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.PNOMW * _RangesMulFact * MultiplyFactor / _area, 1)

                        Case 10 '  gain =x10 *this is the gain of the instr.*

                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1) & "")
                            Number.SlideMax = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"
                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.FSSCH * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact) = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.FSSCH * _RangesMulFact * MultiplyFactor / _area, 1)

                        Case 100 '  gain=x100 *this is the gain of the instr.*

                            Number.SlideMaxlabel = (Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1) & "")
                            EnergyFitChart.YMaxRealD = Math.Round(Plus2EEPROM1.FSSCH / 10 * MultiplyFactor / _area, 1)
                            EnergyFitChart(_RangesMulFact100) = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            Number.SlideMax = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                            Number.SlideMin = 0
                            Number.SlideMinLabel = "0"
                            NeedleGraph1.Max = Math.Round(Plus2EEPROM1.FSSCH / 10 * _RangesMulFact100 * MultiplyFactor / _area, 1)
                    End Select
                End If

        End Select

        ' Both max text boxes show the indexed entry keyed by _RangesMulFact. The text is
        ' formatted with the invariant culture, so it does not depend on the user's regional
        ' settings.
        TrendGraph.YMax_TXTBX.Text = TrendGraph(_RangesMulFact).ToString(System.Globalization.CultureInfo.InvariantCulture)
        EnergyFitChart.YMax_TXTBX.Text = EnergyFitChart(_RangesMulFact).ToString(System.Globalization.CultureInfo.InvariantCulture)


    End Sub


    ''' <summary>
    ''' Chooses the unit prefix and the sample factor from Gain, the mode code KEFUN and the unit
    ''' code VISCA, and labels every display control with the prefix plus MeasureUnit. It then sets
    ''' the range prefixes and multipliers that SetCTRLSMaxRanges reads. Unlisted combinations,
    ''' including any Gain other than 1, 10 or 100, leave the previous values of these form fields
    ''' in place, so the result can depend on the earlier call.
    ''' </summary>
    Public Sub DefineMeasurementUnit()

        Dim KEFUN As Integer = Plus2EEPROM1.KEFUN   '  set by remote: measure mode
        Dim VISCA As Integer = Plus2EEPROM1.VISCA  'set by remote: measure units

        'this sub sets the measure units and its prefix for display, according with the measure mode and also gain:
        '             e.g.: unit ohm, unit prefix k (kilo), area 5 sq .nm -> measure u= ohm / sq.nm * 1000 (to display ohms/sq.um)


        Dim PMSEW As Double = Plus2EEPROM1.PMSEW

        'assigning measure units  and factors:
        If Gain = 1 Or Gain = 10 Then

            ' Gains 1 and 10 share this table. In it only calorimetric VISCA 6 gives a sample
            ' factor other than 1, namely 0.001 paired with prefix k.
            Select Case KEFUN
                '-------------------Percussional Mode------------------------
                Case 0, 1, 2, 3, 4
                    If VISCA = 0 Or VISCA = 1 Or VISCA = 2 Or VISCA = 6 Then 'VISCA SET W, M OR K 'ohm /sq.m
                        MeasureUnitPrefix = "" 'ONLY WATTS AND REL7 POSS WATT/SQ.M OR OHM/SQ.M ETC...
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If
                    If VISCA = 3 Or VISCA = 4 Or VISCA = 5 Then 'VISCA SET mW, ohm, mK 'ohm /sq.m
                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                '-------------------Calorimetric Mode------------------------
                Case 5, 6, 7, 8
                    If VISCA = 0 Or VISCA = 1 Or VISCA = 2 Then
                        MeasureUnitPrefix = ""  'NO PREFIX
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                    If VISCA = 3 Or VISCA = 4 Or VISCA = 5 Then
                        MeasureUnitPrefix = "m"  ' sample is in mW or mK or mohm, displayed in W or K or ohm
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                    If VISCA = 6 Then
                        MeasureUnitPrefix = "k"  ' sample is in kW/sq.m, displayed in W//sq.m
                        SampleMultiplyFactor = 0.001
                    End If

                '-------------------ENERGY    Mode------------------------
                Case 9
                    MeasureUnitPrefix = "m"
                    SampleMultiplyFactor = 1 'NO MULTIPLY

                '-------------------THERMO MODE PRESSURE Mode----------
                Case 11
                    MeasureUnitPrefix = "k"
                    SampleMultiplyFactor = 1 'NO MULTIPLY
            End Select
        End If

        ' Gain 100 has its own table. Calorimetric VISCA 2 with PMSEW at or below 20 gives prefix
        ' m with factor 1000, and energy mode with VISCA 2 gives prefix µ with factor 1000. Energy
        ' mode with any VISCA other than 1 or 2 sets nothing.
        If Gain = 100 Then
            Select Case KEFUN

                'percussional mode
                Case 0, 1, 2, 3, 4
                    If VISCA = 0 Or VISCA = 1 Or VISCA = 2 Or VISCA = 6 Then
                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If
                    If VISCA = 3 Or VISCA = 4 Or VISCA = 5 Then
                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                'energy fit;calorimeter mode
                Case 5, 6, 7, 8
                    If (VISCA = 0 Or VISCA = 1 Or VISCA = 2) And PMSEW > 20 Then
                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                    ' For VISCA 0 or 1 with PMSEW at or below 20, neither this condition nor the
                    ' one above matches, so the previous prefix and factor remain.
                    If (VISCA = 2) And PMSEW <= 20 Then
                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1000
                    End If

                    If VISCA = 3 Or VISCA = 4 Or VISCA = 5 Then
                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                    If VISCA = 6 Then
                        MeasureUnitPrefix = ""
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If

                'energy mode
                Case 9
                    If VISCA = 1 Then
                        MeasureUnitPrefix = "m"
                        SampleMultiplyFactor = 1 'NO MULTIPLY
                    End If
                    If VISCA = 2 Then
                        MeasureUnitPrefix = "µ"
                        SampleMultiplyFactor = 1000
                    End If

                'thermodinamycal
                Case 11
                    MeasureUnitPrefix = ""
                    SampleMultiplyFactor = 1 'NO MULTIPLY


            End Select
        End If

        ' Passes the chosen factor to the sample source. This runs even when no branch matched, in
        ' which case it re-sends the previous value.
        Plus2Samples1.SampleMultiplyFactor = SampleMultiplyFactor

        ' set the measure unit to all display controls
        If Number IsNot Nothing Then Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        ' Each control is checked for Nothing separately, so this method tolerates any display
        ' control that is still Nothing.
        If Graphnumber IsNot Nothing Then Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If StatisticsCTRL1 IsNot Nothing Then StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If DataLogging1 IsNot Nothing Then DataLogging1.MeasurementUnit = MeasureUnitPrefix & MeasureUnit
        If EnergyFitChart IsNot Nothing Then EnergyFitChart.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If TrendGraph IsNot Nothing Then TrendGraph.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        If NeedleGraph1 IsNot Nothing Then NeedleGraph1.MeasureUnit = MeasureUnitPrefix & MeasureUnit


        'defining ranges' units -------------> this will depend of unit prefix and area
        '               e.g. watt with prefix mili and Area= 2 sq.mm          -> u.m. = Watt/sq.mm * 1000 (to display Watt/).
        '                    watt with ref ksq.m (kilo) and area =50 sq.mm   -> u.m. = kWatt / sq.m.y  (= Watt/10e-3 * 0.05 * ^^) 
        'assigning measure unit  and factors for ranges according with L.B. Industrial Controls
        ' string variables ends with 100 ---> same for gain 100, not 100 without extra = same for gains 1 and 10
        '  double  variables: RangesMulFact and 100 are for display and for "Off" leds; SlideMulFact and 100 are for sample

        Select Case KEFUN
            '............Percussional Mode
            Case 0, 1, 2, 3, 4

                ' Percussional mode leaves the range prefixes and multipliers unchanged because
                ' both branches are empty, so values from an earlier mode stay in effect for
                ' SetCTRLSMaxRanges.
                If VISCA = 0 Or VISCA = 1 Or VISCA = 2 Or VISCA = 6 Then 'VISCA SET W, M OR K

                End If
                If VISCA = 3 Or VISCA = 4 Or VISCA = 5 Then 'VISCA SET W, M, K

                End If

                '................Calorimetric Mode
            Case 5, 6, 7, 8

                ' Example: VISCA 1 with PMSEW 15 keeps gains 1 and 10 at multiplier 1 with no
                ' prefix, while gain 100 ranges get prefix m and multiplier 1000. A PNOMW/10 full
                ' scale of 10 therefore becomes 10000 before the division by _area in
                ' SetCTRLSMaxRanges.
                If VISCA = 0 Or VISCA = 1 Or VISCA = 2 Then
                    _RangesMeasUnitPrefix = ""  'NO PREFIX
                    _RangesMulFact = 1 'NO MULTIPLY
                    If PMSEW > 20 Then
                        _RangesMeasUnitPrefix100 = ""
                        _RangesMulFact100 = 1
                    End If
                    If PMSEW <= 20 Then
                        _RangesMeasUnitPrefix100 = "m"
                        _RangesMulFact100 = 1000
                    End If
                End If

                If VISCA = 3 Or VISCA = 4 Or VISCA = 5 Then
                    _RangesMeasUnitPrefix = "m"
                    _RangesMeasUnitPrefix100 = "m"
                    _RangesMulFact = 1 'NO MULTIPLY
                    _RangesMulFact100 = 1
                End If

                ' VISCA 6 scales the gain 1 and 10 ranges by 0.001 under prefix k and leaves gain
                ' 100 unscaled. It is the only branch here that sets _SlideMultFact and
                ' _SlideMultFact100.
                If VISCA = 6 Then
                    _RangesMeasUnitPrefix = "k"
                    _RangesMulFact = 0.001
                    _RangesMulFact100 = 1
                    _RangesMeasUnitPrefix100 = ""


                    _SlideMultFact = 1
                    _SlideMultFact100 = 1
                End If

                '.................Energy  Mode
            Case 9
                ' Energy mode always sets both range prefixes to m and does not touch
                ' _RangesMulFact. _RangesMulFact100 changes only for VISCA 2 and otherwise keeps
                ' its earlier value.
                _RangesMeasUnitPrefix = "m"
                _RangesMeasUnitPrefix100 = "m"
                If VISCA = 2 Then
                    _RangesMeasUnitPrefix100 = "µ"
                    _RangesMulFact100 = 1000
                End If

            Case 11
                ' Thermodynamic mode sets the sample prefix MeasureUnitPrefix to k for every gain,
                ' replacing the empty prefix chosen above for gain 100. The control labels were
                ' assigned before this line, so they still carry the prefix from the first table.
                MeasureUnitPrefix = "k"


        End Select

    End Sub

    ''' <summary>
    ''' Picks a .NET custom numeric format for displayed values from Gain, VISCA, KEFUN and PMSEW.
    ''' Each 0 after the point forces one digit, so "#0.00" shows 3.14159 as 3.14 and 0.5 as 0.50.
    ''' The format is then applied to the display controls, and in measure modes 2 and 3 the last
    ''' energy-fit value is loaded into the numeric displays again. Unlisted combinations keep the
    ''' previous Decimals.
    ''' </summary>
    Public Sub DefineDecimals()

        Dim KEFUN As Integer = Plus2EEPROM1.KEFUN   '  set by remote: measure mode
        Dim VISCA As Integer = Plus2EEPROM1.VISCA  'set by remote: measure units
        Dim PMSEW As Double = Plus2EEPROM1.PMSEW
        'defining sample and ranges' units and decimals !
        '               e.g. use VISCA/VISC and area to define decimals (Watt with 300 sq.mm -> display Watt/sq..mm has more decimals that Kilowatt with 15 sq,sm 
        If Gain = 1 Or Gain = 10 Then
            ' VISCA 1, 2 and 6 also depend on KEFUN. In calorimetric mode, PMSEW at or below 20
            ' adds a decimal: for example, VISCA 1 with PMSEW 20 gives #0.00, while PMSEW 21 gives
            ' #0.0.
            Select Case VISCA
                '.......W   or kW/sq.m
                Case 0, 3
                    Decimals = "#0"

                    '........mW or W/sq.m

                Case 1
                    If KEFUN = 0 Or KEFUN = 1 Or KEFUN = 2 Or KEFUN = 3 Or KEFUN = 4 Then   'percussional
                        Decimals = "#0.0"
                    End If

                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW > 20 Then
                        Decimals = "#0.0"
                    End If

                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW <= 20 Then
                        Decimals = "#0.00"
                    End If

                    ' In energy mode gain 10 shows one more decimal than gain 1, for both VISCA 1
                    ' and VISCA 2.
                    If KEFUN = 9 Then 'if gain mode is ENERGY

                        If Gain = 1 Then 'Gain=x1 is calorimeter gain: mW
                            Decimals = "#0.0"

                        End If

                        If Gain = 10 Then 'Gain=x10 is 'percussional gain: W mW
                            Decimals = "#0.00"
                        End If

                        '.........in microW only in energy mode with mode W/cmq(all gains)
                    End If

                Case 2
                    If KEFUN = 0 Or KEFUN = 1 Or KEFUN = 2 Or KEFUN = 3 Or KEFUN = 4 Then   'percussional
                        Decimals = "#0.00"
                    End If
                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW > 20 Then
                        Decimals = "#0.00"
                    End If
                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW <= 20 Then
                        Decimals = "#0.000"
                    End If
                    If KEFUN = 9 Then 'if gain mode is ENERGY

                        If Gain = 1 Then 'Gain=x1 is calorimeter gain: mW
                            Decimals = "#0.00"

                        End If

                        If Gain = 10 Then 'Gain=x10 is 'percussional gain: W mW
                            Decimals = "#0.000"
                        End If


                    End If
                Case 4
                    Decimals = "#0.0"
                Case 5
                    Decimals = "#0.00"

                    '........ohm or only mohm per cmq
                Case 6
                    If KEFUN = 0 Or KEFUN = 1 Or KEFUN = 2 Or KEFUN = 3 Or KEFUN = 4 Then   'percussional
                        Decimals = "#0"
                    End If

                    If KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8 Then   'calorimetric mode
                        Decimals = "#0.000"
                    End If

            End Select
        End If
        If Gain = 100 Then
            Select Case VISCA
                '.......W   or kW/sq.m
                Case 0, 3
                    Decimals = "#0.0"

                    '........mW or W/sq.m

                Case 1
                    If KEFUN = 0 Or KEFUN = 1 Or KEFUN = 2 Or KEFUN = 3 Or KEFUN = 4 Then   'percussional
                        Decimals = "#0.00"
                    End If

                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW > 20 Then
                        Decimals = "#0.00"
                    End If

                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW <= 20 Then
                        Decimals = "#0.000"
                    End If

                    If KEFUN = 9 Then 'if gain mode is ENERGY
                        Decimals = "#0.000"
                    End If

                Case 2
                    If KEFUN = 0 Or KEFUN = 1 Or KEFUN = 2 Or KEFUN = 3 Or KEFUN = 4 Then   'percussional
                        Decimals = "#0.000"
                    End If

                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW > 20 Then
                        Decimals = "#0.000"
                    End If

                    ' At gain 100 with VISCA 2, calorimetric mode with PMSEW at or below 20, and
                    ' energy mode, drop to one decimal. This pairs with the factor 1000 that
                    ' DefineMeasurementUnit selects for gain 100 and VISCA 2 in these modes.
                    If (KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8) And PMSEW <= 20 Then
                        Decimals = "#0.0"
                    End If

                    If KEFUN = 9 Then 'if gain mode is ENERGY
                        Decimals = "#0.0"

                        '........in microW only in energy mode with mode W/cmq(all gains)
                    End If

                Case 4
                    Decimals = "#0.00"

                Case 5
                    Decimals = "#0.000"

                    '........ohm or only mohm per cmq
                Case 6
                    If KEFUN = 0 Or KEFUN = 1 Or KEFUN = 2 Or KEFUN = 3 Or KEFUN = 4 Then   'percussional
                        Decimals = "#0"
                    End If

                    If KEFUN = 5 Or KEFUN = 6 Or KEFUN = 7 Or KEFUN = 8 Then   'calorimetric mode
                        Decimals = "#0"
                    End If

            End Select
        End If

        ' set decimals to all display controls 
        If Number IsNot Nothing Then
            ' The Number check also guards StatisticsCTRL1 and TrendGraph, which are assigned
            ' without their own checks.
            Number.Precision = Decimals
            StatisticsCTRL1.Precision = Decimals
            TrendGraph.Precision = Decimals
        End If
        If Graphnumber IsNot Nothing Then Graphnumber.Precision = Decimals
        If NeedleGraph1 IsNot Nothing Then NeedleGraph1.Precision = Decimals

        ' In measure modes 2 and 3 the energy chart gets the format, and the last fitted value is
        ' shown again, rescaled if the gain has moved between 10 and 100.
        If MeasureMode = 3 Or MeasureMode = 2 Then
            If EnergyFitChart IsNot Nothing Then EnergyFitChart.Precision = Decimals

            Try

                ' A value recorded at gain 100 is divided by 1000 for gain 10 and multiplied by
                ' 1000 in the reverse case. For example, 2500 recorded at gain 100 shows as 2.5 at
                ' gain 10. Any other pair, including gain 1, shows the stored value as it is.
                If ( _
                 Gain = 10 And LastEnergyFITValue1.gain = 100 _
                    ) Then ' check for gain change


                    Number.NumericValue = LastEnergyFITValue1.samplevalue / 1000
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue / 1000

                ElseIf ( _
                   Gain = 100 And LastEnergyFITValue1.gain = 10 _
                      ) Then ' check for gain change


                    Number.NumericValue = LastEnergyFITValue1.samplevalue * 1000
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue * 1000


                Else

                    Number.NumericValue = LastEnergyFITValue1.samplevalue
                    Number.NumericSlideVal = LastEnergyFITValue1.samplevalue

                End If


                ' Graphnumber always receives the stored value unscaled, unlike Number.
                Graphnumber.NumericValue = LastEnergyFITValue1.samplevalue


                ' This line is skipped if anything above throws, because the empty Catch discards
                ' the exception and leaves samplemultiplyfactorold unchanged.
                samplemultiplyfactorold = SampleMultiplyFactor
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Builds the display area. It computes the maxima, then stacks Number, TrendGraph,
    ''' EnergyFitChart and NeedleGraph1 in one split panel, each docked to fill, so visibility alone
    ''' decides which one shows. Graphnumber, StatisticsCTRL1 and Thermo2 go into columns 0, 1 and 2
    ''' of the table layout. Finally it hides the stacked views and lets SetDisplayVisible show the
    ''' one for DisplayMode.
    ''' </summary>
    Public Sub SetDisplayCTRLS()

        SetCTRLSMaxRanges()

        'adds the display ctrls
        SplitContainer1.Panel2.Controls.Add(Number)
        Number.Dock = DockStyle.Fill
        Number.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Number.Precision = Decimals

        'sets trend graph y title
        TrendGraph.Y_Title = "Power"
        ' MeasureUnit becomes W only after Number has already taken its unit text, so in this call
        ' only StatisticsCTRL1 and Graphnumber below are labelled with W. DefineMeasurementUnit
        ' relabels all controls when it runs.
        MeasureUnit = "W"


        SplitContainer1.Panel2.Controls.Add(TrendGraph)
        TrendGraph.Dock = DockStyle.Fill
        TrendGraph.Precision = Decimals

        SplitContainer1.Panel2.Controls.Add(EnergyFitChart)
        EnergyFitChart.Dock = DockStyle.Fill

        SplitContainer1.Panel2.Controls.Add(NeedleGraph1)
        NeedleGraph1.Dock = DockStyle.Fill

        TableLayoutPanel1.Controls.Add(StatisticsCTRL1, 1, 0)
        StatisticsCTRL1.Dock = DockStyle.Fill
        StatisticsCTRL1.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        StatisticsCTRL1.Precision = Decimals


        EnergyFitChart.Precision = Decimals

        Graphnumber.MeasureUnit = MeasureUnitPrefix & MeasureUnit
        Graphnumber.Precision = Decimals

        TableLayoutPanel1.Controls.Add(Graphnumber, 0, 0)
        Graphnumber.Dock = DockStyle.Fill

        TableLayoutPanel1.Controls.Add(Thermo2, 2, 0)
        Thermo2.Dock = DockStyle.Fill

        ' These are hidden before SetDisplayVisible so that only the view it selects becomes
        ' visible. NeedleGraph1 is not hidden here; its visibility is handled by the mode
        ' branches.
        Number.Visible = False
        TrendGraph.Visible = False
        EnergyFitChart.Visible = False

        SetDisplayVisible()

    End Sub

    ''' <summary>
    ''' Stores the mode in the form field and reapplies the layout. The checkbox handler passes 1
    ''' for NumberCHKBX, 2 for TrendCHKBX, 3 for NeedleCHKBX and 4 for BarsCHKBX.
    ''' </summary>
    Public Sub ChangeDisplayMode(ByVal DisplayMode As Integer)
        Me.DisplayMode = DisplayMode
        SetDisplayVisible()
    End Sub

    ''' <summary>
    ''' Shared handler that makes the four view checkboxes act as one choice. It clears all four,
    ''' checks the clicked one again through late binding on sender, and uses its Name to pick the
    ''' display mode. The late-bound calls on an Object require Option Strict Off in this file.
    ''' </summary>
    Private Sub NumberCHKBX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarsCHKBX.Click, NeedleCHKBX.Click, TrendCHKBX.Click, NumberCHKBX.Click


        NumberCHKBX.CheckState = CheckState.Unchecked
        TrendCHKBX.CheckState = CheckState.Unchecked
        NeedleCHKBX.CheckState = CheckState.Unchecked
        BarsCHKBX.CheckState = CheckState.Unchecked

        sender.checkstate = CheckState.Checked

        Select Case sender.name
            Case ("NumberCHKBX")
                ChangeDisplayMode(1)
            Case ("TrendCHKBX")
                ChangeDisplayMode(2)
            Case ("NeedleCHKBX")
                ChangeDisplayMode(3)
            ' Mode 4 has no branch in SetDisplayVisible, so choosing BarsCHKBX only reapplies the
            ' Thermo2 column width and leaves the previous view on screen.
            Case ("BarsCHKBX")
                ChangeDisplayMode(4)
        End Select

    End Sub

    ''' <summary>
    ''' Arranges the views for the current DisplayMode and MeasureMode. Mode 1 shows the numeric
    ''' display with the statistics spanning columns 0 and 1. Mode 2 shows the graph matching the
    ''' measure mode next to Graphnumber. Mode 3 in measure mode 1 shows the needle and forces
    ''' automatic ranging. Any other combination only sets the Thermo2 column.
    ''' </summary>
    Public Sub SetDisplayVisible()


        ' Column 2 holds Thermo2; it is set to width 0 unless Termi is True, in which case it gets
        ' 75.
        If Termi = False Then
            TableLayoutPanel1.ColumnStyles(2).Width = 0
        Else
            TableLayoutPanel1.ColumnStyles(2).Width = 75
        End If

        If DisplayMode = 1 Then

            Number.Visible = True
            Number.SetLines()
            TrendGraph.Visible = False
            EnergyFitChart.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = False

            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
            Range1.Enabled = True
            Range10.Enabled = True
            Range100.Enabled = True

        End If


        If DisplayMode = 2 And MeasureMode = 1 Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)

            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = True
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False
            ' A negative saved index is replaced by 4 and written back to the settings, so the
            ' interval box always receives a selected entry.
            If plus2formSettings.XCMBOXIndex < 0 Then plus2formSettings.XCMBOXIndex = 4

            TrendGraph.XXIntervalCMBOX.SelectedIndex = plus2formSettings.XCMBOXIndex
            TrendGraph.FIXED_CHBX.Checked = plus2formSettings.GraphFixedChecked
            TrendGraph.AUTOSIZING_CHBX.Checked = plus2formSettings.GraphAutosizingChecked
            TrendGraph.SCROLLING_CHBX.Checked = plus2formSettings.GraphScrollingChecked
            TrendGraph.YMinRealD = 0
            TrendGraph.X_Min = 0
            TrendGraph.AutosizeCHBX.Checked = plus2formSettings.GraphAutosizeCHBX
            ' The reset click comes after all settings are applied, so the graph's reset handler
            ' sees the restored interval, the checkbox states and the zero minima.
            TrendGraph.ResetGraphBTN.PerformClick()

            ' Raises Graphnumber and then TrendGraph in the z-order. DoEvents below lets pending
            ' paint and layout messages run before the method continues.
            Graphnumber.BringToFront()
            TrendGraph.BringToFront()

            Range1.Enabled = True
            Range10.Enabled = True
            Range100.Enabled = True

            Application.DoEvents()

        End If

        If DisplayMode = 2 And (MeasureMode = 2 Or MeasureMode = 3) Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(1, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 1)
            Number.Visible = False
            EnergyFitChart.Visible = True
            TrendGraph.Visible = False
            Graphnumber.Visible = True
            NeedleGraph1.Visible = False
            Graphnumber.EnergyLed1.Visible = True
            Graphnumber.EnergyLed1.BringToFront()

            EnergyFitChart.YMinRealD = 0

            EnergyFitChart.AutosizeCHBX.Checked = plus2formSettings.EnergyGraphAutosizeCHBX

            ' Convert.ToInt16 raises OverflowException for a saved axis limit outside -32768 to
            ' 32767, which would stop the method before the reset click.
            EnergyFitChart.X_Max = Convert.ToInt16(plus2formSettings.EnergyGraphXmax)
            EnergyFitChart.X_Min = Convert.ToInt16(plus2formSettings.EnergyGraphXmin)

            EnergyFitChart.ResetGraphBTN.PerformClick()

            Graphnumber.BringToFront()
            EnergyFitChart.BringToFront()

            Application.DoEvents()
        End If

        If DisplayMode = 3 And MeasureMode = 1 Then
            TableLayoutPanel1.SetCellPosition(StatisticsCTRL1, New TableLayoutPanelCellPosition(0, 0))
            TableLayoutPanel1.SetColumnSpan(StatisticsCTRL1, 2)
            Number.Visible = False
            EnergyFitChart.Visible = False
            TrendGraph.Visible = False
            Graphnumber.Visible = False
            NeedleGraph1.Visible = True
            ' The needle runs only with automatic ranging: the manual range options are cleared
            ' and disabled, and ChangeRange(2) applies auto ranging. Display modes 1 and 2 enable
            ' the manual options again.
            Range1.Checked = False
            Range10.Checked = False
            Range100.Checked = False
            RangeAuto.Checked = True
            Range1.Enabled = False
            Range10.Enabled = False
            Range100.Enabled = False

            Application.DoEvents()
            ChangeRange(2) ' AUTO RANGE
        End If

    End Sub

    ''' <summary>
    ''' Periodic acquisition step: rebuilds the scaling when the gain is automatic, then refreshes
    ''' the display.
    ''' </summary>
    Private Sub TimerAcquisition_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAcquisition.Tick

        ' Turns off the WinForms check for control access from a thread other than the one that
        ' created the control. This is a shared setting that applies to every control.
        Control.CheckForIllegalCrossThreadCalls = False

        ' With automatic gain, Gain is reloaded on each tick. Units, decimals and maxima are then
        ' rebuilt in this order, because SetCTRLSMaxRanges reads the multipliers that
        ' DefineMeasurementUnit sets. With a fixed gain none of them run here.
        If SelectedGain = 2 Then
            Gain = Plus2Samples1.AutoGain
            DefineMeasurementUnit()
            DefineDecimals()
            SetCTRLSMaxRanges()
        End If

        ' Invoke waits until UpdateDisplay has finished on the form's thread before the tick
        ' handler returns.
        Me.Invoke(New Action(Sub() UpdateDisplay()))

    End Sub

End Class
