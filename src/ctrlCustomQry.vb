''' <summary>
''' The custom action of the query builder: one of mData's CustomData_* methods, applied to the
''' table the query returns (mData.ConvertTablePerCustomInfo). The action is written as
''' mData.CustomDataParseInfo reads it, "Method(FIELDS:fld1;fld2)#value1#value2#value3", and is ""
''' when no custom action is chosen.
''' </summary>
Friend Class ctrlCustomQry
    Private _noAction As String = "No Custom Action"
    Private _fullQuery As String = ""
    Private _numFlds As New List(Of String)
    Private _dateFlds As New List(Of String)
    ''' <summary>
    ''' _CustomActionUpdated is raised only while this is True, so loading raises nothing.
    ''' </summary>
    Private _isLoaded As Boolean = False
    Friend Event _CustomActionUpdated(customAction As String, actionName As String)

    ''' <summary>
    ''' Fills the action list and shows the saved customAction; the field list comes from fullQry.
    ''' connString is not needed: the fields are read from the query text.
    ''' </summary>
    Friend Sub InitializeControl(connString As String, fullQry As String, customAction As String)
        Dim customParams As List(Of String) = Nothing
        Dim cbos() As ComboBox = {cboValue1, cboValue2, cboValue3}

        Try
            _isLoaded = False
            cboAction.Items.Clear()
            cboAction.Items.AddRange(New String() {_noAction, CustomData_MergeRows, CustomData_Relationalize, CustomData_Unrelationalize,
                                                   CustomData_MultiValues, CustomData_Deduplicate, CustomData_StackedFields})
            cboAction.SelectedIndex = 0
            _fullQuery = fullQry
            ' The parse gives the method, the field list and then the values in their order.
            If CustomDataParseInfo(customParams, customAction) Then
                cboAction.SelectedItem = customParams(0)
                LoadFields(customParams(1))
                For idx As Integer = 2 To Math.Min(customParams.Count - 1, 4)
                    cbos(idx - 2).Text = customParams(idx)
                Next
            Else
                LoadFields("")
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            _isLoaded = True
        End Try
    End Sub

    ''' <summary>
    ''' The method name, the text before "(FIELDS"; "" when no custom action is chosen.
    ''' </summary>
    Friend ReadOnly Property ActionName As String
        Get
            If cboAction.SelectedIndex <= 0 Then Return ""
            Return cboAction.Text
        End Get
    End Property

    Friend ReadOnly Property CustomAction As String
        Get
            If ActionName.Length = 0 Then Return ""
            Dim lbls() As Label = {lblValue1, lblValue2, lblValue3}
            Dim cbos() As ComboBox = {cboValue1, cboValue2, cboValue3}
            Dim result As String = ActionName & "(FIELDS:" & String.Join(";", lstFields.CheckedItems.Cast(Of String)) & ")"
            ' Only the values the method reads are written; each starts with "#".
            For idx As Integer = 0 To 2
                If lbls(idx).Text.Length > 0 Then result &= "#" & cbos(idx).Text.Trim
            Next
            Return result
        End Get
    End Property

    ''' <summary>
    ''' The query the action works on; setting it reloads the field list and keeps the checked fields.
    ''' </summary>
    Friend Property FullQuery As String
        Get
            Return _fullQuery
        End Get
        Set(value As String)
            _fullQuery = value
            LoadFields(String.Join(";", lstFields.CheckedItems.Cast(Of String)))
        End Set
    End Property

    ''' <summary>
    ''' Number fields of the query's tables, offered for the number values of a multi-value split.
    ''' </summary>
    Friend Property NumberFields As List(Of String)
        Get
            Return _numFlds
        End Get
        Set(value As List(Of String))
            _numFlds = value
        End Set
    End Property

    ''' <summary>
    ''' Date fields of the query's tables, offered as the sort field of a de-duplication.
    ''' </summary>
    Friend Property DateFields As List(Of String)
        Get
            Return _dateFlds
        End Get
        Set(value As List(Of String))
            _dateFlds = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the query's fields, plus any checked field the query no longer names, so a saved
    ''' action never loses a field.
    ''' </summary>
    Private Sub LoadFields(checkedFlds As String)
        Dim wasLoaded As Boolean = _isLoaded
        Dim fldNames As New List(Of String)

        Try
            _isLoaded = False
            If _fullQuery.Length > 0 Then fldNames.AddRange(ReadFieldNamesFromQuery(_fullQuery, False, True))
            fldNames.AddRange(checkedFlds.Split(";"c))
            lstFields.Items.Clear()
            For Each fldName As String In fldNames.Select(Function(f) f.Trim.Trim("["c, "]"c)).Where(Function(f) f.Length > 0).Distinct
                lstFields.Items.Add(fldName, checkedFlds.Split(";"c).Contains(fldName))
            Next
            SetupValues()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            _isLoaded = wasLoaded
        End Try
    End Sub

    ''' <summary>
    ''' Names the field list and the values that the chosen method reads (mData.CustomDataParseInfo)
    ''' and offers choices for them. A value with an empty label is not used.
    ''' </summary>
    Private Sub SetupValues()
        Dim qryFlds As List(Of String) = lstFields.Items.Cast(Of String).ToList

        lstFields.Enabled = (ActionName.Length > 0)
        Select Case ActionName
            Case CustomData_MergeRows
                lblFields.Text = "Fields to Merge:"
                SetValue(lblValue1, cboValue1, "Rows Merged into One Row:", {"2", "3", "4", "5", "6", "7", "8", "9", "10"})
                SetValue(lblValue2, cboValue2, "", Nothing)
                SetValue(lblValue3, cboValue3, "", Nothing)
            Case CustomData_Relationalize
                lblFields.Text = "Fields (not used):"
                SetValue(lblValue1, cboValue1, "Data Sets (names apart by 3 spaces, sets by ; the first set names the fields):", Nothing)
                SetValue(lblValue2, cboValue2, "", Nothing)
                SetValue(lblValue3, cboValue3, "", Nothing)
            Case CustomData_Unrelationalize
                lblFields.Text = "Field Holding the New Field Names:"
                SetValue(lblValue1, cboValue1, "Field Holding the Values:", qryFlds)
                SetValue(lblValue2, cboValue2, "", Nothing)
                SetValue(lblValue3, cboValue3, "", Nothing)
            Case CustomData_MultiValues
                lblFields.Text = "Field to Split:"
                SetValue(lblValue1, cboValue1, "Delimiter ([>] is a Tab):", {"[;]", "[,]", "[|]", "[>]"})
                SetValue(lblValue2, cboValue2, "Number Fields (apart by ;):", _numFlds)
                SetValue(lblValue3, cboValue3, "Number Values (01 copy, 02 divide, 03 first row only):", {"01", "02", "03"})
            Case CustomData_Deduplicate
                lblFields.Text = "Fields Compared:"
                SetValue(lblValue1, cboValue1, "Row Kept:", {"Keep Newest", "Keep Oldest"})
                SetValue(lblValue2, cboValue2, "Date Field for the Order:", _dateFlds)
                SetValue(lblValue3, cboValue3, "", Nothing)
            Case CustomData_StackedFields
                lblFields.Text = "Fields on the First Line:"
                SetValue(lblValue1, cboValue1, "Fields Listed Below (apart by ;):", qryFlds)
                SetValue(lblValue2, cboValue2, "Blank Line Between Rows:", {"Yes", "No"})
                SetValue(lblValue3, cboValue3, "", Nothing)
            Case Else
                lblFields.Text = "Fields:"
                SetValue(lblValue1, cboValue1, "", Nothing)
                SetValue(lblValue2, cboValue2, "", Nothing)
                SetValue(lblValue3, cboValue3, "", Nothing)
        End Select
    End Sub

    Private Sub SetValue(lbl As Label, cbo As ComboBox, labelText As String, valueItems As IEnumerable(Of String))
        Dim curText As String = cbo.Text

        lbl.Text = labelText
        lbl.Visible = (labelText.Length > 0)
        cbo.Visible = (labelText.Length > 0)
        cbo.Items.Clear()
        If valueItems IsNot Nothing Then cbo.Items.AddRange(valueItems.ToArray)
        cbo.Text = curText
    End Sub

    Private Sub cboAction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAction.SelectedIndexChanged
        Try
            ' Values of the previous method mean nothing to this one.
            cboValue1.Text = ""
            cboValue2.Text = ""
            cboValue3.Text = ""
            SetupValues()
            ActionUpdated()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub cboValue_TextChanged(sender As Object, e As EventArgs) Handles cboValue1.TextChanged, cboValue2.TextChanged, cboValue3.TextChanged
        ActionUpdated()
    End Sub

    Private Sub lstFields_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstFields.ItemCheck
        ' ItemCheck comes before the check changes, so the update waits until it has changed.
        If _isLoaded Then Me.BeginInvoke(New MethodInvoker(AddressOf ActionUpdated))
    End Sub

    Private Sub ActionUpdated()
        If _isLoaded Then RaiseEvent _CustomActionUpdated(CustomAction, ActionName)
    End Sub
End Class
