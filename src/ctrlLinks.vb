''' <summary>
''' The Links control is a user control enabling any BASIC application to link a record to any other record, usually in a different DB table.
''' Use it to repesent a form field in any form where you need linked records. More than two tables can be linked using this control.
''' </summary>
Friend Class ctrlLinks

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Starts False, so every button stays disabled from the first EnableButtons call until
    ''' SetPageMode allows editing.
    ''' </summary>
    Private _allowEdit As Boolean = False   'used to set whether list can be changed
    Private _isEditor As Boolean = True     'used to set whether list can be changed

    Friend Event _RequestLinkListButtonClick(ByVal fieldName As String, ByVal buttonText As String, ByVal selectedValue As String)

    ''' <summary>
    ''' Method added to control to return the number of links currently in the control's list
    ''' </summary>
    ''' <returns>Integer number of items in the controls list. Zero if error occurs</returns>
    ''' <remarks>Designed to be a loop-control for the list in the Save() method.</remarks>
    Friend Function ListCount() As Integer

        On Error Resume Next

        With Me.lst
            Return .Items.Count
        End With

    End Function

    ''' <summary>
    ''' Method added to control to return the current value of the control
    ''' </summary>
    ''' <returns>String containing the value of the item currently selected in the lst. "" if error occurs</returns>
    Friend Function GetFieldValue() As String

        ' Starts as "" so that both an error and an empty selection return an empty string.
        On Error Resume Next
        Dim selectedValue As String = ""

        With Me.lst

            If .SelectedIndex > -1 Then
                selectedValue = .Items.Item(.SelectedIndex).ToString
            End If

        End With

        Return selectedValue

    End Function

    ''' <summary>
    ''' Method added to control to add to an existing list
    ''' </summary>
    ''' <param name="listValue">string the value to add to the list</param>
    ''' <remarks>Lists are sorted alphabetically, so the item will be placed according to the sort order of the list.
    ''' Duplicate items will not be added to the list</remarks>
    Friend Sub AddValueToList(ByVal listValue As String)

        On Error Resume Next

        With Me.lst

            ' Contains compares strings exactly, so values that differ only in case are both
            ' added.
            If .Items.Contains(listValue) = False Then
                .Items.Add(listValue)
                ' Refreshes the count label and re-evaluates Delete and Jump against the new item
                ' count.
                EnableButtons()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Method added to control to edit the currently selected item in an existing list, replacing it with the new value
    ''' </summary>
    ''' <param name="listValue">string the new value of the selected item</param>
    ''' <remarks>No action is taken if no item is currently selected in the list</remarks>
    Friend Sub EditValueInList(ByVal listValue As String)

        On Error Resume Next

        With Me.lst

            If .SelectedIndex > -1 Then
                .Items(.SelectedIndex) = listValue
            End If

        End With

    End Sub

    ''' <summary>
    ''' Method added to control to remove an existing item from an existing list
    ''' </summary>
    ''' <param name="listValue">string the value to remove from the list</param>
    ''' <remarks>No action is taken if the item to be removed is not in the list</remarks>
    Friend Sub RemoveValueFromList(ByVal listValue As String)

        On Error Resume Next

        With Me.lst

            If .Items.Contains(listValue) Then
                .Items.Remove(listValue)
                Me.lblCount.Text = FormatNumber(.Items.Count, 0)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Fills the control's items list with the values from the specified column of a data table
    ''' </summary>
    ''' <param name="dtTbl">DataTable object to expect rows and values</param>
    ''' <param name="columnName">string column name from which to pull items to place in the list.
    ''' No action is taken if the column name does not exist in the data table.
    ''' </param>
    Friend Sub FillList(ByRef dtTbl As DataTable, _
    ByVal columnName As String)

        Dim i As Integer = 0

        Try
            With Me.lst
                .Items.Clear()
                ' Sorted is only ever set here. Items added through AddValueToList are therefore
                ' placed in order only once a FillList has run.
                .Sorted = True

                ' The list has already been cleared, so a Nothing or empty table, or a missing
                ' column, leaves it empty. A DBNull cell adds an empty-string item. Duplicates in
                ' the table are all added.
                If dtTbl Is Nothing = False AndAlso dtTbl.Rows.Count > 0 AndAlso dtTbl.Columns.Contains(columnName) Then
                    For i = 0 To dtTbl.Rows.Count - 1
                        .Items.Add(dtTbl.Rows(i)(columnName).ToString)
                    Next
                End If

            End With

            ' Refreshes the count label and re-evaluates Delete and Jump against the new item
            ' count.
            EnableButtons()

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the control's list from an arraylist passed in from the form's objects
    ''' </summary>
    ''' <param name="itmList">Arraylist containing values to populate the Links list</param>
    ''' <remarks>Used when the form is populating this list object from its corresponding table</remarks>
    Friend Sub FillList(ByVal itmList As ArrayList)

        Dim i As Integer = 0

        Try
            With Me.lst
                .Items.Clear()
                .Sorted = True

                If itmList Is Nothing = False AndAlso itmList.Count > 0 Then
                    For i = 0 To itmList.Count - 1
                        ' A Nothing element throws here. The error is logged, the list stays
                        ' partly filled, and EnableButtons is skipped.
                        .Items.Add(itmList.Item(i).ToString)
                    Next
                End If

            End With

            EnableButtons()

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Method added to control to return a count of the current items in list.
    ''' </summary>
    ''' <returns>Integer value of the number of items currently in the list. Zero if error occurs</returns>
    ''' <remarks>Designed to be called before loop through list items to save data.</remarks>
    Friend Function ItemCount() As Integer

        ' Returns 0 if reading the count fails; the error is logged, unlike in ListCount.
        Dim i As Integer = 0

        Try
            i = Me.lst.Items.Count

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try

        Return i

    End Function

    ''' <summary>
    ''' Called from the form when its page mode changes
    ''' </summary>
    ''' <param name="isPageModeNone">boolean is true when form is not in idle mode</param>
    ''' <param name="isEditor">boolean is true when the user has editing rights</param>
    Friend Sub SetPageMode(ByVal isPageModeNone As Boolean, ByVal isEditor As Boolean)

        _allowEdit = isPageModeNone
        _isEditor = isEditor

        EnableButtons()

    End Sub

    ''' <summary>
    ''' Enables or disables the buttons depending on the current mode of the form
    ''' and the security of the user.
    ''' </summary>
    Private Sub EnableButtons()

        Dim i As Integer = Me.lst.Items.Count

        Try
            ' FormatNumber groups digits by regional settings, for example 1234 becomes "1,234".
            Me.lblCount.Text = FormatNumber(i, 0)

            Me.btnAdd.Enabled = _allowEdit And _isEditor
            Me.btnDelete.Enabled = (i > 0) And (_allowEdit) And _isEditor
            ' Jump needs no editing rights, so read-only users can still open linked records. Add
            ' and Delete require both edit mode and editor rights.
            Me.btnJump.Enabled = (i > 0) And (_allowEdit)
            Me.btnRefresh.Enabled = _allowEdit

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    '***************************************************************************************************
    '*** TOOLSTRIP METHODS
    '***************************************************************************************************


    ''' <summary>
    ''' Creates a new Link record in the links table for the selected application and table
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' The control's Name is sent as fieldName so a host with several link panels can tell them
        ' apart. The host matches on the lowercase texts "add", "delete", "jump" and "refresh".
        RaiseEvent _RequestLinkListButtonClick(Me.Name, "add", "")

    End Sub

    ''' <summary>
    ''' Deletes the current Link record from the links table for the selected listitem
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim strVal As String = GetFieldValue()

        ' An empty string means nothing is selected, so no event is raised. An item whose text is
        ' empty can therefore never be deleted.
        If strVal.Length > 0 Then
            RaiseEvent _RequestLinkListButtonClick(Me.Name, "delete", strVal)
        End If

    End Sub

    ''' <summary>
    ''' Opens the current Link record from the links table for the selected listitem
    ''' </summary>
    Private Sub btnJump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJump.Click, lst.DoubleClick

        ' Double-clicking the list is routed here too, so it behaves exactly like the Jump button.
        Dim strVal As String = GetFieldValue()

        If strVal.Length > 0 Then
            RaiseEvent _RequestLinkListButtonClick(Me.Name, "jump", strVal)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the links list so that the most recent links are pulled and listed
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        RaiseEvent _RequestLinkListButtonClick(Me.Name, "refresh", "")

    End Sub

    '***************************************************************************************************
    '*** CONTROL METHODS
    '***************************************************************************************************

    ''' <summary>
    ''' Fixes the spaces around the child components 
    ''' </summary>
    Private Sub ctrlLinks_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Errors are skipped so a failed resize never interrupts layout of the host form.
        On Error Resume Next

        ' Leaves a 2 px gap below the toolstrip and 4 px at the bottom. With the toolstrip at top
        ' 0 and height 25, the list top becomes 27. A control height of 426 then gives a list
        ' height of 426 - 31 = 395. This overrides the designer position of 39.
        Me.lst.Top = Me.ToolStrip1.Top + Me.ToolStrip1.Height + 2
        Me.lst.Height = Me.Height - (Me.lst.Top + 4)

    End Sub


End Class
