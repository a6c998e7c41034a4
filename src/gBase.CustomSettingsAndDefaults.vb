' Shared helpers on gBase that read and write customizations and field defaults. Most of them get
' a table object through ReferenceToTableObject, hand the work to it, and close it with
' CloseAppObject when wasInitialized comes back False. Field metadata travels as pipe-delimited
' strings (names, types, calcs, labels, visibility) whose entries line up by position, so each
' helper splits them and matches by index. DefaultValuesInit builds a defaults array once, and the
' other default helpers read it, update it or apply it to a new DataRow. Custom labels, visibility
' and field order are stored as system settings keyed by a tag, the table name and an optional
' custom tag, and they are reconciled on read when the stored field order differs from the current
' one.
Imports System.Data.SQLite
Imports DataReports
Imports DataReports.DRReports
Imports System.Drawing.Drawing2D
Partial Friend NotInheritable Class gBase

#Region "CustomizeSettings"
  ''' <summary>
  ''' Finds the active lookup row matching the setting name, plus the table and field names when
  ''' they are non-empty, or creates one. It then writes the value to the column chosen by the
  ''' setting kind and saves the row. Returns True only when the kind is recognized and SaveDataRow
  ''' does not return a negative value.
  ''' </summary>
  Friend Shared Function SysSaveCustomSetting(ByVal settingName As String, ByVal tableName As String, ByVal fieldName As String, ByVal fieldValue As String, ByVal thisList As ArrayList) As Boolean
    Dim success As Boolean = False
    Dim wasInitialized As Boolean = False
    Dim tblSysLkups As objAppSettings = DirectCast(ReferenceToTableObject(wasInitialized, gBase._tblSysLkups), objAppSettings)
    Dim newRecord As Boolean = False
    Dim dRow As DataRow = Nothing
    Dim strFilter As String = ""
    Try
      ' Single quotes are doubled so that a name such as O'Neil becomes 'O''Neil' and stays a
      ' valid filter literal.
      strFilter = "Setting_Name = '" & Replace(settingName, "'", "''") & "'"
      ' An empty table or field name adds no condition, so the lookup then matches a row for that
      ' setting regardless of its table or field.
      If tableName.Length > 0 Then strFilter &= " AND Table_Name = '" & Replace(tableName, "'", "''") & "'"
      If fieldName.Length > 0 Then strFilter &= " AND Field_Name = '" & Replace(fieldName, "'", "''") & "'"
      strFilter &= " AND " & mData.FILTER_ACTIVE
      dRow = tblSysLkups.ReadDataRowByFilter(strFilter, False, False)
      If dRow Is Nothing Then
        ' When no row matches, a new record is created and List_Values is set to an empty string
        ' so the column is not left unset for settings that are not lists.
        dRow = tblSysLkups.CreateNewRecord(True, False)
        dRow("List_Values") = ""
        newRecord = True
      Else
        ' An existing row is put into edit mode before its columns are overwritten below.
        dRow.BeginEdit()
      End If
      If Not dRow Is Nothing Then
        dRow("Setting_Name") = settingName
        dRow("Table_Name") = tableName
        dRow("Field_Name") = fieldName
        Select Case settingName
          Case LKUP_FILLIST
            ' A Nothing list leaves List_Values as it was, yet the setting still counts as
            ' successful.
            If Not thisList Is Nothing Then
              Dim listValues As String = ""
              If thisList.Count > 0 Then
                ' Entries equal to DELETE or empty are skipped. Each kept item is prefixed with ";
                ' ", so {"A","DELETE","","B"} builds "; A; B", and Trim and TrimEnd only strip
                ' surrounding whitespace and trailing semicolons.
                For Each dItem As String In thisList
                  If dItem = "DELETE" OrElse dItem = "" Then Continue For
                  listValues &= "; " & dItem
                Next
                listValues = listValues.Trim
                listValues = listValues.TrimEnd(";"c)
              End If
              dRow("List_Values") = listValues
            End If
            success = True
          Case LKUP_QUERY
            dRow("Custom_Query") = fieldValue
            success = True
          Case LKUP_TEXTVALUE, LKUP_HELPTEXT
            dRow("Text_Value") = fieldValue
            success = True
          Case Else
            ' Any other setting name is stored in Text_Value only when it is listed in
            ' gApp.CustomSettingNames. Otherwise success stays False and the row is not saved.
            If gApp.CustomSettingNames.Contains(settingName) Then 'other lookup variables
              dRow("Text_Value") = fieldValue
              success = True
            End If
        End Select
        'save and update the new record
        If success Then
          ' newRecord is passed so the save can tell a created row from one edited in place.
          Dim intReturn As Integer = tblSysLkups.SaveDataRow(dRow, newRecord, False, True) 'returns -1 if failed
          If intReturn < 0 Then success = False
        End If
      End If
    Catch ex As Exception
      ' Any exception is logged and reported as a failed save.
      gLogs.WriteToLog(ex, False, "")
      success = False
    Finally
      dRow = Nothing
    End Try
    Return success
  End Function
  ''' <summary>
  ''' Returns the key ID that the table object finds for the filter, or an empty string when the
  ''' table name is empty or no table object is returned.
  ''' </summary>
  Friend Shared Function KeyIDByFilter(tableName As String, alternateFilter As String) As String
    Dim keyID As String = ""
    Dim wasInitialized As Boolean = False
    If tableName.Length > 0 Then
      Dim myTbl As objTbl = ReferenceToTableObject(wasInitialized, tableName)
      If Not myTbl Is Nothing Then
        keyID = myTbl.KeyIDByFilter(alternateFilter)
        ' wasInitialized is passed ByRef to ReferenceToTableObject, and the table object is closed here
        ' only when it comes back False.
        If Not wasInitialized Then CloseAppObject(tableName)
      End If
    End If
    Return keyID
  End Function
  ''' <summary>
  ''' Passes the filter and the parallel field and value lists to the table object's copy. Returns
  ''' the key ID it reports, or an empty string when the table cannot be resolved.
  ''' </summary>
  Friend Shared Function CopyRecordByFilter(tableName As String, filterText As String, fieldList As ArrayList, valueList As ArrayList) As String
    Dim keyID As String = ""
    Dim wasInitialized As Boolean = False
    If tableName.Length > 0 Then
      Dim myTbl As objTbl = ReferenceToTableObject(wasInitialized, tableName)
      If Not myTbl Is Nothing Then
        keyID = myTbl.CopyRecordByFilter(filterText, fieldList, valueList)
        If Not wasInitialized Then CloseAppObject(tableName)
      End If
    End If
    Return keyID
  End Function

  ''' <summary>
  ''' The result stays at the Boolean default False when tableName is empty or no table object is
  ''' obtained. Otherwise it is whatever the table object's DeleteRecord returns.
  ''' </summary>
  Friend Shared Function DeleteRecordByNameOrKey(tableName As String, recordKeyID As String, promptUser As Boolean, Optional purgeRecord As Boolean = False, Optional unDeleteRecord As Boolean = False, Optional navigatorValue As String = "", Optional doRefresh As Boolean = True) As Boolean
    Dim wasInitialized As Boolean = False
    If tableName.Length > 0 Then
      Dim myTbl As objTbl = ReferenceToTableObject(wasInitialized, tableName)
      If Not myTbl Is Nothing Then
        DeleteRecordByNameOrKey = myTbl.DeleteRecord(recordKeyID, promptUser, purgeRecord, unDeleteRecord, navigatorValue, doRefresh)
        If Not wasInitialized Then CloseAppObject(tableName)
      End If
    End If
  End Function
  ''' <summary>
  ''' The target table's object applies sourceRow, passed by reference, using the source table name.
  ''' The result is False when the target name is empty or no object is obtained.
  ''' </summary>
  Friend Shared Function UpdateRelatedDataRow(ByRef sourceRow As DataRow, sourceTableName As String, targetTableName As String, promptUser As Boolean, Optional doRefresh As Boolean = True) As Boolean
    Dim wasInitialized As Boolean = False
    If targetTableName.Length > 0 Then
      Dim myTbl As objTbl = ReferenceToTableObject(wasInitialized, targetTableName)
      If Not myTbl Is Nothing Then
        UpdateRelatedDataRow = myTbl.UpdateRelatedDataRow(sourceRow, sourceTableName, promptUser, doRefresh)
        If Not wasInitialized Then CloseAppObject(targetTableName)
      End If
    End If
  End Function
  ''' <summary>
  ''' Builds the defaults array only when it is Nothing, with one entry per field name; an existing
  ''' array is left unchanged. Names, types and calcs must have matching entry counts, because index
  ''' i is read from all three.
  ''' </summary>
  Friend Shared Sub DefaultValuesInit(ByRef defaultValues As String(), fieldNames As String, fieldTypes As String, fieldCalcs As String, tableName As String)
    Dim fldName() As String = fieldNames.Split("|"c)
    Dim fldType() As String = fieldTypes.Split("|"c)
    Dim fldCalc() As String = fieldCalcs.Split("|"c)
    Dim defaultValue As String = ""
    Dim i As Integer = 0

    Try
      If defaultValues Is Nothing Then
        ReDim defaultValues(fldName.GetUpperBound(0))

        For i = 0 To fldName.GetUpperBound(0)
          defaultValue = "" 'reset
          Dim thisCalc As String = fldCalc(i).Trim
          If thisCalc.Length > 0 Then
            ' Only calcs starting with these tokens produce a default. A field with any other
            ' formula, such as arithmetic, keeps an empty default and does not fall back to the
            ' user preference.
            If thisCalc.ToUpper.StartsWith("@DEFAULT") Or thisCalc.ToUpper.StartsWith("@TODAY") Or thisCalc.ToUpper.StartsWith("@CREAT") Or thisCalc.ToUpper.StartsWith("@COPYRIGHT") Or thisCalc.ToUpper.StartsWith("@SYSTEMSETTING") Then
              defaultValue = gCalcs.EvaluateFieldFormula(thisCalc, "", "", fldType(i))
            End If
          Else
            ' A field with no calc takes the value last chosen by the user, stored under the field
            ' name plus "-DEF" for this table.
            defaultValue = gPrefs.UserPrefRead(tableName, fldName(i) & "-DEF", False) 'look for the last default selected by the user
          End If
          ' Normalizing Nothing to an empty string lets later readers test Length without a null
          ' check.
          If defaultValue Is Nothing Then defaultValue = ""
          defaultValues(i) = defaultValue
        Next
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      fldName = Nothing
      fldType = Nothing
      fldCalc = Nothing
    End Try
  End Sub
  ''' <summary>
  ''' Initializes the defaults on first use, then writes them into the row. The key field always
  ''' gets a fresh unique ID, and the other fields get their non-empty default converted to the
  ''' field's type.
  ''' </summary>
  Friend Shared Sub DefaultValuesApplyToRow(ByRef dRow As DataRow, ByRef defaultValues As String(), fieldNames As String, fieldTypes As String, fieldCalcs As String, tableName As String)
    Dim fldName() As String = fieldNames.Split("|"c)
    Dim fldType() As String = fieldTypes.Split("|"c)
    Dim i As Integer = 0
    Try
      If defaultValues Is Nothing Then DefaultValuesInit(defaultValues, fieldNames, fieldTypes, fieldCalcs, tableName)
      If Not defaultValues Is Nothing Then
        For i = 0 To fldName.GetUpperBound(0)
          If fldName(i) = _keyFld Then
            dRow(fldName(i)) = mData.CreateUniqueID()
          Else
            Dim thisDefault As String = defaultValues(i)
            If Not thisDefault Is Nothing Then
              If thisDefault.Length > 0 Then
                ' Numeric and date defaults are written only when they parse, so "12abc" in an INT
                ' field leaves the column unchanged. Image fields are never defaulted, and any
                ' other type takes the text as is.
                Select Case fldType(i)
                  Case mData.FLDTYPE_BIGINT
                    If IsNumeric(thisDefault) Then dRow(fldName(i)) = CLng(thisDefault)
                  Case mData.FLDTYPE_INT
                    If IsNumeric(thisDefault) Then dRow(fldName(i)) = CInt(thisDefault)
                  Case mData.FLDTYPE_NUMERIC
                    If IsNumeric(thisDefault) Then dRow(fldName(i)) = CDbl(thisDefault)
                  Case mData.FLDTYPE_DATE
                    If IsDate(thisDefault) Then dRow(fldName(i)) = CDate(thisDefault)
                  Case mData.FLDTYPE_IMAGE
                    'do nothing for these
                  Case Else
                    dRow(fldName(i)) = thisDefault
                End Select 'type
              End If 'length
            End If 'not nothing
          End If 'else
        Next
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    Finally
      fldName = Nothing
      fldType = Nothing
    End Try
  End Sub
  ''' <summary>
  ''' Searches by position and returns the entry at the first matching name. Returns an empty string
  ''' when the defaults are Nothing or the name is absent.
  ''' </summary>
  Friend Shared Function DefaultValueByFieldName(ByRef defaultValues As String(), fldNames As String, fieldName As String) As String
    DefaultValueByFieldName = ""
    Dim fldName() As String = fldNames.Split("|"c)
    Dim i As Integer = 0
    Try
      If Not defaultValues Is Nothing Then
        For i = 0 To fldName.GetUpperBound(0)
          If fldName(i) = fieldName Then
            DefaultValueByFieldName = defaultValues(i)
            Exit For
          End If
        Next
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
      DefaultValueByFieldName = ""
    Finally
      fldName = Nothing
    End Try
  End Function
  ''' <summary>
  ''' Replaces the default at the first position whose name matches, and leaves the array unchanged
  ''' when none does. A Nothing array raises an exception here, which is caught and logged.
  ''' </summary>
  Friend Shared Sub DefaultValuesUpdateByField(ByRef defaultValues As String(), fieldName As String, newDefaultValue As String, fldNames As String)
    Dim fldName() As String = fldNames.Split("|"c)
    Dim i As Integer = 0
    Try
      For i = 0 To fldName.GetUpperBound(0)
        If fldName(i) = fieldName Then
          defaultValues(i) = newDefaultValue
          Exit For
        End If
      Next
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    Finally
      fldName = Nothing
    End Try

  End Sub
  Friend Shared Sub StartMultiAddDialog(tableName As String, autoUpdateCalcs As Boolean)
    Dim wasInitialized As Boolean = False
    Dim tbl As objTbl = Nothing
    Try
      tbl = ReferenceToTableObject(wasInitialized, tableName)
      If Not tbl Is Nothing Then
        ' Starts the table object's multi-record add, passing on whether calculations update
        ' automatically.
        tbl.AddMultiRecords(autoUpdateCalcs)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub
  ''' <summary>
  ''' Seeds the outputs with the design labels and visibility, so they remain in effect whenever
  ''' ReadCustomOptions finds no usable saved setting.
  ''' </summary>
  Friend Shared Sub ReadCustomOptionsAndUpdate(ByRef customLabels As String, ByRef customVisible As String, fldLabels As String, fldVisible As String, fldNames As String, tableName As String, sectionTag As String)
    Try
      customLabels = fldLabels
      customVisible = fldVisible
      ReadCustomOptions(customLabels, customVisible, fldNames, tableName, sectionTag)
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub
  ''' <summary>
  ''' Each saved setting is accepted only when it has as many pipe-separated entries as the current
  ''' field list, which rejects settings saved for a different set of fields.
  ''' </summary>
  Friend Shared Sub ReadCustomOptions(ByRef customLabels As String, ByRef customVisible As String, fldNames As String, tableName As String, Optional customTag As String = "")
    Dim fldName() As String = fldNames.Split("|"c)
    Dim fldOrder As String = ""
    Dim arLabels() As String = Nothing
    Dim arSysSetting As String = ""
    Dim i As Integer = 0
    Dim j As Integer = 0
    Try
      'read custom labels and update the fields on the form if the order has not changed
      arSysSetting = ReadSystemSetting(_tagLabels & tableName & customTag, False, False)
      If arSysSetting.Length > 0 Then
        arLabels = arSysSetting.Split("|"c)
        If fldName.Length = arLabels.Length Then customLabels = arSysSetting
      End If
      'read visible options
      arSysSetting = ReadSystemSetting(_tagVisible & tableName & customTag, False, False)
      If arSysSetting.Length > 0 Then
        arLabels = arSysSetting.Split("|"c)
        If fldName.Length = arLabels.Length Then customVisible = arSysSetting
      End If

      'read field order setting
      arSysSetting = ReadSystemSetting(_tagFldOrder & tableName & customTag, False, False)
      If arSysSetting.Length > 0 Then
        arLabels = arSysSetting.Split("|"c)
        If fldName.Length = arLabels.Length Then fldOrder = arSysSetting
      End If
      'put the saved labels and visible options into the current field order
      If customLabels.Length > 0 And customVisible.Length > 0 And fldOrder.Length > 0 Then
        If fldOrder <> fldNames Then
          Dim arSaveOrder() As String = fldOrder.Split("|"c)
          Dim arLabelList() As String = customLabels.Split("|"c)
          Dim arVisibleList() As String = customVisible.Split("|"c)
          customLabels = ""
          customVisible = ""
          For i = 0 To fldName.GetUpperBound(0)
            For j = 0 To arSaveOrder.GetUpperBound(0)
              If fldName(i) = arSaveOrder(j) Then
                customLabels &= arLabelList(j) & "|"
                customVisible &= arVisibleList(j) & "|"
                Exit For
              End If
            Next
          Next
          'remove trailing divider
          customLabels = customLabels.Substring(0, customLabels.Length - 1)
          customVisible = customVisible.Substring(0, customVisible.Length - 1)
          arSaveOrder = Nothing
          arLabelList = Nothing
          arVisibleList = Nothing
        End If
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      fldName = Nothing
      arLabels = Nothing
    End Try
  End Sub
  ''' <summary>
  ''' Saves labels, visibility and the current field order under the keys that ReadCustomOptions
  ''' reads. It stops at the first failed save and returns False, so any later setting keeps its
  ''' earlier value.
  ''' </summary>
  Friend Shared Function SaveCustomOptions(ByRef customLabels As String, ByRef customVisible As String, fldNames As String, tableName As String, Optional customTag As String = "") As Boolean
    SaveCustomOptions = False
    Try
      If SaveSystemSetting(_tagLabels & tableName & customTag, customLabels, False, "", False) Then
        If SaveSystemSetting(_tagVisible & tableName & customTag, customVisible, False, "", False) Then
          If SaveSystemSetting(_tagFldOrder & tableName & customTag, fldNames, False, "", False) Then
            SaveCustomOptions = True
          End If
        End If
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Function
  ''' <summary>
  ''' After the user confirms, deletes every stored label, order and visibility setting for all
  ''' tables. Returns False when the user declines or the query reports -1.
  ''' </summary>
  Friend Shared Function ClearCustomOptions() As Boolean
    ClearCustomOptions = False
    Try
      Dim msg As String = "Clearing all custom options will return the user interface to its original design.  If you have been asked by Tech Support to do so, click 'Yes' to delete all settings.  Clearing (deleting) all settings will require that you rebuild the customizations from the beginning.  Do you want to clear all custom field options?"
      Dim src As String = "Reset Field Labels and Visible Options to Original Design?"
      Dim intResult As DialogResult = MessageBox.Show(msg, src, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
      If intResult = DialogResult.Yes Then
        ' LIKE with a trailing % matches every key beginning with each tag, whatever table name
        ' and custom tag follow it.
        Dim sql As String = "DELETE FROM System_Settings WHERE System_Settings_ID LIKE '" & _tagLabels & "%' OR System_Settings_ID LIKE '" & _tagFldOrder & "%' OR System_Settings_ID LIKE '" & _tagVisible & "%'"
        Dim intRet As Integer = gData.ExecuteUpdateQuery(mData.CurrentConnectionString, sql, False, False) 'returns rows affected or -1 on error
        ClearCustomOptions = intRet > -1
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Function
#End Region 'CustomizeSettings
End Class
