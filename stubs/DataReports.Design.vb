' Stand-in for the outside report layout designer, namespace DataReports.Design (EndUserDesigner, its
' commands and events). It is a stand-in: the layout it edits is the list of data fields the report prints
' (ticked in a list, in list order), its page setup and its script. It loads and saves the layout file and
' carries out the commands that act on these; the commands for positions, grid, groups and panes have
' nothing to act on here and do nothing.
Imports System.Drawing.Printing
Imports System.IO

Namespace Global.DataReports.Design

    Public Enum CommandType
        FileNew
        FileSave
        PageSetup
        Delete
        Cut
        Copy
        Paste
        ViewReportExplorer
        ViewPropGrid
        ViewGrid
        ReorderGroups
        EditScript
        Undo
        Redo
        AlignLeft
        AlignCenter
        AlignRight
        AlignTop
        AlignMiddle
        AlignBottom
        EqualWidth
        EqualHeight
        EqualSize
        HorizSpaceEqual
        HorizSpaceIncrease
        HorizSpaceDecrease
        HorizSpaceRemove
        VertSpaceEqual
        VertSpaceIncrease
        VertSpaceDecrease
        VertSpaceRemove
        CenterHoriz
        CenterVert
        AlignToGrid
        SizeToGrid
        SendToBack
        BringToFront
    End Enum

    Public Class LayoutChangedArgs
        Inherits EventArgs
    End Class

    Namespace UserDesigner

        Public Class EndUserDesigner
            Inherits UserControl

            Private WithEvents _report As New dbATReport
            Private WithEvents _list As New ListView With {.CheckBoxes = True, .Dock = DockStyle.Fill, .View = View.List, .HideSelection = False}
            Private _layoutFile As String = ""
            Private _clipboard As New List(Of String)
            Private ReadOnly _undo As New Stack(Of Byte())
            Private ReadOnly _redo As New Stack(Of Byte())
            Private _showing As Boolean = False
            Public Event SelectionChanged As EventHandler
            Public Event LayoutChanged(sender As Object, e As LayoutChangedArgs)

            Public Sub New()
                Controls.Add(_list)
            End Sub

            Public ReadOnly Property Report As dbATReport
                Get
                    Return _report
                End Get
            End Property

            Public ReadOnly Property SelectedControlCount As Integer
                Get
                    Return _list.SelectedItems.Count
                End Get
            End Property

            Public ReadOnly Property ClipBoardStatus As Boolean
                Get
                    Return _clipboard.Count > 0
                End Get
            End Property

            Public Sub LoadLayout(fileName As String)
                _report.LoadLayout(fileName)
                _layoutFile = fileName
                ShowLayout()
            End Sub

            Public Sub SaveLayout(stream As Stream)
                _report.SaveLayout(stream)
            End Sub

            Public Sub Execute(command As CommandType)
                Dim selected As List(Of String) = (From item As ListViewItem In _list.SelectedItems Select item.Text).ToList
                Select Case command
                    Case CommandType.FileSave
                        If _layoutFile.Length > 0 Then _report.SaveLayout(_layoutFile)
                        Return
                    Case CommandType.FileNew
                        SaveUndoStep()
                        _report = New dbATReport With {.DataSource = _report.DataSource}
                        _layoutFile = ""
                    Case CommandType.Copy
                        _clipboard = selected
                        Return
                    Case CommandType.Cut, CommandType.Delete
                        If command = CommandType.Cut Then _clipboard = selected
                        SaveUndoStep()
                        _report.Fields.RemoveAll(AddressOf selected.Contains)
                    Case CommandType.Paste
                        SaveUndoStep()
                        _report.Fields.AddRange(_clipboard.Except(_report.Fields))
                    Case CommandType.Undo, CommandType.Redo
                        Dim fromSteps As Stack(Of Byte()) = If(command = CommandType.Undo, _undo, _redo)
                        Dim toSteps As Stack(Of Byte()) = If(command = CommandType.Undo, _redo, _undo)
                        If fromSteps.Count = 0 Then Return
                        toSteps.Push(LayoutBytes())
                        _report.LoadLayout(New MemoryStream(fromSteps.Pop()))
                    Case CommandType.PageSetup
                        If Not ShowPageSetup() Then Return
                    Case CommandType.EditScript
                        If Not ShowScript() Then Return
                    Case Else
                        Return
                End Select
                ShowLayout()
                RaiseEvent LayoutChanged(Me, New LayoutChangedArgs)
            End Sub

            Private Function LayoutBytes() As Byte()
                Using stream As New MemoryStream
                    _report.SaveLayout(stream)
                    Return stream.ToArray
                End Using
            End Function

            Private Sub SaveUndoStep()
                _undo.Push(LayoutBytes())
                _redo.Clear()
            End Sub

            ''' <summary>
            ''' Lists the layout's fields (ticked) and then the other columns of the data; Margin carries the
            ''' layout's margins times ten, as the program reads them.
            ''' </summary>
            Private Sub ShowLayout()
                _showing = True
                _list.Items.Clear()
                Dim names As New List(Of String)(_report.Fields)
                If _report.DataSource IsNot Nothing Then names.AddRange((From col As DataColumn In _report.DataView.Table.Columns Select col.ColumnName).Except(names))
                For Each name As String In names
                    _list.Items.Add(name).Checked = _report.Fields.Contains(name)
                Next
                _showing = False
                With _report.PageSetting.Margins
                    Margin = New Padding(CInt(.Left * 10), CInt(.Top * 10), CInt(.Right * 10), CInt(.Bottom * 10))
                End With
            End Sub

            Private Sub _report_DataSourceChanged() Handles _report.DataSourceChanged
                ShowLayout()
            End Sub

            Private Sub _list_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles _list.ItemChecked
                If _showing Then Return
                SaveUndoStep()
                _report.Fields.Clear()
                _report.Fields.AddRange(From item As ListViewItem In _list.Items Where item.Checked Select item.Text)
                RaiseEvent LayoutChanged(Me, New LayoutChangedArgs)
            End Sub

            Private Sub _list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _list.SelectedIndexChanged
                RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            End Sub

            Private Function ShowPageSetup() As Boolean
                Dim m As ReportMargins = _report.PageSetting.Margins
                Dim settings As New PageSettings With {.Landscape = _report.Orientation = PageOrientation.Landscape,
                                                       .Margins = New Margins(CInt(m.Left * 100), CInt(m.Right * 100), CInt(m.Top * 100), CInt(m.Bottom * 100))}
                Using dlg As New PageSetupDialog With {.PageSettings = settings, .EnableMetric = False}
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
                End Using
                SaveUndoStep()
                _report.Orientation = If(settings.Landscape, PageOrientation.Landscape, PageOrientation.Portrait)
                m.Left = settings.Margins.Left / 100.0F
                m.Right = settings.Margins.Right / 100.0F
                m.Top = settings.Margins.Top / 100.0F
                m.Bottom = settings.Margins.Bottom / 100.0F
                Return True
            End Function

            Private Function ShowScript() As Boolean
                Using frm As New Form With {.Text = "Script", .Size = New Size(640, 420), .StartPosition = FormStartPosition.CenterParent},
                      box As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Text = _report.Script},
                      ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                    frm.Controls.Add(box)
                    frm.Controls.Add(ok)
                    If frm.ShowDialog(Me) <> DialogResult.OK OrElse box.Text = _report.Script Then Return False
                    SaveUndoStep()
                    _report.Script = box.Text
                End Using
                Return True
            End Function
        End Class

    End Namespace

End Namespace
