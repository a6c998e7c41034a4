' Shared gBase helpers that validate, compare, duplicate-check and copy DataRow records, and that
' read user-defined settings from the system lookups table. Field metadata arrives as
' pipe-delimited strings (names, types, labels, formats, lengths, required flags and more). These
' are split on '|' and read with one shared index, so entry i of every list must describe the same
' column. ValidateInput and DataRowIsChanged walk those lists field by field and branch on mData's
' FLDTYPE constants. DataRowIsDuplicate and both SysLookupsCustomSetting overloads build filter
' text with apostrophes doubled, and CopyRecord fills a caller-supplied DataTable with new rows.
' All of them rely on the class-level _keyFld key column name, and each catches its exceptions and
' passes them to WriteToLog.
Imports baseTalvelia.gData
Imports baseTalvelia.gText
Imports baseTalvelia.gLogs

Partial Friend NotInheritable Class gBase

    ''' <summary>
    ''' Runs formulas on the row, then checks each listed field in order against its type, length
    ''' and required flag, stopping at the first problem. With promptUser True that problem is shown
    ''' in a message box and False is returned. With promptUser False no message text is ever set,
    ''' so the result is True unless an exception is logged, which gives False. A Nothing row skips
    ''' every check and returns True.
    ''' </summary>
    Friend Shared Function ValidateInput(ByRef dRow As DataRow,
                                         fldNames As String,
                                         fldTypes As String,
                                         fldLabels As String,
                                         fldFormats As String,
                                         fldLengths As String,
                                         fldRequired As String,
                                         fldCalcs As String,
                                         fldCtrls As String,
                                         isNewRecord As Boolean,
                                         promptUser As Boolean) As Boolean

        'NOTE: WHEN isNewRecord IS 'TRUE', THE INPUT IS BEING VALIDATED ON AN ADD/COPY NEW RECORD - OCCURS BEFORE SAVE AND AFTER SAVE (TO UPDATE CALCULATED FIELDS)
        'NOTE: WHEN isNewRecord IS 'FALSE', THE INPUT IS BEING VALIDATED ON AN EXISTING RECORD - OCCURS WHEN USER TRIES TO LEAVE

        Dim isValid As Boolean = False
        ' Every list is read with the same index as fldAry, so each must have at least as many
        ' entries as fldNames. A shorter list raises an index error that the Catch logs, making
        ' the result False.
        Dim fldAry() As String = fldNames.Split("|"c)
        Dim typeAry() As String = fldTypes.Split("|"c)
        Dim labels() As String = fldLabels.Split("|"c)
        Dim fmtAry() As String = fldFormats.Split("|"c)
        Dim lengths() As String = fldLengths.Split("|"c)
        Dim reqAry() As String = fldRequired.Split("|"c)
        Dim calcs() As String = fldCalcs.Split("|"c)
        Dim ctrls() As String = fldCtrls.Split("|"c)
        Dim msgTxt As String = ""
        ' Default caption for type errors; the required-field branches replace it with 'Field Is
        ' Required'.
        Dim msgCaption As String = "Invalid Entry"
        Dim tempCtr As Integer = 0

        Try
            ' With no row there is nothing to check, so the method falls through to the final test
            ' with an empty message and returns True.
            If dRow IsNot Nothing Then
                'apply formulas, where applicable
                gCalcs.CalculateFormulas(dRow, fldAry, typeAry, fmtAry, calcs, dRow(_keyFld).ToString)
                ' Formulas are applied just before this loop, so calculated fields are checked
                ' using their refreshed values rather than what the user last typed.
                For tempCtr = 0 To fldAry.GetUpperBound(0)
                    Dim inputValue As Object = dRow(fldAry(tempCtr))
                    Dim showLabel As String = labels(tempCtr)
                    ' Label fallback: a blank label shows the field name with underscores as
                    ' spaces, so Due_Date becomes 'Due Date'. A label such as 'Name / Alias' is
                    ' cut to 'Name' before the slash.
                    If showLabel.Length = 0 Then showLabel = fldAry(tempCtr).Replace("_", " ") Else If showLabel.Contains(" / ") Then showLabel = showLabel.Substring(0, showLabel.IndexOf(" / ")).Trim
                    ' Nothing and DBNull both become an empty string so each type branch can test
                    ' length alone. This and later coercions change only the local inputValue,
                    ' which is what the checks below read.
                    If inputValue Is Nothing Or inputValue Is DBNull.Value Then inputValue = ""
                    'NOTE: WE ARE NOT CHECKING INPUT NULL VALUE IN MAIN LOOP HERE - WILL DO IT WHEN EACH FLDTYPE IS PROCESSED
                    Select Case typeAry(tempCtr)
                        Case mData.FLDTYPE_BIGINT
                            ' A blank numeric entry counts as 0, so a required BIGINT left blank
                            ' fails the required test below rather than the not-a-number test.
                            If inputValue.ToString.Length = 0 Then inputValue = 0
                            'NOTE: SETTING TO ZERO - SHOULD NEVER BE ZERO-LENGTH STRING
                            If Not IsNumeric(inputValue) Then
                                ' With prompting on, the bad text is reported. With it off, the
                                ' value becomes 0 so the CLng in the required test cannot fail.
                                If promptUser Then
                                    msgTxt = inputValue.ToString & " Is Not a Number (" & showLabel & ")."
                                Else
                                    inputValue = 0
                                End If
                            End If
                            ' AndAlso matters here: once a message is set, the value may still be
                            ' non-numeric text, and short-circuiting keeps CLng from running on
                            ' it. Any non-empty required entry makes the field required, and 0
                            ' counts as missing, so a required field holding 0 gets 'Please enter
                            ' a number...'.
                            If msgTxt.Length = 0 AndAlso reqAry(tempCtr).Length > 0 AndAlso CLng(inputValue) = 0 Then
                                If promptUser Then
                                    msgTxt = "Please enter a number in the " & showLabel & " field."
                                    msgCaption = "Field Is Required"
                                Else
                                    'NOP
                                End If
                            End If
                        ' Same flow as BIGINT, with one extra range check through mData.IsBigInt
                        ' on the value read as a Long.
                        Case mData.FLDTYPE_INT
                            If inputValue.ToString.Length = 0 Then inputValue = 0
                            'NOTE: SETTING TO ZERO - SHOULD NEVER BE ZERO-LENGTH STRING
                            If Not IsNumeric(inputValue) Then
                                If promptUser Then
                                    msgTxt = inputValue.ToString & " Is Not a Number (" & showLabel & ")."
                                Else
                                    inputValue = 0
                                End If
                            ElseIf mData.IsBigInt(CLng(inputValue)) Then
                                If promptUser Then
                                    msgTxt = inputValue.ToString & " Is too large to be stored in an INT field (" & showLabel & ")."
                                Else
                                    inputValue = 0
                                End If
                            End If
                            ' CInt runs only when no message exists, meaning the value is numeric
                            ' and was not flagged as too large, or has been reset to 0.
                            If msgTxt.Length = 0 AndAlso reqAry(tempCtr).Length > 0 AndAlso CInt(inputValue) = 0 Then
                                If promptUser Then
                                    msgTxt = "Please enter a number in the " & showLabel & " field."
                                    msgCaption = "Field Is Required"
                                Else
                                    'NOP
                                End If
                            End If
                        ' NUMERIC uses CDbl, so a fraction such as 0.5 counts as present, while 0
                        ' or 0.0 counts as missing when the field is required.
                        Case mData.FLDTYPE_NUMERIC
                            If inputValue.ToString.Length = 0 Then inputValue = 0
                            'NOTE: SETTING TO ZERO - SHOULD NEVER BE ZERO-LENGTH STRING
                            If Not IsNumeric(inputValue) Then
                                If promptUser Then
                                    msgTxt = inputValue.ToString & " Is Not a Number (" & showLabel & ")."
                                Else
                                    inputValue = 0
                                End If
                            End If
                            If msgTxt.Length = 0 AndAlso reqAry(tempCtr).Length > 0 AndAlso CDbl(inputValue) = 0 Then
                                If promptUser Then
                                    msgTxt = "Please enter a number in the " & showLabel & " field."
                                    msgCaption = "Field Is Required"
                                Else
                                    'NOP
                                End If
                            End If
                        ' Dates are parsed only when text is present; a blank date stays empty so
                        ' that only the required test below can reject it.
                        Case mData.FLDTYPE_DATE
                            If inputValue.ToString.Length > 0 Then
                                If Not IsDate(inputValue) Then
                                    If promptUser Then
                                        msgTxt = inputValue.ToString & " Is Not a Date (" & showLabel & ")."
                                    Else
                                        ' DBNull's ToString is empty, so the required test below
                                        ' treats an unparseable date like a blank one.
                                        inputValue = DBNull.Value
                                    End If
                                End If
                            End If
                            ' Plain And, not AndAlso, is harmless here because none of the
                            ' operands converts the value.
                            If msgTxt.Length = 0 And reqAry(tempCtr).Length > 0 And inputValue.ToString.Length = 0 Then
                                If promptUser Then
                                    msgTxt = "Please enter a date in the " & showLabel & " field."
                                    msgCaption = "Field Is Required"
                                Else
                                    'NOP
                                End If
                            End If
                        Case mData.FLDTYPE_VARCHAR
                            If inputValue.ToString.Length > 0 Then
                                ' The length limit defaults to 255 when the lengths entry is blank
                                ' or not numeric. With an entry of '50' and a 60-character value,
                                ' the user gets the too-long message, or the value is cut to its
                                ' first 50 characters when not prompting.
                                Dim lengthPermitted As Integer = 255
                                If IsNumeric(lengths(tempCtr)) Then lengthPermitted = CInt(lengths(tempCtr))
                                If inputValue.ToString.Length > lengthPermitted Then
                                    If promptUser Then
                                        msgTxt = "This value is TOO long for the field " & showLabel & "; value must be not longer than " & lengthPermitted.ToString & " characters."
                                    Else
                                        inputValue = inputValue.ToString.Substring(0, lengthPermitted)
                                    End If
                                End If
                            Else
                                inputValue = ""
                            End If
                            If msgTxt.Length = 0 And reqAry(tempCtr).Length > 0 And inputValue.ToString.Length = 0 Then
                                If promptUser Then
                                    ' The control name decides the wording: a name containing
                                    ' 'cbo' or 'lst' asks the user to select from a list, and any
                                    ' other name asks them to enter a value.
                                    If ctrls(tempCtr).Contains("cbo") Or ctrls(tempCtr).Contains("lst") Then
                                        msgTxt = "Please select a value in the " & showLabel & " list."
                                    Else
                                        msgTxt = "Please enter a value in the " & showLabel & " field."
                                    End If
                                    msgCaption = "Field Is Required"
                                Else
                                    'NOP
                                End If
                            End If
                        ' Memo fields get no length limit here; only the required test applies,
                        ' and blank counts as missing.
                        Case mData.FLDTYPE_MEMO
                            'NOTE: THIS IS HANDLED ONCE EDITED (PICKED UP IN VALIDEDIT) AND THE USER IS NAVIGATING FROM RECORD - NOT ON THE MEMO FIELD CONTROL
                            If reqAry(tempCtr).Length > 0 And inputValue.ToString.Length = 0 Then
                                If promptUser Then
                                    msgTxt = "Please enter a value in the " & showLabel & " field."
                                    msgCaption = "Field Is Required"
                                Else
                                    'NOP
                                End If
                            End If
                        ' Field types not listed above get no checks and cannot stop the loop.
                        Case Else
                    End Select
                    'look for issue(s)
                    If msgTxt.Length > 0 Then Exit For
                Next
            End If
            ' Only the first failing field is reported, because the loop exits as soon as a
            ' message exists. When prompting is off, msgTxt stays empty and this always reaches
            ' isValid = True.
            If msgTxt.Length > 0 And promptUser Then
                MessageBox.Show(msgTxt, msgCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                isValid = True
            End If
        Catch ex As Exception
            WriteToLog(ex, promptUser, "")
            isValid = False
        Finally
            fldAry = Nothing
            typeAry = Nothing
            labels = Nothing
            fmtAry = Nothing
            lengths = Nothing
            calcs = Nothing
            reqAry = Nothing
            ctrls = Nothing
        End Try
        Return isValid

    End Function
    ''' <summary>
    ''' Compares the two rows field by field over the listed columns and returns whether any value
    ''' differs. It also builds rowChanges as a '|'-separated list of 'Field:  left   &gt;&gt;&gt;
    ''' right' entries, with thatRow's value on the left and thisRow's on the right. The type list
    ''' chooses how each pair is compared, and any exception is logged without a prompt and reported
    ''' as a change.
    ''' </summary>
    Friend Shared Function DataRowIsChanged(ByRef thisRow As DataRow,
                                            ByRef thatRow As DataRow,
                                            ByRef rowChanges As String,
                                            fldNames As String,
                                            fldTypes As String,
                                            fldFormats As String,
                                            Optional exitOnFind As Boolean = True) As Boolean

        Dim isChanged As Boolean = False
        ' fldTypes and fldFormats must line up index for index with fldNames; the image branch
        ' reads fmtAry at the same index.
        Dim fieldName() As String = fldNames.Split("|"c)
        Dim typeAry() As String = fldTypes.Split("|"c)
        Dim fmtAry() As String = fldFormats.Split("|"c)
        Dim fldIDX As Integer = 0
        Dim msgTxt As String = ""
        ' The early exit at the first difference applies only when the app listener is off and
        ' exitOnFind is True. The block below clears the flag whenever exitOnFind is False, so in
        ' that case the full change list is built.
        Dim ignoreEditFields As Boolean = Not gApp.AppEnableListener
        Dim arrowSep As String = "   >>>   "
        Dim tempCtr As Integer = 0

        Try
            If ignoreEditFields Then
                If exitOnFind = False Then ignoreEditFields = False
            End If
            ' rowChanges is ByRef and cleared before the scan, so text from an earlier call never
            ' carries over.
            rowChanges = ""
            For tempCtr = 0 To fieldName.GetUpperBound(0)
                'NOTE: SKIP CHECK FOR CERTAIN FIELDS THAT ARE CONSTANTLY CHANGING (THESE ARE SET ON SAVE)
                Select Case fieldName(tempCtr)
                    ' These audit columns are skipped because they are set on save and would
                    ' otherwise make every row look changed.
                    Case "EditDate", "Editor", "IsEdited"
                        Continue For
                    Case Else
                        'NOP
                End Select
                ' When both values are present they go through the typed comparisons below. If
                ' either side is DBNull, the Else branch handles it, and two nulls count as equal.
                If thisRow(fieldName(tempCtr)) IsNot DBNull.Value And thatRow(fieldName(tempCtr)) IsNot DBNull.Value Then
                    Select Case typeAry(tempCtr)
                        Case mData.FLDTYPE_NUMERIC
                            ' Values are compared as Doubles, so '5' and '5.0' match. For a field
                            ' named Qty changed from 5 to 7, the entry 'Qty:  5   >>>   7|' is
                            ' added. If either side is not numeric, nothing is recorded for this
                            ' field.
                            If IsNumeric(thisRow(fieldName(tempCtr))) And IsNumeric(thatRow(fieldName(tempCtr))) Then
                                If CDbl(thisRow(fieldName(tempCtr))) = CDbl(thatRow(fieldName(tempCtr))) Then
                                    'NOP
                                Else
                                    isChanged = True
                                    ' In early-exit mode the loop stops here without adding this
                                    ' entry; only the True result matters then.
                                    If ignoreEditFields Then Exit For
                                    rowChanges &= fieldName(tempCtr) & ":  " & CDbl(thatRow(fieldName(tempCtr))).ToString & arrowSep & CDbl(thisRow(fieldName(tempCtr))).ToString & "|"
                                End If
                            End If
                        Case mData.FLDTYPE_INT
                            ' INT and BIGINT follow the same pattern as NUMERIC, converting with
                            ' CInt and CLng respectively.
                            If IsNumeric(thisRow(fieldName(tempCtr))) And IsNumeric(thatRow(fieldName(tempCtr))) Then
                                If CInt(thisRow(fieldName(tempCtr))) = CInt(thatRow(fieldName(tempCtr))) Then
                                    'NOP
                                Else
                                    isChanged = True
                                    If ignoreEditFields Then Exit For
                                    rowChanges &= fieldName(tempCtr) & ":  " & CInt(thatRow(fieldName(tempCtr))).ToString & arrowSep & CInt(thisRow(fieldName(tempCtr))).ToString & "|"
                                End If
                            End If
                        Case mData.FLDTYPE_BIGINT
                            If IsNumeric(thisRow(fieldName(tempCtr))) And IsNumeric(thatRow(fieldName(tempCtr))) Then
                                If CLng(thisRow(fieldName(tempCtr))) = CLng(thatRow(fieldName(tempCtr))) Then
                                    'NOP
                                Else
                                    isChanged = True
                                    If ignoreEditFields Then Exit For
                                    rowChanges &= fieldName(tempCtr) & ":  " & CLng(thatRow(fieldName(tempCtr))).ToString & arrowSep & CLng(thisRow(fieldName(tempCtr))).ToString & "|"
                                End If
                            End If
                        Case mData.FLDTYPE_IMAGE
                            ' A field whose format is 'attach' always counts as changed and ends
                            ' the scan at once, even when a full change list was requested, so
                            ' later fields are not listed.
                            If fmtAry(tempCtr) = "attach" Then
                                isChanged = True
                                Exit For
                            Else
                                ' When both sides hold arrays, they are cast to Byte() and
                                ' compared. doesMatch becomes True when the lengths differ or any
                                ' byte differs, and that marks the field as changed.
                                If IsArray(thisRow(fieldName(tempCtr))) And IsArray(thatRow(fieldName(tempCtr))) Then
                                    Dim byteAry1() As Byte = CType(thisRow(fieldName(tempCtr)), Byte())
                                    Dim byteAry2() As Byte = CType(thatRow(fieldName(tempCtr)), Byte())
                                    Dim doesMatch As Boolean = False
                                    Dim byteCtr As Integer = 0
                                    If byteAry1.Length <> byteAry2.Length Then
                                        doesMatch = True
                                    Else
                                        ' Every byte is visited; the loop does not stop at the
                                        ' first difference it finds.
                                        For byteCtr = 0 To byteAry1.GetUpperBound(0)
                                            If byteAry1(byteCtr) = byteAry2(byteCtr) Then
                                                'NOP
                                            Else
                                                doesMatch = True
                                            End If
                                        Next
                                    End If
                                    byteAry1 = Nothing
                                    byteAry2 = Nothing
                                    If doesMatch Then
                                        isChanged = True
                                        If ignoreEditFields Then Exit For
                                        rowChanges &= fieldName(tempCtr) & ":  " & "Attachment Edited" & "|"
                                    End If
                                ElseIf IsArray(thisRow(fieldName(tempCtr))) And Not IsArray(thatRow(fieldName(tempCtr))) Or
                                       Not IsArray(thisRow(fieldName(tempCtr))) And IsArray(thatRow(fieldName(tempCtr))) Then
                                    ' Exactly one side holds an array: thisRow having one and
                                    ' thatRow not is listed as 'Attachment Added', and the reverse
                                    ' as 'Attachment Removed'.
                                    isChanged = True
                                    If ignoreEditFields Then Exit For
                                    If IsArray(thisRow(fieldName(tempCtr))) And Not IsArray(thatRow(fieldName(tempCtr))) Then
                                        rowChanges &= fieldName(tempCtr) & ":  " & "Attachment Added" & "|"
                                    Else
                                        rowChanges &= fieldName(tempCtr) & ":  " & "Attachment Removed" & "|"
                                    End If
                                End If
                            End If
                        Case mData.FLDTYPE_DATE
                            ' Dates compare as Date values, so two text forms of the same moment
                            ' count as equal; an unparseable value on either side records nothing.
                            If IsDate(thisRow(fieldName(tempCtr))) And IsDate(thatRow(fieldName(tempCtr))) Then
                                If CDate(thisRow(fieldName(tempCtr))) = CDate(thatRow(fieldName(tempCtr))) Then
                                    'NOP
                                Else
                                    isChanged = True
                                    If ignoreEditFields Then Exit For
                                    rowChanges &= fieldName(tempCtr) & ":  " & CDate(thatRow(fieldName(tempCtr))).ToString & arrowSep & CDate(thisRow(fieldName(tempCtr))).ToString & "|"
                                End If
                            End If
                        Case Else
                            ' Any other type, text included, compares by ToString, so the check is
                            ' exact and case-sensitive.
                            If thisRow(fieldName(tempCtr)).ToString = thatRow(fieldName(tempCtr)).ToString Then
                                'NOP
                            Else
                                isChanged = True
                                If ignoreEditFields Then Exit For
                                msgTxt = fieldName(tempCtr) & ":  " & thatRow(fieldName(tempCtr)).ToString & arrowSep & thisRow(fieldName(tempCtr)).ToString & "|"
                                ' Each CR+LF pair becomes ', ' so a multi-line value stays on one
                                ' line within its entry.
                                If msgTxt.Contains(ControlChars.NewLine) Then msgTxt = msgTxt.Replace(ControlChars.NewLine, ", ")
                                rowChanges &= msgTxt
                            End If
                    End Select
                Else
                    ' One side is null, and the missing side shows as empty text in the entry. For
                    ' example, thisRow's Notes being DBNull gives 'Notes:  old text   >>>   |'.
                    If thisRow(fieldName(tempCtr)) Is DBNull.Value Then
                        If thatRow(fieldName(tempCtr)) Is DBNull.Value Then
                            'NOP - BOTH NULL
                        Else
                            isChanged = True
                            If ignoreEditFields Then Exit For
                            rowChanges &= fieldName(tempCtr) & ":  " & thatRow(fieldName(tempCtr)).ToString & arrowSep & "" & "|"
                        End If
                    Else
                        If thatRow(fieldName(tempCtr)) Is DBNull.Value Then
                            isChanged = True
                            If ignoreEditFields Then Exit For
                            rowChanges &= fieldName(tempCtr) & ":  " & "" & arrowSep & thisRow(fieldName(tempCtr)).ToString & "|"
                        Else
                            'NOP - CANNOT OCCUR FROM OUTER LOOP
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' A comparison that throws is reported as a change, so the caller still sees the row
            ' as edited.
            isChanged = True
            WriteToLog(ex, False, "")
        Finally
            fieldName = Nothing
            typeAry = Nothing
            fmtAry = Nothing
            ' Trailing '|' characters are trimmed, so 'A:  1   >>>   2|B:  x   >>>   y|' is
            ' returned ending in 'B:  x   >>>   y'.
            If rowChanges.Length > 0 Then
                If rowChanges.EndsWith("|") Then rowChanges = rowChanges.TrimEnd("|"c)
            End If
        End Try
        Return isChanged

    End Function
    ''' <summary>
    ''' Counts other rows in navTbl that share dRow's value in dupCheckFld, using a
    ''' DataTable.Compute filter that excludes dRow's own key, rows marked deleted and rows whose
    ''' IsActive value differs. It returns True, and shows or logs a message, when at least one
    ''' match exists. A Nothing row, a blank dupCheckFld, a row flagged for deletion or a logged
    ''' exception all give False.
    ''' </summary>
    Friend Shared Function DataRowIsDuplicate(ByRef navTbl As DataTable,
                                               ByRef dRow As DataRow,
                                               dupCheckFld As String,
                                               parentKeyFld As String,
                                               promptUser As Boolean) As Boolean

        Dim isDupe As Boolean = False

        Try
            If dRow IsNot Nothing Then
                If dupCheckFld.Length > 0 Then
                    ' A row whose delete field reads 'Yes' is skipped, so a pending deletion is
                    ' never reported as a duplicate.
                    If dRow(mData.FLD_DELETE).ToString <> "Yes" Then
                        'NOTE: LOOKING FOR A MATCH ON THE SPECIFIED FIELD
                        'DOUBLE THE APOSTROPHES - UNMATCHED APOSTROPHES KILL THE SEARCH/FIND
                        Dim dupVal As String = dRow(dupCheckFld).ToString
                        Dim thisID As String = dRow(_keyFld).ToString
                        Dim isActive As String = dRow("IsActive").ToString 'SAME LOGIC AS A DATAROWVIEW
                        ' Suppose field Code holds A'B, the key value is 42 and IsActive is Yes.
                        ' The filter then reads Code = 'A''B' AND <key> <> '42' AND IsDeleted =
                        ' 'No' AND IsActive = 'Yes', and the doubled apostrophe keeps it
                        ' parseable. navTbl must have IsDeleted and IsActive columns for this
                        ' filter to run.
                        Dim matchString As String = dupCheckFld & " = '" & dupVal.Replace("'", "''") & "'" &
                                                    " AND " & _keyFld & " <> '" & thisID & "'" &
                                                    " AND IsDeleted = 'No'" &
                                                    " AND IsActive = '" & isActive & "'"
                        'NOTE: IF TABLE HAS A PARENT PREDICATE (LIKE TICKLER FROM OBJECT NAV) ADD A MATCH FOR IT
                        If parentKeyFld.Length > 0 Then
                            ' The parent condition is put first, limiting matches to rows that
                            ' share dRow's parent value.
                            matchString = parentKeyFld & " = '" & dRow(parentKeyFld).ToString.Replace("'", "''") & "' AND " & matchString
                        End If

                        ' Compute counts key values among the rows that pass the filter; any count
                        ' above zero marks dRow as a duplicate.
                        Dim dupCnt As Object = navTbl.Compute("COUNT(" & _keyFld & ")", matchString)
                        If dupCnt IsNot Nothing Then
                            If IsNumeric(dupCnt) Then
                                If CInt(dupCnt) > 0 Then
                                    'NOTE: THIS WILL VALIDATE AGAINST ALL ADD/COPIES, IN THE EVENT USER WANTS TO ADD MULTIPLES OF THE SAME DATA WHILE THIS FORM IS OPEN
                                    Dim dupMsg As String = "This is a duplicate record; please change the " & dupVal & " value to make it unique."
                                    If promptUser Then
                                        MessageBox.Show(dupMsg, "Duplicate Record", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Else
                                        ' Without prompting, the message goes to the error log
                                        ' instead of the screen.
                                        WriteErrorLog(dupMsg, "", False)
                                    End If
                                    isDupe = True
                                    Return isDupe
                                End If
                            End If
                        End If
                    Else
                        'NOP
                        'NOTE: RECORDS THAT ARE PENDING DELETED CAN BE SAFELY IGNORED
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return isDupe

    End Function
    ''' <summary>
    ''' Fills newTbl with copies of rowToCopy, each with a fresh key, an optional incrementing
    ''' number in autoNumField and a copy suffix on copyField. It returns how many rows were added.
    ''' When copyCtr is 0, the number of copies is first asked for in an input box.
    ''' </summary>
    Friend Shared Function CopyRecord(ByRef rowToCopy As DataRow,
                                      ByRef newTbl As DataTable,
                                      copyField As String,
                                      autoNumField As String,
                                      autoNumIsItem As Boolean,
                                      nextAutoNo As String,
                                      Optional copyCtr As Integer = 0) As Integer

        'NOTES:
        'PARAMETERS - COPYFIELD IS FLD THAT GETS APPENDED WITH ' - COPY 1', ' - COPY 2', ETC
        '           - AUTONUMFIELD GETS INCREMENTAL VALUE
        'RETURNS -9 ON USER CANCEL; -1 ON EXCEPTION; 0 ON FAILURE; INT>0 FOR NUMBER OF RECORDS ADDED
        'SAVE TO DB HAPPENS ELSEWHERE
        'TEST FOR ALREADY BEING IN AN ADD MODE SHOULD BE MADE BEFORE CALLING THIS
        'KEY FIELD CANNOT BE COPIED - GETS A NEW UNIQUEID FROM APP
        'COPY NUMBERING STARTS AT 1 FOR THE FIRST RECORD ADDED
        '           - IF COPY FIELD IS THE SAME AS AN AUTONUMFIELD, BOTH GET WRITTEN (COPY#) IS FINAL VALUE)

        Dim copyResult As Integer = 0
        Dim numResponse As String = ""
        Dim nextLkup As Integer = 0
        Dim recCtr As Integer = 0
        Dim fldIDX As Integer = 0

        Try
            If rowToCopy IsNot Nothing Then
                ' The prompt repeats only for non-numeric input, and a caller-supplied count above
                ' 0 skips it. Entering 0 or a negative number leaves the loop with nothing to
                ' copy, so 0 is returned.
                While copyCtr = 0
                    numResponse = InputBox("How many copies to you want to make?", "Enter Number", "1")
                    'NOTE: ON CANCEL, RETURNS ZERO-LENGTH STRING
                    If numResponse.Length = 0 Then
                        Return -9
                    End If
                    If IsNumeric(numResponse) Then
                        ' More than 10 copies needs confirmation: entering 25 asks 'Are you
                        ' sure...', and No returns 0 with no rows added.
                        If CInt(numResponse) > 10 Then
                            If MessageBox.Show("Are you sure you want to create " & numResponse & " copies?", "That's Quite A Lot!??", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                Return copyResult
                            Else
                                copyCtr = CInt(numResponse)
                            End If
                        Else
                            copyCtr = CInt(numResponse)
                        End If
                        Exit While
                    Else
                        MessageBox.Show("Please enter a valid number.", "Not A Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End While
                If copyCtr > 0 Then
                    'NOTE: EMPTY THE PASSED DATATABLE - OTHERWISE RECORDS ARE APPENDED TO A NON-EMPTY TABLE
                    If newTbl.Rows.Count > 0 Then newTbl.Rows.Clear()
                    ' The auto-number starts at nextAutoNo when that is numeric and at 0
                    ' otherwise, and it keeps counting across all copies.
                    If autoNumField.Length > 0 Then
                        If IsNumeric(nextAutoNo) Then
                            nextLkup = CInt(nextAutoNo)
                        End If
                    End If
                    For recCtr = 1 To copyCtr
                        Dim dtaRow As DataRow = newTbl.NewRow
                        'SET THE FIELDS IN THE NEW ROW TO EQUAL THE FIELDS IN THE ROW TO BE COPIED
                        For fldIDX = 0 To newTbl.Columns.Count - 1
                            Dim fldName As String = newTbl.Columns(fldIDX).ColumnName
                            If autoNumField.Length > 0 And fldName = autoNumField Then
                                If autoNumIsItem Then
                                    ' Item numbers are stored as text padded to three digits, so 7
                                    ' becomes '007' while 1234 stays '1234'; otherwise the plain
                                    ' integer is stored.
                                    dtaRow(fldName) = nextLkup.ToString.PadLeft(3, "0"c)
                                Else
                                    dtaRow(fldName) = nextLkup
                                End If
                                ' Column names are unique, so this runs once per row: three copies
                                ' starting at 12 get 12, 13 and 14.
                                nextLkup += 1
                            Else
                                dtaRow(fldName) = rowToCopy(fldName)
                            End If
                        Next
                        'SET THE KEY TO A NEW UNIQUEID
                        dtaRow(_keyFld) = mData.CreateUniqueID()
                        ' This runs after the column loop and the key assignment, so the copied
                        ' key never survives and the copy text overwrites any auto-number written
                        ' to the same field. For example, 'Widget' becomes 'Widget - Copy 2' on
                        ' the second row, and a blank value becomes 'Copy 2'.
                        If copyField.Length > 0 Then
                            Dim newCopyTxt As String = rowToCopy(copyField).ToString.Trim
                            If newCopyTxt.Length > 0 Then
                                newCopyTxt &= " - Copy " & recCtr.ToString
                            Else
                                newCopyTxt = "Copy " & recCtr.ToString
                            End If
                            dtaRow(copyField) = newCopyTxt
                        End If
                        newTbl.Rows.Add(dtaRow)
                        ' Because newTbl was emptied first, after a full run this count equals
                        ' newTbl.Rows.Count.
                        copyResult += 1
                    Next
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
            copyResult = -1
        End Try
        Return copyResult

    End Function
    ''' <summary>
    ''' Returns the values for a lookup setting as an ArrayList, reading the first active
    ''' system-lookup row that matches the setting name and, when given, the table and field names.
    ''' Fill-list settings produce generated or stored choices, the query setting gives a single
    ''' query string, and the text-type settings give a single text value. Any other setting name,
    ''' an uninitialised lookup table or a logged exception yields an empty list.
    ''' </summary>
    Friend Shared Function SysLookupsCustomSetting(settingName As String,
                                                    tableName As String,
                                                    fieldName As String) As ArrayList

        Dim valuesList As New ArrayList
        Dim textContent As String = ""
        Dim customQuery As String = ""
        Dim listType As String = ""
        Dim lookupList As String = ""
        Dim listQuery As String = ""
        Dim navWhere As String = ""
        Dim lookupCtr As Integer = 0

        Try
            If IsObjectInitialized(False, _tblSysLkups) Then
                'LOOK UP USER DEFINED VALUES FOR THIS SETTING
                'NOTE: THESE ARE DEFINED/SAVED WHEN THE SYSLOOKUP RECORD IS CREATED
                navWhere = "Setting_Name = '" & settingName.Replace("'", "''") & "'"
                If tableName.Length > 0 Then navWhere &= " AND Table_Name = '" & tableName.Replace("'", "''") & "'"
                If fieldName.Length > 0 Then navWhere &= " AND Field_Name = '" & fieldName.Replace("'", "''") & "'"
                navWhere &= " AND " & mData.FILTER_ACTIVE
                Dim dtaRows As DataTable = ReadTableData(_tblSysLkups, False, 0, navWhere, "", False, False)
                If dtaRows IsNot Nothing Then
                    If dtaRows.Rows.Count > 0 Then
                        ' Only the first matching row is read; when none match, all five values
                        ' stay empty strings.
                        listType = dtaRows.Rows(0)("List_Options").ToString
                        lookupList = dtaRows.Rows(0)("List_Values").ToString
                        listQuery = dtaRows.Rows(0)("List_Query").ToString
                        textContent = dtaRows.Rows(0)("Text_Value").ToString
                        customQuery = dtaRows.Rows(0)("Custom_Query").ToString
                    End If
                    dtaRows = Nothing
                End If

                Select Case settingName

                    Case LKUP_FILLIST
                        ' listType picks a built-in generator; any type not named here falls
                        ' through to the stored List_Values text.
                        Select Case listType
                            Case "Weekdays"
                                valuesList = GenerateDayList(False)
                            Case "Months"
                                valuesList = GenerateMonthList()
                            Case "Years (-5 to +10)"
                                ' Year ranges are relative to today's year and include both ends:
                                ' 16 entries here, then 31, 26 and 101 in the ranges below. Years
                                ' are added as Integers, while the query and stored-list branches
                                ' add strings.
                                For lookupCtr = Date.Today.Year - 5 To Date.Today.Year + 10
                                    valuesList.Add(lookupCtr)
                                Next
                            Case "Years (-10 to +20)"
                                For lookupCtr = Date.Today.Year - 10 To Date.Today.Year + 20
                                    valuesList.Add(lookupCtr)
                                Next
                            Case "Years (-20 to +5)"
                                For lookupCtr = Date.Today.Year - 20 To Date.Today.Year + 5
                                    valuesList.Add(lookupCtr)
                                Next
                            Case "Years (-50 to +50)"
                                For lookupCtr = Date.Today.Year - 50 To Date.Today.Year + 50
                                    valuesList.Add(lookupCtr)
                                Next
                            Case "States (Abbreviations)"
                                valuesList = GenerateStateList(False)
                            Case "States (Full Name)"
                                valuesList = GenerateStateList(True)
                            Case "Select QUERY"
                                If listQuery.Length > 0 Then
                                    ' The query runs on the current connection and only its first
                                    ' column is used. Blank and repeated values are dropped, and
                                    ' the first-seen order is kept.
                                    Dim queryTbl As DataTable = ReadDataTable(mData.CurrentConnectionString, listQuery, "", "", "", "", "", "", "", 0, False)
                                    If queryTbl IsNot Nothing Then
                                        If queryTbl.Rows.Count > 0 Then
                                            For lookupCtr = 0 To queryTbl.Rows.Count - 1
                                                Dim itemValue As String = queryTbl.Rows(lookupCtr)(0).ToString
                                                If itemValue.Length > 0 Then
                                                    If valuesList.Contains(itemValue) = False Then
                                                        valuesList.Add(itemValue)
                                                    Else
                                                        'NOP
                                                        'PREVENT DUPES (AKA USER MISTAKE)
                                                    End If
                                                End If
                                            Next
                                        End If
                                        queryTbl = Nothing
                                    End If
                                End If
                            Case Else
                                If lookupList.Length > 0 Then
                                    ' Stored values are separated by ';' and trimmed, with blanks
                                    ' and repeats dropped, so 'Red; Blue;;Red' yields Red and
                                    ' Blue.
                                    Dim listAry() As String = lookupList.Split(";"c)
                                    For Each aryItem As String In listAry
                                        aryItem = aryItem.Trim
                                        If aryItem.Length > 0 Then
                                            If valuesList.Contains(aryItem) = False Then
                                                valuesList.Add(aryItem)
                                            Else
                                                'NOP
                                                'PREVENT DUPES (AKA USER MISTAKE)
                                            End If
                                        End If
                                    Next
                                    listAry = Nothing
                                End If
                        End Select

                    Case LKUP_QUERY
                        ' The query and text settings always return exactly one item, which is an
                        ' empty string when no lookup row matched.
                        valuesList.Add(customQuery)

                    Case LKUP_TEXTVALUE, LKUP_LABELREPLACE, LKUP_HELPTEXT
                        valuesList.Add(textContent)

                    Case Else
                        'NOP

                End Select
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return valuesList

    End Function
    ''' <summary>
    ''' Returns Text_Value from the first active lookup row with this setting name, matching on the
    ''' name alone without table or field conditions. The result is empty when the lookup table is
    ''' not initialised, nothing matches, or an exception is logged.
    ''' </summary>
    Friend Shared Function SysLookupsCustomSetting(settingName As String) As String

        Dim singleValue As String = ""
        Dim navWhere As String = ""

        Try
            If IsObjectInitialized(False, _tblSysLkups) Then
                'LOOK UP USER DEFINED VALUES FOR THIS SETTING
                'NOTE: THESE ARE DEFINED/SAVED WHEN THE SYSLOOKUP RECORD IS CREATED
                navWhere = "Setting_Name = '" & settingName.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE
                Dim dtaRows As DataTable = ReadTableData(_tblSysLkups, False, 0, navWhere, "", False, False)
                If dtaRows IsNot Nothing Then
                    'NOTE: ONLY SELECT FIRST MATCH - SINGLE RECORD IN SYSLOOKUP, SAVED WITH A UNIQUE NAME
                    If dtaRows.Rows.Count > 0 Then singleValue = dtaRows.Rows(0)("Text_Value").ToString
                    dtaRows = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return singleValue

    End Function

End Class
