' Shared members of gBase that run dialogs for chart design, de-duplication and colour picking,
' and that move data into and around a ctrlFlds field panel. ShowChartDesigner reads a chart
' definition row, loads and optionally transforms its data, runs the designer and saves the
' returned design back to the row. ShowDataRowOnFldCtrl walks pipe-delimited, index-aligned lists
' of field names, types and formats, and fills each matching control according to its control
' type. It then runs a second pass that hands image-marker text to image controls.
' ToggleFieldNames swaps control text with field names and back, parking the real text in each
' control's AccessibleName between calls. Control Tag and AccessibleName/AccessibleDescription are
' reused as side storage for colours, attachment data and grid data.
Imports System.IO
Imports DataReports.Viewer
Imports System.Drawing.Imaging
Imports System.Data.SQLite
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Permissions
Imports System.Net.WebRequestMethods
Imports File = System.IO.File
Imports System.IO.Compression

Partial Friend NotInheritable Class gBase

    Friend Shared Sub ShowChartDesigner(ByVal chartName As String, _
            Optional ByVal isReadOnly As Boolean = True)
        'EXAMPLES:
        '1) Call ShowChartDesigner("Chart Name").
        Dim wasInitialized As Boolean = False
        Dim chartEx As objSysChartEx = Nothing
        Dim chartDesign As String = ""
        Dim dt As DataTable = Nothing
        Dim userMsg As String = ""
        Try
            ' An empty chart name skips everything and shows no message.
            If chartName.Length > 0 Then
                ' ReferenceToTableObject fills wasInitialized, which later decides whether the chart
                ' object is closed again.
                chartEx = DirectCast(gBase.ReferenceToTableObject(wasInitialized, _tblSysChartEx), objSysChartEx)
                If chartEx IsNot Nothing Then
                    ' Single quotes in the name are doubled so the name can sit inside the quoted
                    ' filter, so Bob's Chart becomes 'Bob''s Chart'. The filter also requires the
                    ' row to pass the active-record filter.
                    Dim chartRow As DataRow = chartEx.ReadDataRow("", "", _
                        "Chart_Name = '" & chartName.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE, False)
                    If chartRow IsNot Nothing Then
                        chartDesign = chartRow("Chart_Design").ToString
                        If chartDesign.Length > 0 Then
                            Dim dataQuery As String = chartRow("Data_Query").ToString
                            Dim dataQueryCalc As String = chartRow("Data_Query_Calc").ToString
                            If dataQuery.Length > 0 Then
                                Dim dataSource As String = chartRow("Data_Source_Connection").ToString
                                Dim curConnection As String = chartRow("Use_Current_Connection").ToString
                                Dim customInfo As String = chartRow("Custom_Info").ToString
                                ' The current connection replaces the row's own source when no
                                ' source is stored or when Use_Current_Connection is "Yes".
                                ' Because this is a non-short-circuit Or, both tests are evaluated
                                ' every time.
                                If dataSource.Length = 0 Or curConnection = "Yes" Then
                                    dataSource = mData.CurrentConnectionString
                                End If
                                If dataQueryCalc.Length > 0 Then
                                    ' The stored calculated-field definitions are merged into the
                                    ' query before it runs, so the chart sees those computed
                                    ' columns.
                                    dataQuery = mData.InsertCalculatedFields(dataQuery, dataQueryCalc)
                                End If

                                'Get the data table for the chart.
                                dt = gData.ReadDataTable(dataSource, dataQuery, "", "", "", "", "", "", "", 0, True)
                                ' A missing table or a table with zero rows ends the method
                                ' quietly: the designer is not shown and no message appears.
                                If dt IsNot Nothing Then
                                    If dt.Rows.Count > 0 Then
                                        'Do we need to run the table through a Custom Data Action?
                                        If customInfo.Length > 0 Then
                                            If Not mData.ConvertTablePerCustomInfo(dt, customInfo) Then
                                                userMsg = "Unable to apply the Custom Data Action."
                                                ' Exit Try skips the designer and save, runs the
                                                ' Finally block, and then the message below is
                                                ' shown.
                                                Exit Try
                                            End If
                                        End If

                                        ' Only a True return leads to the save. chartDesign is
                                        ' then written back to the row, so any design change the
                                        ' designer makes to that string is what gets stored.
                                        If chartEx.ShowChartDesigner(dt, chartDesign, chartName, isReadOnly) Then
                                            chartRow.BeginEdit()
                                            chartRow("Chart_Design") = chartDesign
                                            chartRow.EndEdit()

                                            ' SaveDataRow reports failure with a negative result.
                                            ' Any value of zero or more is treated as saved.
                                            Dim res As Integer = chartEx.SaveDataRow(chartRow, False, False, True)
                                            If res < 0 Then
                                                userMsg = "Unable to save this update to the chart named '" & chartName & "'."
                                            End If

                                            ' The chart object is closed here only when
                                            ' wasInitialized is False.
                                            If Not wasInitialized Then
                                                gBase.CloseAppObject(_tblSysChartEx)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Shown only when ReferenceToTableObject returns nothing for the chart table.
                    userMsg = "Unable to open the Charting object; unknown error."
                End If
            End If
        Catch ex As Exception
            ' Unexpected errors are only logged. userMsg stays empty in that case, so no message
            ' box follows.
            gLogs.WriteToLog(ex, True, "")
        Finally
            dt = Nothing
        End Try

        ' The message is shown after the Try block so that both the Exit Try path and the plain
        ' failure paths reach it.
        If userMsg.Length > 0 Then
            MessageBox.Show(userMsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Friend Shared Function ShowDeDuplicateDlg( _
            ByRef fldList As String, _
            ByRef keepOption As String, _
            ByVal fieldNames As String, _
            ByVal tableName As String, _
            ByVal dupCheckFld As String) As Boolean
        Dim dlg As New dlgDeDuplicate
        Dim resBol As Boolean = False
        Try
            ' fldList and keepOption are ByRef and are filled by the dialog. If the dialog throws,
            ' the error is logged, the method returns False, and the two arguments keep whatever
            ' the dialog left in them.
            resBol = dlg.ShowDeduplicateOptions(fldList, keepOption, fieldNames, tableName, dupCheckFld)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try
        Return resBol
    End Function

    Friend Shared Sub ShowColorDialog(ByVal fldCtrl As ctrlFlds, ByVal fieldName As String, ByVal fieldValue As String)
        'Called when the user needs to edit a color numeric field value.

        Dim startColor As Color = Color.Black
        Try
            ' A blank or non-numeric stored value leaves black as the colour the dialog starts on.
            If IsNumeric(fieldValue) Then
                ' The value is read as a signed ARGB integer; for example -16777216 gives opaque
                ' black. Going through CLng then CInt means any number outside the Int32 range
                ' throws, and that error is logged.
                startColor = Drawing.Color.FromArgb(CInt(CLng(fieldValue)))
            End If

            Dim resColor As Color = gDialogs.ShowColorDialog(startColor, True)

            'Set the field value.
            fldCtrl.SetFieldValue(resColor.ToArgb.ToString, fieldName, "")

            'Set the field text color.
            fldCtrl.SetFieldTextColor(resColor, fieldName, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Sub ToggleFieldNames(ByRef fldCtrl As ctrlFlds, ByVal fldNames As String, ByVal fldCtrls As String)
        ' Names are split on "|". Each name must match a control Name for that field to change.
        ' fldCtrls is split but is never read.
        Dim fldNameList() As String = fldNames.Split("|")
        Dim fldCtrlList() As String = fldCtrls.Split("|")

        ' wasOn = True means field names are about to be shown. False means the stored texts are
        ' about to be put back.
        Dim wasOn As Boolean = True
        Dim i As Integer = 0
        Dim ii As Integer = 0
        Try
            'Are the field names on?
            Dim isActiveCtrls() As Control = fldCtrl.Controls.Find("IsActive", True)
            ' State is read from the control named IsActive. When its Text equals its own Name,
            ' the names are taken to be showing already, so this pass restores instead.
            If isActiveCtrls IsNot Nothing Then
                If isActiveCtrls.Length > 0 Then
                    If isActiveCtrls(0).Text = isActiveCtrls(0).Name Then
                        wasOn = False
                    End If
                End If
            End If

            'Loop through the fields, either displaying or hiding the field name/label.
            For i = 0 To fldNameList.GetUpperBound(0)
                ' Controls.Find searches nested children as well, and only the first match is
                ' changed.
                Dim fldName As String = fldNameList(i)

                Dim cCtrl() As Control = fldCtrl.Controls.Find(fldName, True)
                If cCtrl IsNot Nothing Then
                    If cCtrl.Length > 0 Then
                        If TypeOf (cCtrl(0)) Is TextBox Then
                            If wasOn Then
                                ' The real text is parked in AccessibleName while the field name
                                ' is shown. The restore branch reads it back and then clears it,
                                ' so two show passes in a row would overwrite the parked text.
                                cCtrl(0).AccessibleName = cCtrl(0).Text
                                cCtrl(0).Text = fldName
                            Else
                                cCtrl(0).Text = cCtrl(0).AccessibleName
                                cCtrl(0).AccessibleName = ""
                            End If
                        ElseIf TypeOf (cCtrl(0)) Is ctrlRichText Then
                            Dim rt As ctrlRichText = DirectCast(cCtrl(0), ctrlRichText)
                            rt.lblFieldName.Text = fldName
                            ' Rich text controls keep their content. Only their name label is
                            ' shown or hidden.
                            rt.lblFieldName.Visible = wasOn
                        ElseIf TypeOf (cCtrl(0)) Is CheckBox Then
                            Dim cb As CheckBox = DirectCast(cCtrl(0), CheckBox)
                            If wasOn Then
                                cb.AccessibleName = cb.Text
                                cb.Text = fldName
                            Else
                                cb.Text = cb.AccessibleName
                                cb.AccessibleName = ""
                            End If
                        ElseIf TypeOf (cCtrl(0)) Is ComboBox Then
                            Dim fldCombo As ComboBox = DirectCast(cCtrl(0), ComboBox)
                            If fldCombo IsNot Nothing Then
                                If wasOn Then
                                    fldCombo.AccessibleName = fldCombo.Text
                                    ' The field name is added as a list item when missing, so the
                                    ' combo can display it as its Text.
                                    If Not fldCombo.Items.Contains(fldName) Then
                                        fldCombo.Items.Add(fldName)
                                    End If
                                    fldCombo.Text = fldName
                                Else
                                    fldCombo.Text = fldCombo.AccessibleName
                                    fldCombo.AccessibleName = ""
                                    ' The item removed is the one matching the control's Name.
                                    ' Because Controls.Find matched the control by fldName, this
                                    ' normally removes the name that was added above.
                                    fldCombo.Items.Remove(fldCombo.Name)
                                End If
                            End If
                        ElseIf TypeOf (cCtrl(0)) Is WebBrowser Then
                            Dim fldBrowser As WebBrowser = DirectCast(cCtrl(0), WebBrowser)
                            If wasOn Then
                                ' The page HTML is parked and replaced by the field name rendered
                                ' through ConvertTextToHtml.
                                fldBrowser.AccessibleName = fldBrowser.DocumentText
                                fldBrowser.DocumentText = gText.ConvertTextToHtml(fldName)
                            Else
                                fldBrowser.DocumentText = fldBrowser.AccessibleName
                                fldBrowser.AccessibleName = ""
                            End If
                        Else
                            ' For other control types, the paired label named "lbl" plus the field
                            ' name is changed instead, and only when that label is visible. Labels
                            ' turn red while names show and black when restored.
                            cCtrl = fldCtrl.Controls.Find("lbl" & fldName, True)
                            If cCtrl IsNot Nothing Then
                                If cCtrl.Length > 0 Then
                                    If cCtrl(0).Visible Then
                                        If wasOn Then
                                            cCtrl(0).AccessibleName = cCtrl(0).Text
                                            cCtrl(0).Text = fldName
                                            cCtrl(0).ForeColor = Color.Red
                                        Else
                                            cCtrl(0).Text = cCtrl(0).AccessibleName
                                            cCtrl(0).AccessibleName = ""
                                            cCtrl(0).ForeColor = Color.Black
                                        End If
                                        cCtrl(0).Refresh()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                cCtrl = Nothing
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fldNameList = Nothing
            fldCtrlList = Nothing
        End Try
    End Sub

    Friend Shared Function ReadFieldValueFromOpenForm(ByVal tableName As String, _
            ByVal fieldName As String) As String
        'This methods is usually called from ctrlImage.. to populate and select a related image value.
        'If the table object is already opened, we can get some data from its field control.
        ' EXAMPLE
        '    img.SelectList_RelatedFieldName = "Account_Name"
        '        img.SelectList_ReadSourceFromTable = True
        '        img.SelectList_ReadTableName = gBase._tbl_Inventory_Item
        'NOTE: Call the OpenAsChildOf method before making the call here to read a field value from an already opened form.
        Dim res As String = ""

        Try
            ' An empty table name returns "" without looking up any object.
            If tableName.Length > 0 Then
                Dim tblObj As objTbl
                Dim wasInitialized As Boolean = False
                tblObj = gBase.ReferenceToTableObject(wasInitialized, tableName)
                If tblObj IsNot Nothing Then
                    If tblObj._cFlds IsNot Nothing Then
                        ' The value comes from the field controls of the table object's current
                        ' form, not from the database. A table object without field controls gives
                        ' "".
                        res = tblObj._cFlds.GetFieldValue(fieldName)
                    End If
                End If
            End If
        Catch
        End Try
        ' Any error is swallowed without logging, so callers receive "" or whatever was read
        ' before the error.
        Return res
    End Function

    Friend Shared Function ShowDataRowOnFldCtrl(ByRef fldCtrl As ctrlFlds, _
            ByRef dRow As DataRow, _
            ByVal fldNames As String, _
            ByVal fldTypes As String, _
            ByVal fldFmts As String, _
            ByVal fldCtrls As String, _
            ByVal tableName As String, _
            ByVal connString As String, _
            Optional ByVal imageDirectory As String = "") As Boolean
        ' The result becomes False only when an exception stops the fill part-way. In that case,
        ' later fields in the list stay as they were.
        Dim resBol As Boolean = True
        Dim imgMarkers As New ArrayList
        Dim isFirstPageRead As Boolean = False

        ' The four lists are index-aligned: entry i of each one describes the same field. A type
        ' or format list shorter than the name list throws at the first missing index, which ends
        ' the fill and returns False.
        Dim fldNameList() As String = fldNames.Split("|")
        Dim fldTypeList() As String = fldTypes.Split("|")
        Dim fldFmtList() As String = fldFmts.Split("|")
        Dim fldCtrlList() As String = fldCtrls.Split("|")

        Dim i As Integer = 0
        Dim ii As Integer = 0
        Try
            'Turn off any screen updating while the fields are populated.
            fldCtrl.SuspendLayout()
            'Loop through the specified field names and populate them.
            For i = 0 To fldNameList.GetUpperBound(0)
                'Get the field name.
                Dim fldName As String = fldNameList(i)

                'Get the field value from the source (datarow).
                Dim fldValue As String = ""
                If dRow IsNot Nothing Then
                    ' With no row, every value is "", which clears or resets the controls. A name
                    ' that is not a column in the row throws. Trailing spaces are trimmed, so
                    ' padded text such as "Ann   " shows as "Ann".
                    fldValue = dRow(fldName).ToString.TrimEnd()
                End If

                'Find the form control related to this field.
                Dim cCtrl() As Control = fldCtrl.Controls.Find(fldName, True)
                If cCtrl IsNot Nothing Then
                    If cCtrl.Length > 0 Then
                        Dim fldType As String = fldTypeList(i)
                        ' Image-type fields are routed by format and control type, not by the
                        ' control's value type.
                        If fldType = mData.FLDTYPE_IMAGE Then
                            'Will be either an Image file or an Attachment file.

                            'We need to force textboxes to reload the embedded attachments.
                            '...we are now using the attachment binary data array.
                            If fldFmtList(i) = "attach" Or TypeOf (cCtrl(0)) Is TextBox Then

                                '(We are setting up the control tag to point to the attach binary data array.)
                                cCtrl(0).Tag = Nothing
                                ' The Tag is cleared first, so a null or DBNull cell leaves no
                                ' attachment from the previous record. Only a real value is stored
                                ' in the Tag and followed by an AttachmentImageUpdate.
                                If dRow IsNot Nothing Then
                                    'Marker was provided, look for the attachment.
                                    If dRow(fldName) Is DBNull.Value Then
                                        'Not an attachment, do nothing.
                                    ElseIf dRow(fldName) Is Nothing Then
                                        'Not an attachment, do nothing.
                                    Else
                                        cCtrl(0).Tag = dRow(fldName)
                                        'Now update/refresh the image in case this control is being displayed.
                                        fldCtrl.AttachmentImageUpdate()
                                    End If
                                End If

                            ElseIf TypeOf (cCtrl(0)) Is ctrlImage Then
                                Dim imgLocal As ctrlImage
                                imgLocal = DirectCast(cCtrl(0), ctrlImage)
                                Dim html As Object = Nothing

                                'See if any Marker data was provided.
                                If dRow IsNot Nothing Then
                                    html = dRow(fldName)
                                End If

                                If imgLocal IsNot Nothing Then
                                    ' The raw cell object is passed through unchanged, including
                                    ' DBNull.
                                    imgLocal.ImageBinary = html
                                End If
                            End If

                            ' Fields with the "image-m" format are collected for the second pass.
                            ' Their marker controls may appear later in the list and only get
                            ' their Text during this first loop.
                            If fldFmtList(i) = "image-m" Then
                                imgMarkers.Add(fldName)
                            End If

                        ElseIf TypeOf (cCtrl(0)) Is TextBox Then
                            ' The colour is reset to black before each value is written. It then
                            ' takes the ARGB number kept in Tag, when there is one, so one
                            ' record's colouring never carries over to the next.
                            cCtrl(0).ForeColor = Color.Black
                            If cCtrl(0).Tag IsNot Nothing Then
                                If IsNumeric(cCtrl(0).Tag) Then
                                    cCtrl(0).ForeColor = Drawing.Color.FromArgb(cCtrl(0).Tag)
                                End If
                            End If
                            Select Case fldFmtList(i)
                                Case "url", "email"
                                    cCtrl(0).ForeColor = Color.MediumBlue
                                Case "pwd", "*"
                                    'Reading a mildly encrypted password.
                                    fldValue = gPrefs.UnencryptText(fldValue)
                                Case "", "sys", "dup", "nogrid"
                                    'Do nothing.
                                Case Else
                                    fldValue = gText.FormatDisplayText(fldValue, fldFmtList(i))
                            End Select
                            ' The text is written before the numeric colour rules run, so those
                            ' rules test the formatted value.
                            cCtrl(0).Text = fldValue

                            'If this is a numeric, convert and show negative balances in red - carefull..
                            Select Case fldTypeList(i)
                                ' Sign colouring applies only to int, bigint and numeric types
                                ' whose final text is still numeric. For example, "-12.50" turns
                                ' red, and "0" turns green unless the format is "nt", which keeps
                                ' black.
                                Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT, mData.FLDTYPE_NUMERIC
                                    If IsNumeric(fldValue) Then
                                        If CDbl(fldValue) < 0 Then
                                            cCtrl(0).ForeColor = Color.Red
                                        Else
                                            If fldFmtList(i) = "nt" Then
                                                'This is either a year-self value or same sign field/ctrl value has a negative.
                                                'Leave the font color as-is/black.
                                                cCtrl(0).ForeColor = Color.Black
                                            Else
                                                cCtrl(0).ForeColor = Color.Green
                                            End If
                                        End If
                                    End If
                            End Select

                        ElseIf TypeOf (cCtrl(0)) Is ctrlRichText Then
                            Dim rt As ctrlRichText = DirectCast(cCtrl(0), ctrlRichText)
                            ' An empty value leaves the previous rich text in place. A non-empty
                            ' value that does not start with the RTF header clears the control.
                            If fldValue.Length > 0 Then
                                If fldValue.StartsWith("{\rtf") Then
                                    rt.RichTextData = fldValue
                                Else
                                    rt.RichTextData = ""
                                End If
                            End If

                        ElseIf TypeOf (cCtrl(0)) Is CheckBox Then
                            Dim cb As CheckBox = DirectCast(cCtrl(0), CheckBox)
                            ' Varchar fields are checked only for exactly "Yes". Other types are
                            ' checked only for "1", so "True" or "-1" leaves the box unchecked.
                            If fldTypeList(i) = mData.FLDTYPE_VARCHAR Then
                                cb.Checked = fldValue = "Yes"
                            Else
                                cb.Checked = fldValue = "1"
                            End If

                        ElseIf TypeOf (cCtrl(0)) Is ComboBox Then
                            'This is also a derived control from a ComboBox.
                            'Any field value that contains no or 0/false IS NOT selected for this control.
                            If fldFmtList(i).Length > 0 Then
                                ' The displayed value goes through FormatDisplayText only when a
                                ' format is given.
                                fldValue = gText.FormatDisplayText(fldValue, fldFmtList(i))
                            End If
                            Dim fldCombo As ComboBox = DirectCast(cCtrl(0), ComboBox)
                            If fldCombo IsNot Nothing Then
                                ' A value that is not already in the list is appended, so the
                                ' combo can show it even when it is not one of the predefined
                                ' choices.
                                If Not fldCombo.Items.Contains(fldValue) Then
                                    fldCombo.Items.Add(fldValue)
                                End If
                                fldCombo.Text = fldValue
                            End If

                        ElseIf TypeOf (cCtrl(0)) Is CheckedListBox Then
                            'This also covers derived controls ctrlComboBox, ctrlRadioButton, ctrlCategory,  and ctrlPriority.
                            'Any field value that contains >0 and <>false is selected for this control.
                            Dim fldCheckBox As CheckedListBox = DirectCast(cCtrl(0), CheckedListBox)
                            ' The control is re-enabled on every fill, whatever state it was in
                            ' before.
                            If fldCheckBox IsNot Nothing Then
                                fldCheckBox.Enabled = True
                                Dim sorted As Boolean = fldCheckBox.Sorted
                                If fldValue.Length > 0 Then
                                    Dim lblValues() As String = Nothing
                                    ' A "|" separator takes precedence over ";". For example,
                                    ' "Red; Blue" splits into "Red" and "Blue" after trimming,
                                    ' while "A|B;C" gives "A" and "B;C".
                                    If fldValue.Contains("|") Then
                                        lblValues = fldValue.Split("|")
                                    ElseIf fldValue.Contains(";") Then
                                        lblValues = fldValue.Split(";")
                                    Else
                                        ReDim lblValues(0)
                                        lblValues(0) = fldValue
                                    End If

                                    'Loop through the values.
                                    Dim bkFirstSetIndex As Integer
                                    For ii = 0 To lblValues.GetUpperBound(0)
                                        ' Values are trimmed in place so that the exact,
                                        ' case-sensitive match below compares the same strings
                                        ' that were added as items.
                                        lblValues(ii) = lblValues(ii).Trim
                                        If lblValues(ii).Length > 0 Then
                                            ' Values not yet in the list are appended, so stored
                                            ' choices that are no longer predefined still appear
                                            ' and get checked.
                                            If Not fldCheckBox.Items.Contains(lblValues(ii)) Then
                                                fldCheckBox.Items.Add(lblValues(ii))
                                            End If
                                        End If
                                    Next

                                    'Now loop through the checklistbox and check those options in the lblValues() collection.
                                    bkFirstSetIndex = -1
                                    For ii = 0 To fldCheckBox.Items.Count - 1
                                        'Does this item exist in the array?
                                        Dim isChecked As Boolean = lblValues.Contains(fldCheckBox.Items(ii).ToString)
                                        ' Every item is set explicitly, which also unchecks items
                                        ' left from the previous record.
                                        fldCheckBox.SetItemChecked(ii, isChecked)
                                        If isChecked AndAlso bkFirstSetIndex = -1 Then bkFirstSetIndex = ii
                                    Next
                                    fldCheckBox.Sorted = sorted
                                    ' The list scrolls to the first checked item, or to the top
                                    ' when none is checked.
                                    fldCheckBox.TopIndex = Math.Max(0, bkFirstSetIndex)

                                    lblValues = Nothing

                                Else
                                    'Uncheck all options in this checklist box.
                                    For ii = 0 To fldCheckBox.Items.Count - 1
                                        ' An empty value unchecks every item but keeps the items
                                        ' themselves.
                                        fldCheckBox.SetItemChecked(ii, False)
                                    Next
                                End If

                            End If

                        ElseIf TypeOf (cCtrl(0)) Is ctrlTable Then
                            Dim lstNames As String = ""
                            Dim lstTypes As String = ""
                            Dim lstFmts As String = ""
                            ' TableListInit fills the three list strings by reference for this
                            ' field. The row's value for the field is not used here.
                            fldCtrl.TableListInit(lstNames, lstTypes, lstFmts, fldName)
                            Dim ctrlTbl As ctrlTable = DirectCast(cCtrl(0), ctrlTable)
                            ctrlTbl.InitializeControl(lstNames, lstTypes, lstFmts)

                        ElseIf TypeOf (cCtrl(0)) Is ctrlAttach Then
                            Dim ctrlAtt As ctrlAttach = DirectCast(cCtrl(0), ctrlAttach)
                            Dim parentId As String = ""
                            If dRow IsNot Nothing Then
                                ' The row's key field links the attachment list to its parent
                                ' record. With no row the id is "", which initialises an empty
                                ' list.
                                parentId = dRow(mData.FLD_KEYID).ToString
                            End If
                            ctrlAtt.InitializeControl(parentId, tableName, connString)

                        ElseIf TypeOf (cCtrl(0)) Is ctrlSimpleGrid Then
                            Dim grdSimple As ctrlSimpleGrid = DirectCast(cCtrl(0), ctrlSimpleGrid)
                            ' The raw value is handed to the grid through AccessibleDescription,
                            ' and the grid then loads from it.
                            grdSimple.AccessibleDescription = fldValue
                            grdSimple.LoadDataFromFieldControl()

                        ElseIf TypeOf (cCtrl(0)) Is ListBox Then
                            Dim fldListBox As ListBox = DirectCast(cCtrl(0), ListBox)
                            fldListBox.Enabled = True
                            If fldListBox IsNot Nothing Then
                                Dim lblValues() As String = Nothing
                                ' The split works the same way as for checked lists. The list is
                                ' cleared and holds only the non-empty trimmed values.
                                If fldValue.Contains("|") Then
                                    lblValues = fldValue.Split("|")
                                ElseIf fldValue.Contains(";") Then
                                    lblValues = fldValue.Split(";")
                                Else
                                    ReDim lblValues(0)
                                    lblValues(0) = fldValue
                                End If

                                With fldListBox
                                    .Items.Clear()
                                    Dim firstValue As String = ""
                                    For Each lblValue As String In lblValues
                                        lblValue = lblValue.Trim
                                        If lblValue.Length > 0 Then
                                            .Items.Add(lblValue)
                                            If firstValue.Length = 0 Then
                                                firstValue = lblValue
                                            End If
                                        End If
                                    Next
                                    ' The first value is selected and scrolled into view. An empty
                                    ' value leaves the list empty, scrolled to the top.
                                    If firstValue.Length > 0 Then
                                        .SelectedItem = firstValue
                                        .TopIndex = .SelectedIndex
                                    Else
                                        .TopIndex = 0
                                    End If
                                End With

                                lblValues = Nothing
                            End If

                        ElseIf TypeOf (cCtrl(0)) Is WebBrowser Then
                            Dim fldBrowser As WebBrowser = DirectCast(cCtrl(0), WebBrowser)
                            ' The stored value is used directly as the page HTML.
                            fldBrowser.DocumentText = fldValue

                        End If

                    End If
                End If
                cCtrl = Nothing
            Next

            'Do we have any iamge markers to load?
            If imgMarkers.Count > 0 Then
                For i = 0 To imgMarkers.Count - 1
                    Dim mkrValue As String = ""

                    ' The marker text is read from a companion control named after the field plus
                    ' "_M". If none exists, "" is passed.
                    Dim mkrCtrl() As Control = fldCtrl.Controls.Find(imgMarkers(i).ToString & "_M", True)
                    If mkrCtrl IsNot Nothing Then
                        If mkrCtrl.Length > 0 Then
                            'We found the control related to this marker field, get it's data (existing marker).
                            mkrValue = mkrCtrl(0).Text
                        End If
                    End If
                    mkrCtrl = Nothing
                    'Now find the control related to the image field.
                    Dim imgCtrl() As Control = fldCtrl.Controls.Find(imgMarkers(i).ToString, True)
                    If imgCtrl IsNot Nothing Then
                        If imgCtrl.Length > 0 Then
                            'We found the image control, pass it the marker data.
                            Dim img As ctrlImage = DirectCast(imgCtrl(0), ctrlImage)
                            ' DirectCast throws if the field's control is not a ctrlImage, and the
                            ' Catch below then marks the whole call as failed.
                            img.MarkerInfo = mkrValue
                        End If
                    End If
                    imgCtrl = Nothing
                Next
            End If

        Catch ex As Exception
            ' Controls filled before the error keep their new values. Fields after it stay as they
            ' were, and layout is still resumed by the Finally block.
            resBol = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            'Turn screen updating back on.
            fldCtrl.ResumeLayout()
            ' The Finally block always resumes layout, so even a failed fill never leaves the
            ' panel suspended.
            fldNameList = Nothing
            fldTypeList = Nothing
            fldFmtList = Nothing
            fldCtrlList = Nothing
        End Try
        ' True means every listed field was processed without an exception. Fields with no
        ' matching control are skipped silently and do not affect the result.
        Return resBol
    End Function

End Class
