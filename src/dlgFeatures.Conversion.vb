Partial Friend Class dlgFeatures
	Inherits baseDlg

    ''' <summary>
    ''' Converts txtNumber from the cboFrom unit to the cboTo unit within the cboType category. It
    ''' writes the result to txtResults and copies it to the clipboard. The handler runs on both
    ''' txtNumber.LostFocus and btnConvert.Click, so tabbing out of the number box already converts.
    ''' Clicking the button while txtNumber has focus can run it twice in a row. Each run only
    ''' overwrites txtResults and the clipboard, so a second run gives the same output.
    ''' </summary>
    Private Sub CalculateConversion(sender As Object, e As EventArgs) Handles txtNumber.LostFocus, btnConvert.Click

        ' The whole body, including the clipboard call, sits in the Try. A parse failure or a
        ' clipboard error is logged through gLogs instead of leaving the event handler. When that
        ' happens, txtResults keeps whatever it showed before.
        Try
            ' strType keeps the lowercased category text. strSource and strTarget keep their
            ' original case and are lowercased only inside each Select, so all three are compared
            ' in lowercase in the end.
            Dim strType As String
            Dim strSource As String
            Dim strTarget As String
            ' n is read only after the emptiness check and IsNumeric have both passed. Every
            ' conversion branch below therefore works on a value parsed from the box, never on the
            ' default 0 of the declaration.
            Dim n As Double
            ' sNum exists only for the emptiness test below and is never handed to IsNumeric or
            ' Double.Parse.
            Dim sNum As String
            ' dblResult is declared inside the handler, so it starts at 0 on every call and
            ' carries nothing over from an earlier conversion.
            Dim dblResult As Double

            ' The category is matched on its display text, lowercased. The Case labels below must
            ' stay lowercase and spelled exactly like the combo items, or that category's branch
            ' is never reached.
            strType = cboType.Text.ToLower
            ' Checks run in screen order: type, source, target, number. The first empty field gets
            ' a message and the focus, and the handler returns before txtResults or the clipboard
            ' is touched.
            If Len(strType) = 0 Then
                ' The handler also fires on txtNumber.LostFocus. So tabbing out of a filled number
                ' box before any category is chosen shows this message at once. MessageBox.Show is
                ' modal, so the focus change on the next line waits until the user closes the box.
                MessageBox.Show("Please select the type of Conversion.", "More Info Required")
                ' Select puts the focus in the empty combo, so the user can choose a category
                ' straight away without clicking it.
                cboType.Select()
                ' Leaving through Exit Sub skips the Catch and both output lines, so a missing
                ' field is never logged and the previous result stays on screen.
                Exit Sub

            End If

            ' Unit names are trimmed here and lowercased at each comparison, so surrounding spaces
            ' or capital letters in the combo text still match the lowercase Case labels.
            strSource = cboFrom.Text.Trim
            ' The test runs after Trim, so text made only of spaces, such as "   ", counts as
            ' empty and stops the handler here.
            If strSource.Length = 0 Then
                MessageBox.Show("Please select the source type.", "More Info Required")
                ' Focus goes to the source combo, the field the message names, so the next entry
                ' lands in the right place.
                cboFrom.Select()
                Exit Sub

            End If

            ' Source and target may hold the same unit, since no check compares them. Each block's
            ' identity Case then returns the input for that pair.
            strTarget = cboTo.Text.Trim
            ' As with the source, a blank or all-space target stops the handler here, before the
            ' number is looked at.
            If strTarget.Length = 0 Then
                MessageBox.Show("Please select the target type.", "More Info Required")
                ' The focus moves to the target combo, so the user lands on the field the message
                ' asks for.
                cboTo.Select()
                Exit Sub

            End If

            ' The trimmed copy is used only to test for emptiness. IsNumeric and Double.Parse both
            ' read the untrimmed text and follow the current culture's decimal and group
            ' separators.
            sNum = txtNumber.Text.Trim
            ' The trimmed length decides which message is shown. An empty or all-space box gets
            ' "enter a number", while text that is present but not numeric gets "enter a valid
            ' number".
            If sNum.Length > 0 Then
                ' IsNumeric ignores surrounding spaces, so " 5 " passes here. Double.Parse allows
                ' leading and trailing white space by default, so it then reads that text as 5.
                If Not IsNumeric(txtNumber.Text) Then
                    MessageBox.Show("Please enter a valid number to convert.", "More Info Required")
                    ' The focus returns to the number box. Leaving the box again fires LostFocus,
                    ' which runs this whole chain of checks once more from the category down.
                    txtNumber.Select()
                    Exit Sub

                End If

                ' If Double.Parse rejects text that passed IsNumeric, the exception goes to the
                ' Catch and no result is written.
                n = Double.Parse(txtNumber.Text)
            Else
                ' This branch is reached when the trimmed text is empty, which includes a box
                ' holding only spaces.
                MessageBox.Show("Please enter a number to convert.", "More Info Required")
                txtNumber.Select()
                Exit Sub

            End If

            ' Three nested levels: category, then source unit, then target unit. Each pair holds
            ' one hard-coded factor. Adding a unit to a category means a new source block and a
            ' new target Case in every existing block of that category.
            Select Case strType
                ' Factors between metric length units are exact powers of ten. Factors to and from
                ' miles, yards, feet and inches are rounded constants, so a round trip need not
                ' return the input. For example, 1 km gives 0.6214 mi, and 0.6214 mi gives about
                ' 1.00004 km.
                Case "length"
                    ' strSource.ToLower here and LCase in the other blocks both lowercase with the
                    ' current culture. Either form matches the same lowercase labels.
                    Select Case strSource.ToLower
                        Case "kilometer(s)"
                            ' The target is compared only inside the chosen source block. A pair
                            ' converts only if that source block lists the target, otherwise its
                            ' Case Else applies.
                            Select Case strTarget.ToLower
                                ' Converting a unit to itself returns the input unchanged; every
                                ' block keeps this identity Case.
                                Case "kilometer(s)"
                                    dblResult = n
                                Case "meter(s)"
                                    ' Going down from the kilometer multiplies by the matching
                                    ' power of ten. For example, 2.5 km gives 2500 m, and 2.5 ×
                                    ' 1000000 = 2500000 mm.
                                    dblResult = n * 1000
                                Case "decimeter(s)"
                                    dblResult = n * 10000
                                Case "centimeter(s)"
                                    dblResult = n * 100000
                                Case "millimeter(s)"
                                    dblResult = n * 1000000
                                Case "statute mile(s)"
                                    ' For example, 10 km gives 10 × 0.6214 = 6.214 statute miles,
                                    ' and 10 × 3280.8 = 32808 ft.
                                    dblResult = n * 0.6214
                                Case "yard(s)"
                                    dblResult = n * 1093.6
                                Case "feet"
                                    dblResult = n * 3280.8
                                Case "inches"
                                    dblResult = n * 39370
                                ' -1 is written for a target this block has no entry for. It goes
                                ' to txtResults and the clipboard like any other result.
                                Case Else
                                    dblResult = -1

                            End Select

                        ' Each imperial factor in the meter block is the kilometer block's factor
                        ' divided by 1000. For example, 0.6214 / 1000 = 0.0006214 mi and 3280.8 /
                        ' 1000 = 3.2808 ft, so the two blocks give the same answer for the same
                        ' length.
                        Case "meter(s)"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    ' Going to a larger metric unit divides instead of
                                    ' multiplying. For example, 1500 m / 1000 gives 1.5 km.
                                    dblResult = n / 1000
                                Case "meter(s)"
                                    dblResult = n
                                Case "decimeter(s)"
                                    dblResult = n * 10
                                Case "centimeter(s)"
                                    dblResult = n * 100
                                Case "millimeter(s)"
                                    dblResult = n * 1000
                                Case "statute mile(s)"
                                    dblResult = n * 0.0006214
                                Case "yard(s)"
                                    dblResult = n * 1.0936
                                Case "feet"
                                    dblResult = n * 3.2808
                                Case "inches"
                                    dblResult = n * 39.37
                                Case Else
                                    dblResult = -1

                            End Select

                        ' The decimeter block's imperial factors are the meter block's divided by
                        ' 10. For example, 1.0936 / 10 = 0.10936 yd and 39.37 / 10 = 3.937 in.
                        Case "decimeter(s)"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    dblResult = n / 10000
                                Case "meter(s)"
                                    ' 25 dm / 10 gives 2.5 m, and 25 dm / 10000 gives 0.0025 km.
                                    dblResult = n / 10
                                Case "decimeter(s)"
                                    dblResult = n
                                Case "centimeter(s)"
                                    dblResult = n * 10
                                Case "millimeter(s)"
                                    dblResult = n * 100
                                Case "statute mile(s)"
                                    dblResult = n * 0.00006214
                                Case "yard(s)"
                                    dblResult = n * 0.10936
                                Case "feet"
                                    dblResult = n * 0.32808
                                Case "inches"
                                    dblResult = n * 3.937
                                Case Else
                                    dblResult = -1

                            End Select

                        ' The centimeter block's imperial factors are the meter block's divided by
                        ' 100. For example, 39.37 / 100 = 0.3937 in, so 100 cm gives 39.37 in.
                        Case "centimeter(s)"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    dblResult = n / 100000
                                Case "meter(s)"
                                    dblResult = n / 100
                                Case "decimeter(s)"
                                    dblResult = n / 10
                                Case "centimeter(s)"
                                    dblResult = n
                                Case "millimeter(s)"
                                    dblResult = n * 10
                                Case "statute mile(s)"
                                    dblResult = n * 0.000006214
                                Case "yard(s)"
                                    dblResult = n * 0.010936
                                Case "feet"
                                    dblResult = n * 0.032808
                                Case "inches"
                                    dblResult = n * 0.3937
                                Case Else
                                    dblResult = -1

                            End Select

                        ' The millimeter block's imperial factors are the meter block's divided by
                        ' 1000. For example, 3.2808 / 1000 = 0.0032808 ft, so 1000 mm gives 3.2808
                        ' ft.
                        Case "millimeter(s)"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    ' Dividing by 1000000, 250000 mm gives 0.25 km, and dividing
                                    ' by 1000 it gives 250 m.
                                    dblResult = n / 1000000
                                Case "meter(s)"
                                    dblResult = n / 1000
                                Case "decimeter(s)"
                                    dblResult = n / 100
                                Case "centimeter(s)"
                                    dblResult = n / 10
                                Case "millimeter(s)"
                                    dblResult = n
                                Case "statute mile(s)"
                                    dblResult = n * 0.0000006214
                                Case "yard(s)"
                                    dblResult = n * 0.0010936
                                Case "feet"
                                    dblResult = n * 0.0032808
                                Case "inches"
                                    dblResult = n * 0.03937
                                Case Else
                                    dblResult = -1

                            End Select

                        ' The factors between imperial length units are exact: 1 mile = 1760 yd =
                        ' 5280 ft = 63360 in. For example, 2 miles gives 10560 feet.
                        Case "statute mile(s)"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    ' For example, 5 mi gives 5 × 1.60934 = 8.0467 km, and 5 ×
                                    ' 1609.34 = 8046.7 m.
                                    dblResult = n * 1.60934
                                Case "meter(s)"
                                    dblResult = n * 1609.34
                                Case "decimeter(s)"
                                    dblResult = n * 16093.44
                                Case "centimeter(s)"
                                    dblResult = n * 160934.4
                                Case "millimeter(s)"
                                    dblResult = n * 1609344
                                Case "statute mile(s)"
                                    dblResult = n
                                Case "yard(s)"
                                    ' Half a mile gives 0.5 × 1760 = 880 yd, and 0.5 × 5280 = 2640
                                    ' ft.
                                    dblResult = n * 1760
                                Case "feet"
                                    dblResult = n * 5280
                                Case "inches"
                                    dblResult = n * 63360
                                Case Else
                                    dblResult = -1

                            End Select

                        ' Yard, foot and inch to metric use exact factors, since 1 in = 2.54 cm
                        ' and 1 yd = 0.9144 m. For example, 10 ft gives 3.048 m.
                        Case "yard(s)"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    ' 0.0009144 is 0.9144 / 1000, so 1000 yd gives 0.9144 km,
                                    ' matching the meter result divided by 1000.
                                    dblResult = n * 0.0009144
                                Case "meter(s)"
                                    dblResult = n * 0.9144
                                Case "decimeter(s)"
                                    dblResult = n * 9.144
                                Case "centimeter(s)"
                                    dblResult = n * 91.44
                                Case "millimeter(s)"
                                    dblResult = n * 914.4
                                Case "statute mile(s)"
                                    ' Dividing by 1760 inverts the mile block's yard factor. For
                                    ' example, 880 yd gives 0.5 mi, the reverse of the
                                    ' mile-to-yard example.
                                    dblResult = n / 1760
                                Case "yard(s)"
                                    dblResult = n
                                Case "feet"
                                    ' 4 yd gives 4 × 3 = 12 ft, and 4 × 36 = 144 in.
                                    dblResult = n * 3
                                Case "inches"
                                    dblResult = n * 36
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "feet"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    ' 0.0003048 is 0.3048 / 1000, so 1000 ft gives 0.3048 km.
                                    dblResult = n * 0.0003048
                                Case "meter(s)"
                                    dblResult = n * 0.3048
                                Case "decimeter(s)"
                                    dblResult = n * 3.048
                                Case "centimeter(s)"
                                    dblResult = n * 30.48
                                Case "millimeter(s)"
                                    dblResult = n * 304.8
                                Case "statute mile(s)"
                                    ' Dividing by the exact count keeps the result as close as a
                                    ' Double allows. For example, 2640 ft / 5280 = 0.5 mi.
                                    dblResult = n / 5280
                                Case "yard(s)"
                                    ' Dividing by 3 inverts the yard block's feet factor. For
                                    ' example, 9 ft gives 3 yd, and 10 ft gives 3.333... yd,
                                    ' limited only by Double precision.
                                    dblResult = n / 3
                                Case "feet"
                                    dblResult = n
                                Case "inches"
                                    ' 2.5 ft × 12 = 30 in, the reverse of the inch block's
                                    ' division by 12.
                                    dblResult = n * 12
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "inches"
                            Select Case LCase(strTarget)
                                Case "kilometer(s)"
                                    ' 0.0000254 is 0.0254 / 1000, so 1000 in gives 0.0254 km.
                                    dblResult = n * 0.0000254
                                Case "meter(s)"
                                    dblResult = n * 0.0254
                                Case "decimeter(s)"
                                    dblResult = n * 0.254
                                Case "centimeter(s)"
                                    dblResult = n * 2.54
                                Case "millimeter(s)"
                                    dblResult = n * 25.4
                                Case "statute mile(s)"
                                    ' Dividing by 63360 inverts the mile block's inch factor. For
                                    ' example, 31680 in gives 0.5 mi.
                                    dblResult = n / 63360
                                Case "yard(s)"
                                    ' 72 in / 36 gives 2 yd, and 72 / 12 gives 6 ft.
                                    dblResult = n / 36
                                Case "feet"
                                    dblResult = n / 12
                                Case "inches"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        ' An unrecognised length source unit also gives -1.
                        Case Else
                            dblResult = -1

                    End Select

                ' Area knows only hectares, acres and square rods. 1 acre = 160 square rods, and
                ' the reverse factor 0.00625 is exactly 1/160, so 320 square rods gives 2 acres.
                Case "area"
                    ' The area source is matched on LCase of the trimmed combo text, the same way
                    ' the length source is matched.
                    Select Case LCase(strSource)
                        Case "hectares"
                            Select Case LCase(strTarget)
                                Case "hectares"
                                    dblResult = n
                                Case "acres"
                                    ' 10 hectares gives 10 × 2.47 = 24.7 acres.
                                    dblResult = n * 2.47
                                Case "square rods"
                                    dblResult = n * 395.2
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "acres"
                            Select Case LCase(strTarget)
                                Case "hectares"
                                    ' 2 acres gives 2 × 0.4047 = 0.8094 ha.
                                    dblResult = n * 0.4047
                                Case "acres"
                                    dblResult = n
                                Case "square rods"
                                    ' 3 acres gives 3 × 160 = 480 square rods.
                                    dblResult = n * 160
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "square rods"
                            Select Case LCase(strTarget)
                                Case "hectares"
                                    ' 0.002529375 equals 0.4047 / 160. That is the acre-to-hectare
                                    ' factor spread over the 160 square rods in an acre, so 160
                                    ' square rods gives 0.4047 ha, the same as 1 acre does.
                                    dblResult = n * 0.002529375
                                Case "acres"
                                    dblResult = n * 0.00625
                                Case "square rods"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        Case Else
                            ' An area source outside these three names gives -1, as an unknown
                            ' length source does.
                            dblResult = -1

                    End Select

                ' Weight mixes metric powers of ten with rounded imperial constants. The links 1
                ' short ton = 2000 lb and 1 lb = 16 oz are exact, so 3 short tons gives 96000 oz.
                Case "weight"
                    Select Case LCase(strSource)
                        Case "kilogram(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    dblResult = n
                                Case "gram(s)"
                                    dblResult = n * 1000
                                Case "milligram(s)"
                                    dblResult = n * 1000000
                                Case "metric tonne(s)"
                                    ' 2500 kg × 0.001 gives 2.5 metric tonnes.
                                    dblResult = n * 0.001
                                Case "short ton(s)"
                                    ' 0.001102 is the tonne block's 1.102 divided by 1000, so 1000
                                    ' kg gives the same 1.102 short tons as 1 tonne.
                                    dblResult = n * 0.001102
                                Case "pound(s)"
                                    dblResult = n * 2.2046
                                Case "ounce(s)"
                                    ' 35.2736 is 2.2046 × 16, the pound factor times the ounces in
                                    ' a pound. So 1 kg in ounces always equals 1 kg in pounds
                                    ' times 16.
                                    dblResult = n * 35.2736
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "gram(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    ' The gram block's short-ton, pound and ounce factors are the
                                    ' kilogram block's divided by 1000. For example, 2.2046 / 1000
                                    ' = 0.0022046 lb, so 500 g gives 1.1023 lb.
                                    dblResult = n / 1000
                                Case "gram(s)"
                                    dblResult = n
                                Case "milligram(s)"
                                    dblResult = n * 1000
                                Case "metric tonne(s)"
                                    dblResult = n * 0.000001
                                Case "short ton(s)"
                                    dblResult = n * 0.000001102
                                Case "pound(s)"
                                    dblResult = n * 0.0022046
                                Case "ounce(s)"
                                    dblResult = n * 0.0352736
                                Case Else
                                    dblResult = -1

                            End Select

                        ' The milligram block's imperial factors are the kilogram block's divided
                        ' by 1000000. For example, 35.2736 / 1000000 = 0.0000352736 oz.
                        Case "milligram(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    dblResult = n / 1000000
                                Case "gram(s)"
                                    dblResult = n / 1000
                                Case "milligram(s)"
                                    dblResult = n
                                Case "metric tonne(s)"
                                    ' 0.000000001 is 1 / 1000000000, so 5000000 mg gives 0.005 t.
                                    dblResult = n * 0.000000001
                                Case "short ton(s)"
                                    dblResult = n * 0.000000001102
                                Case "pound(s)"
                                    dblResult = n * 0.0000022046
                                Case "ounce(s)"
                                    dblResult = n * 0.0000352736
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "metric tonne(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    dblResult = n * 1000
                                Case "gram(s)"
                                    dblResult = n * 1000000
                                Case "milligram(s)"
                                    ' 2 t gives 2000 kg, 2000000 g and 2000000000 mg. Each step is
                                    ' a further factor of 1000.
                                    dblResult = n * 1000000000
                                Case "metric tonne(s)"
                                    dblResult = n
                                Case "short ton(s)"
                                    dblResult = n * 1.102
                                Case "pound(s)"
                                    dblResult = n * 2204
                                Case "ounce(s)"
                                    ' 35264 is 2204 × 16, so the tonne's ounce factor follows from
                                    ' its own pound factor.
                                    dblResult = n * 35264
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "short ton(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    ' The short ton's metric factors are one value shifted by
                                    ' powers of ten: 907.44 kg, 907440 g, 907440000 mg and 0.90744
                                    ' t.
                                    dblResult = n * 907.44
                                Case "gram(s)"
                                    dblResult = n * 907440
                                Case "milligram(s)"
                                    dblResult = n * 907440000
                                Case "metric tonne(s)"
                                    dblResult = n * 0.90744
                                Case "short ton(s)"
                                    dblResult = n
                                Case "pound(s)"
                                    dblResult = n * 2000
                                Case "ounce(s)"
                                    ' 32000 is 2000 × 16, so 0.5 short ton gives 16000 oz.
                                    dblResult = n * 32000
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "pound(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    ' 0.4536, 453.6 and 453600 are one pound in kilograms, grams
                                    ' and milligrams. For example, 10 lb gives 4.536 kg.
                                    dblResult = n * 0.4536
                                Case "gram(s)"
                                    dblResult = n * 453.6
                                Case "milligram(s)"
                                    dblResult = n * 453600
                                Case "metric tonne(s)"
                                    dblResult = n * 0.0004537
                                Case "short ton(s)"
                                    ' 0.0005 is exactly 1/2000, the reciprocal of the
                                    ' pounds-per-short-ton factor.
                                    dblResult = n * 0.0005
                                Case "pound(s)"
                                    dblResult = n
                                Case "ounce(s)"
                                    ' 2.5 lb × 16 gives 40 oz, the reverse of the ounce block's
                                    ' division by 16.
                                    dblResult = n * 16
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "ounce(s)"
                            Select Case LCase(strTarget)
                                Case "kilogram(s)"
                                    ' 0.02835, 28.35 and 28350 are one ounce in kilograms, grams
                                    ' and milligrams. For example, 4 oz gives 4 × 28.35 = 113.4 g.
                                    dblResult = n * 0.02835
                                Case "gram(s)"
                                    dblResult = n * 28.35
                                Case "milligram(s)"
                                    dblResult = n * 28350
                                Case "metric tonne(s)"
                                    dblResult = n * 0.00002836
                                Case "short ton(s)"
                                    ' 0.00003125 is exactly 1/32000, the reciprocal of ounces per
                                    ' short ton.
                                    dblResult = n * 0.00003125
                                Case "pound(s)"
                                    ' Dividing by 16 inverts the pound block's ounce factor. For
                                    ' example, 48 oz gives 3 lb.
                                    dblResult = n / 16
                                Case "ounce(s)"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        Case Else

                    End Select

                ' "liter(s)" and "cubic decimeter(s)" are the same size, as are "milliliter(s)"
                ' and "cubic centimeter(s)". Each pair shares one Case, so either name converts
                ' identically as source or target.
                Case "volume"
                    Select Case LCase(strSource)
                        ' A Case with two labels matches when the lowercased source equals either
                        ' label. Renaming one combo item still works as long as one label here
                        ' stays spelled the same.
                        Case "liter(s)", "cubic decimeter(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    dblResult = n
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    ' 1.5 L × 1000 gives 1500 ml, and the same result comes out
                                    ' when cubic centimeters are chosen as the target.
                                    dblResult = n * 1000
                                Case "quart(s)"
                                    dblResult = n * 1.057
                                Case "pint(s)"
                                    dblResult = n * 2.112
                                Case "gallon(s)"
                                    dblResult = n * 0.2642
                                Case "cup(s)"
                                    dblResult = n * 4.224
                                Case "cubic feet"
                                    dblResult = n * 0.0353
                                Case "fluid ounce(s)"
                                    ' 33.792 is 2.112 × 16, the pint factor times the fluid ounces
                                    ' in a pint. Likewise, 4.224 cups is 2.112 × 2.
                                    dblResult = n * 33.792
                                Case "cubic inch(es)"
                                    dblResult = n * 60.9
                                Case Else
                                    dblResult = -1

                            End Select

                        ' Each factor in this block is the liter block's factor divided by 1000.
                        ' For example, 1.057 / 1000 = 0.001057 qt, so 500 ml gives 0.5285 qt.
                        Case "milliliter(s)", "cubic centimeter(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    dblResult = n * 0.001
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n
                                Case "quart(s)"
                                    dblResult = n * 0.001057
                                Case "pint(s)"
                                    dblResult = n * 0.002112
                                Case "gallon(s)"
                                    dblResult = n * 0.0002642
                                Case "cup(s)"
                                    dblResult = n * 0.004224
                                Case "cubic feet"
                                    dblResult = n * 0.0000353
                                Case "fluid ounce(s)"
                                    dblResult = n * 0.033792
                                Case "cubic inch(es)"
                                    dblResult = n * 0.0609
                                Case Else
                                    dblResult = -1

                            End Select

                        ' Quarts, pints, gallons and fluid ounces are linked by exact whole-number
                        ' ratios: 1 gal = 4 qt = 8 pt = 128 fl oz. For example, 3 qt gives 0.75
                        ' gal.
                        Case "quart(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 2 qt × 0.9464 gives 1.8928 L. The milliliter factor 946.4 is
                                    ' that same value times 1000.
                                    dblResult = n * 0.9464
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 946.4
                                Case "quart(s)"
                                    dblResult = n
                                Case "pint(s)"
                                    dblResult = n * 2
                                Case "gallon(s)"
                                    dblResult = n / 4
                                Case "cup(s)"
                                    dblResult = n * 4
                                Case "cubic feet"
                                    dblResult = n * 0.0334
                                Case "fluid ounce(s)"
                                    ' 1 qt is 32 fl oz here, so 0.5 qt gives 16 fl oz. 2 pints and
                                    ' 4 cups follow the same whole-number ratios.
                                    dblResult = n * 32
                                Case "cubic inch(es)"
                                    dblResult = n * 57.6
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "pint(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 0.473 L and 473 ml are one pint a factor of 1000 apart, so 2
                                    ' pt gives 0.946 L.
                                    dblResult = n * 0.473
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 473
                                Case "quart(s)"
                                    ' Dividing by 2 inverts the quart block's pint factor, so 6 pt
                                    ' gives 3 qt.
                                    dblResult = n / 2
                                Case "pint(s)"
                                    dblResult = n
                                Case "gallon(s)"
                                    ' 4 pt / 8 gives 0.5 gal, and 4 pt × 16 gives 64 fl oz.
                                    dblResult = n / 8
                                Case "cup(s)"
                                    dblResult = n * 2
                                Case "cubic feet"
                                    dblResult = n * 0.0167
                                Case "fluid ounce(s)"
                                    dblResult = n * 16
                                Case "cubic inch(es)"
                                    dblResult = n * 28.8
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "gallon(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 3.785 L and 3785 ml are one gallon a factor of 1000 apart,
                                    ' so 2 gal gives 7.57 L.
                                    dblResult = n * 3.785
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 3785
                                Case "quart(s)"
                                    ' The gallon's multipliers 4, 8, 16 and 128 are the divisors
                                    ' used in the quart, pint, cup and fluid-ounce blocks. So 1
                                    ' gal converted to 16 cups and back returns exactly 1.
                                    dblResult = n * 4
                                Case "pint(s)"
                                    dblResult = n * 8
                                Case "gallon(s)"
                                    dblResult = n
                                Case "cup(s)"
                                    dblResult = n * 16
                                Case "cubic feet"
                                    dblResult = n * 0.1337
                                Case "fluid ounce(s)"
                                    dblResult = n * 128
                                Case "cubic inch(es)"
                                    dblResult = n * 230.6
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "cup(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    dblResult = n * 0.2365
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 236.5
                                Case "quart(s)"
                                    ' Dividing by 4, 2 and 16 maps cups onto quarts, pints and
                                    ' gallons. For example, 8 cups gives 2 qt, 4 pt and 0.5 gal.
                                    dblResult = n / 4
                                Case "pint(s)"
                                    dblResult = n / 2
                                Case "gallon(s)"
                                    dblResult = n / 16
                                Case "cup(s)"
                                    dblResult = n
                                Case "cubic feet"
                                    dblResult = n * 0.00835
                                Case "fluid ounce(s)"
                                    ' 3 cups × 8 gives 24 fl oz, the reverse of the fluid-ounce
                                    ' block's 0.125.
                                    dblResult = n * 8
                                Case "cubic inch(es)"
                                    dblResult = n * 14.42
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "cubic feet"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 28.32 L and 28320 ml are one cubic foot a factor of 1000
                                    ' apart. For example, 0.5 cubic feet gives 14.16 L.
                                    dblResult = n * 28.32
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 28320
                                Case "quart(s)"
                                    dblResult = n * 29.91
                                Case "pint(s)"
                                    dblResult = n * 59.83
                                Case "gallon(s)"
                                    dblResult = n * 7.478
                                Case "cup(s)"
                                    dblResult = n * 119.6
                                Case "cubic feet"
                                    dblResult = n
                                Case "fluid ounce(s)"
                                    dblResult = n * 956.8
                                Case "cubic inch(es)"
                                    ' 1728 is 12 × 12 × 12, the exact number of cubic inches in a
                                    ' cubic foot.
                                    dblResult = n * 1728
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "fluid ounce(s)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 0.0295 L and 29.5 ml are one fluid ounce a factor of 1000
                                    ' apart. For example, 8 fl oz gives 236 ml.
                                    dblResult = n * 0.0295
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 29.5
                                Case "quart(s)"
                                    ' 0.03125, 0.0625, 0.0078125 and 0.125 are exactly 1/32, 1/16,
                                    ' 1/128 and 1/8. They are the reciprocals of the fluid-ounce
                                    ' counts per quart, pint, gallon and cup.
                                    dblResult = n * 0.03125
                                Case "pint(s)"
                                    dblResult = n * 0.0625
                                Case "gallon(s)"
                                    dblResult = n * 0.0078125
                                Case "cup(s)"
                                    dblResult = n * 0.125
                                Case "cubic feet"
                                    dblResult = n * 0.00104
                                Case "fluid ounce(s)"
                                    dblResult = n
                                Case "cubic inch(es)"
                                    dblResult = n * 1.775
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "cubic inch(es)"
                            Select Case LCase(strTarget)
                                Case "liter(s)", "cubic decimeter(s)"
                                    ' 0.0162 L and 16.2 ml are one cubic inch a factor of 1000
                                    ' apart. For example, 100 cubic inches gives 1.62 L.
                                    dblResult = n * 0.0162
                                Case "milliliter(s)", "cubic centimeter(s)"
                                    dblResult = n * 16.2
                                Case "quart(s)"
                                    dblResult = n * 0.0173
                                Case "pint(s)"
                                    dblResult = n * 0.0346
                                Case "gallon(s)"
                                    dblResult = n * 0.0043
                                Case "cup(s)"
                                    dblResult = n * 0.0692
                                Case "cubic feet"
                                    ' A cubic inch is 0.000578 cubic feet here. 1728 × 0.000578 =
                                    ' 0.998784, so going from cubic feet to cubic inches and back
                                    ' returns slightly less than the input.
                                    dblResult = n * 0.000578
                                Case "fluid ounce(s)"
                                    dblResult = n * 0.553
                                Case "cubic inch(es)"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        Case Else

                    End Select

                ' Speed factors are rounded constants. For example, 36 km/h gives 36 × 0.277 =
                ' 9.972 m/s.
                Case "speed"
                    Select Case LCase(strSource)
                        Case "kilometers/hour"
                            Select Case LCase(strTarget)
                                Case "kilometers/hour"
                                    dblResult = n
                                Case "miles/hour"
                                    ' This is the same 0.6214 miles-per-kilometer factor used for
                                    ' length, so 100 km/h gives 62.14 mph.
                                    dblResult = n * 0.6214
                                Case "meters/hour"
                                    dblResult = n * 1000
                                Case "meters/second"
                                    ' 36 km/h × 0.277 is the existing example. The meters/hour
                                    ' factor 1000 is just the kilometer-to-meter step, with the
                                    ' hour kept.
                                    dblResult = n * 0.277
                                Case "feet/hour"
                                    dblResult = n * 3280
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "miles/hour"
                            Select Case LCase(strTarget)
                                Case "kilometers/hour"
                                    ' 60 mph × 1.609 gives 96.54 km/h. The meters/hour factor 1609
                                    ' is the same value times 1000.
                                    dblResult = n * 1.609
                                Case "miles/hour"
                                    dblResult = n
                                Case "meters/hour"
                                    dblResult = n * 1609
                                Case "meters/second"
                                    dblResult = n * 0.447
                                Case "feet/hour"
                                    ' 5280 is the number of feet in a mile, so 1 mph gives 5280
                                    ' ft/h.
                                    dblResult = n * 5280
                                Case Else
                                    dblResult = -1

                            End Select

                        ' The meters/hour factors are the kilometers/hour ones divided by 1000.
                        ' For example, 0.6214 / 1000 = 0.0006214 mph and 3280 / 1000 = 3.28 ft/h.
                        Case "meters/hour"
                            Select Case LCase(strTarget)
                                Case "kilometers/hour"
                                    dblResult = n * 0.001
                                Case "miles/hour"
                                    dblResult = n * 0.0006214
                                Case "meters/hour"
                                    dblResult = n
                                Case "meters/second"
                                    dblResult = n * 0.000277
                                Case "feet/hour"
                                    dblResult = n * 3.28
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "meters/second"
                            Select Case LCase(strTarget)
                                Case "kilometers/hour"
                                    ' 3.6 is exact because 1 m/s = 3600 m/h = 3.6 km/h. For
                                    ' example, 10 m/s gives 36 km/h.
                                    dblResult = n * 3.6
                                Case "miles/hour"
                                    dblResult = n * 2.237
                                Case "meters/hour"
                                    ' An hour has 3600 seconds, so 2 m/s gives 7200 m/h.
                                    dblResult = n * 3600
                                Case "meters/second"
                                    dblResult = n
                                Case "feet/hour"
                                    dblResult = n * 11842
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "feet/hour"
                            Select Case LCase(strTarget)
                                Case "kilometers/hour"
                                    ' The kilometers/hour and meters/hour factors here differ by
                                    ' 1000. For example, 1000 ft/h gives 0.305 km/h and 305 m/h.
                                    dblResult = n * 0.000305
                                Case "miles/hour"
                                    dblResult = n * 0.000189
                                Case "meters/hour"
                                    dblResult = n * 0.305
                                Case "meters/second"
                                    dblResult = n * 0.0000847
                                Case "feet/hour"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        Case Else

                    End Select

                ' "watts" and "joules/second" share each Case because one watt is one joule per
                ' second. Horsepower is taken as 746 W here, so 2 hp gives 1.492 kW.
                Case "power"
                    Select Case LCase(strSource)
                        Case "horsepower"
                            Select Case LCase(strTarget)
                                Case "horsepower"
                                    dblResult = n
                                Case "kilowatts"
                                    ' 0.746 kW and 746 W are one horsepower a factor of 1000
                                    ' apart. For example, 10 hp gives 7.46 kW.
                                    dblResult = n * 0.746
                                Case "watts", "joules/second"
                                    dblResult = n * 746
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "watts", "joules/second"
                            Select Case LCase(strTarget)
                                Case "horsepower"
                                    ' 1000 W × 0.00134 gives 1.34 hp, and 1000 W × 0.001 gives 1
                                    ' kW.
                                    dblResult = n * 0.00134
                                Case "watts", "joules/second"
                                    dblResult = n
                                Case "kilowatts"
                                    dblResult = n * 0.001
                                Case Else
                                    dblResult = -1

                            End Select

                        Case "kilowatts"
                            Select Case LCase(strTarget)
                                Case "horsepower"
                                    ' 2 kW × 1.341 gives 2.682 hp, and 2 kW × 1000 gives 2000 W or
                                    ' joules/second.
                                    dblResult = n * 1.341
                                Case "watts", "joules/second"
                                    dblResult = n * 1000
                                Case "kilowatts"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        Case Else

                    End Select

                ' Temperature is the only category with an offset as well as a factor. 100 °C
                ' gives 100 × 1.8 + 32 = 212 °F, and 212 °F gives (212 − 32) / 1.8 = 100 °C. The
                ' scale has no lower bound check, so negative inputs convert by the same formulas,
                ' e.g. −40 in either unit gives −40.
                Case "temperature"
                    Select Case LCase(strSource)
                        Case "degrees centigrade"
                            Select Case LCase(strTarget)
                                Case "degrees centigrade"
                                    dblResult = n
                                Case "degrees fahrenheit"
                                    ' Body temperature shows the formula: 37 °C gives 37 × 1.8 +
                                    ' 32 = 98.6 °F.
                                    dblResult = (n * 1.8) + 32
                                Case Else
                                    ' Any target outside the two temperature scales gives -1, as
                                    ' in the other categories.
                                    dblResult = -1

                            End Select

                        Case "degrees fahrenheit"
                            Select Case LCase(strTarget)
                                Case "degrees centigrade"
                                    ' The parentheses make 32 come off before dividing. For
                                    ' example, 50 °F gives (50 − 32) / 1.8 = 10 °C, whereas 50 −
                                    ' 32 / 1.8 would give a different value.
                                    dblResult = (n - 32) / 1.8
                                Case "degrees fahrenheit"
                                    dblResult = n
                                Case Else
                                    dblResult = -1

                            End Select

                        Case Else

                    End Select

                Case Else

            End Select

            ' Double.ToString formats in the current culture with up to 15 significant digits.
            ' Very small results switch to exponent form, e.g. 1 milligram to metric tonnes shows
            ' 1E-09.
            txtResults.Text = dblResult.ToString
            ' The clipboard receives exactly the text shown in txtResults. SetText needs the STA
            ' UI thread this handler runs on, and it raises an exception if another program holds
            ' the clipboard; that exception ends in the Catch.
            Clipboard.SetText(txtResults.Text)

        Catch ex As Exception
            ' The exception is logged and not rethrown, so the dialog stays open and the user is
            ' not shown a conversion result.
            gLogs.WriteToLog(ex, True, "")

        End Try

    End Sub

End Class
