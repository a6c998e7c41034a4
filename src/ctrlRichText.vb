Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Partial Class ctrlRichText

    ' Purpose   :   Creates a custom RTF control
    ' Notes     :   User MUST specify the toolbar to use; 
    '               current version DOES NOT draw its own toolbar

  ' Raised when the current text value changes
  Friend Event _ValueChanged(sender As Object, e As System.EventArgs)

  ' Raised when the user double-clicks inside the RTF control 
  Friend Event _RTFDoubleClicked(ByRef sender As Object, ByVal e As System.EventArgs)


  Private _sectionKey As String = "RTFSettings"
  Private _defaultFontName As String = "Arial"
  Private _defaultFontSize As String = "9"

  Private WithEvents _richTxtCtrl As New CtrlRTFI
  ''' <summary>
  ''' True after the Find button, False after Replace; decides whether Ctrl+F or Ctrl+H is active.
  ''' </summary>
  Private _isUsingFind As Boolean = False
  Private _searchText As String = ""
  Private _replaceText As String = ""
  Private _findAction As String = "find"

  Private _isLoaded As Boolean = False
  Private _isEnabled As Boolean = False


  Private WithEvents PrintDocument1 As New PrintDocument
  Private WithEvents myPreview As New dlgPrintPreview

  ''' <summary>
  ''' Index of the next character to print; PrintPage advances it and BeginPrint resets it.
  ''' </summary>
  Private _nextPrintChar As Integer = 0

  Private _rightMargin As Integer = 50
  Private _leftMargin As Integer = 50
  Private _topMargin As Integer = 50
  Private _btmMargin As Integer = 50
  Private _orientation As Integer = 0
  ''' <summary>
  ''' Widest image, in pixels, inserted without scaling.
  ''' </summary>
  Private _imageWidthMax As Integer = 540

  Friend Property RichTextData() As String
    Get
      Return _richTxtCtrl.Rtf
    End Get
    Set(ByVal Value As String)
      ' NOTE: assigns the current value; used to clear the control when storing an empty value
      _richTxtCtrl.Rtf = Value
      If Value.Length = 0 Then _richTxtCtrl.Text = ""
 
    End Set
  End Property

  ' Returns the text of the RTF control
  Friend ReadOnly Property RichTextAsText As String
    Get
      Return _richTxtCtrl.Text
    End Get
  End Property

  Friend Property IsEnabled As Boolean
    Get
      Return _isEnabled
    End Get
    Set(value As Boolean)

      ' Cycle through the toolbar. disabling/enabling as we go
      '   Labels keep their state
      Dim toolItem As ToolStripItem
      With Me.rtfToolbar
        For Each toolItem In .Items
          If TypeOf toolItem Is ToolStripLabel Then
            ' Leave it alone

          Else
            toolItem.Enabled = value
          End If
        Next
      End With

      ' Assign the property setting to the RTF control
      _richTxtCtrl.IsEnabled(value)

      _isEnabled = value

    End Set
  End Property

  ''' <summary>
  ''' Only 1 prints landscape in ShowPrintPreview; any other value prints portrait. Setting the
  ''' current value again returns early.
  ''' </summary>
  Friend Property OrientationSetting() As Integer
    Get
      Return _orientation
    End Get
    Set(ByVal Value As Integer)
      If Value = _orientation Then Exit Property
      _orientation = Value
      PageSizeChanged()
    End Set
  End Property

  ''' <summary>
  ''' Format is right|left|top|bottom, in the hundredths of an inch used by Margins, so the default
  ''' 50 is half an inch. The getter first reads the margins back from the print document. The
  ''' setter ignores values with fewer than four fields and keeps the old value for any field that
  ''' is not numeric: "60|40|x|50" sets right 60, left 40 and bottom 50, and leaves top.
  ''' </summary>
  Friend Property PrintSettings() As String
    Get
      _leftMargin = PrintDocument1.DefaultPageSettings.Margins.Left
      _rightMargin = PrintDocument1.DefaultPageSettings.Margins.Right
      _topMargin = PrintDocument1.DefaultPageSettings.Margins.Top
      _btmMargin = PrintDocument1.DefaultPageSettings.Margins.Bottom
      Return _rightMargin.ToString & "|" & _leftMargin.ToString & "|" _
             & _topMargin.ToString & "|" & _btmMargin.ToString


    End Get
    Set(ByVal Value As String)
      If Value.Length = 0 Then Exit Property
      Dim results() As String = Value.Split("|"c)
      If results.GetUpperBound(0) < 3 Then Exit Property
      If IsNumeric(results(0)) Then _rightMargin = CInt(results(0))
      If IsNumeric(results(1)) Then _leftMargin = CInt(results(1))
      If IsNumeric(results(2)) Then _topMargin = CInt(results(2))
      If IsNumeric(results(3)) Then _btmMargin = CInt(results(3))

      PrintDocument1.DefaultPageSettings.Margins.Left = _leftMargin
      PrintDocument1.DefaultPageSettings.Margins.Right = _rightMargin
      PrintDocument1.DefaultPageSettings.Margins.Top = _topMargin
      PrintDocument1.DefaultPageSettings.Margins.Bottom = _btmMargin
      PageSizeChanged()

    End Set
  End Property

  Friend ReadOnly Property MarginRight() As Integer
    Get
      Return _rightMargin
    End Get
  End Property

  Friend ReadOnly Property MarginLeft() As Integer
    Get
      Return _leftMargin
    End Get
  End Property

  Friend ReadOnly Property MarginTop() As Integer
    Get
      Return _topMargin
    End Get
  End Property

  Friend ReadOnly Property MarginBottom() As Integer
    Get
      Return _btmMargin
    End Get
  End Property

  ''' <summary>
  ''' SetupRTFControl must run after InitializeComponent because it uses the toolbar items that call
  ''' creates.
  ''' </summary>
  Friend Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    SetupRTFControl()

    ' Add any initialization after the InitializeComponent() call.

  End Sub


  Friend Sub SetupRTFControl()
    ' _isLoaded stays False until the Finally below, so UpdateSelectionFont does nothing during
    ' setup; Finally sets it True even when setup fails.
    Try
      ' Initialize the RTF control ---------------------
      _isLoaded = False

      ' Set the toolbar items
      lblFieldName.Visible = False

      ' Set up the toolbar
      SetupInterface()

      With _richTxtCtrl
        ' Keep the selection visible when the control loses focus
        .HideSelection = False

        .Rtf = RichTextData

        .HideSelection = False
        .SelectionFont = .Font
        .SelectionColor = .ForeColor

        .WordWrap = True
        .DetectUrls = True
        .AcceptsTab = True
        .BorderStyle = BorderStyle.None

      End With
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      _isLoaded = True
    End Try

  End Sub

  ''' <summary>
  ''' Call once when the host is done. Afterwards the text control and print objects are Nothing,
  ''' and PageSizeChanged is the only member here that checks for that.
  ''' </summary>
  Friend Sub CloseControl()
    On Error Resume Next
    If Not _richTxtCtrl Is Nothing Then
      Me.Controls.Remove(_richTxtCtrl)
      _richTxtCtrl.Dispose()
      _richTxtCtrl = Nothing
    End If
    If Not PrintDocument1 Is Nothing Then
      PrintDocument1.Dispose()
      PrintDocument1 = Nothing
    End If

    If Not myPreview Is Nothing Then
      myPreview.Dispose()
      myPreview = Nothing
    End If
  End Sub

  Private Sub SetupInterface()
    Dim intCtr As Integer = 0
    Try

      Me.Controls.Add(_richTxtCtrl)
      PageSizeChanged()
      _richTxtCtrl.Visible = True

      _richTxtCtrl.Font = New Font("Arial", 9, FontStyle.Regular)

      ' NOTE: Not setting font.size by the control ... done in code once control and toolbar is up
      ' Set the font combo box list, font name
      With Me.cboFont
        .Font = New Font("Arial", 9, FontStyle.Regular)
        .Items.Clear()
        Dim myFonts As New Drawing.Text.InstalledFontCollection
        For Each f As FontFamily In myFonts.Families
          .Items.Add(f.Name)
        Next
      End With

      ' Set the font combo box list, font size
      With Me.cboFontSize
        .Font = New Font("Arial", 9, FontStyle.Regular)
        .Items.Clear()
        ' Sizes run 6 to 12 in steps of 1, then 14 to 72 in steps of 2.
        ' _richTxtCtrl_SelectionChanged only updates the size combo for a size in this list, so 13
        ' or 15 leave it showing the previous size.
        For intCtr = 6 To 12
          .Items.Add(intCtr.ToString)
        Next
        For intCtr = 14 To 72 Step 2
          .Items.Add(intCtr.ToString)
        Next
      End With

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub PageSizeChanged()
    ' *******************************************************
    ' Purpose   :   Resets the control automatically when the user resizes it
    ' *******************************************************

    Try

      If _richTxtCtrl Is Nothing Then Exit Sub

      With _richTxtCtrl
        ' Layout is 12 pixels each side (24 in total), 42 at the top to clear the 29-pixel
        ' toolbar, and 12 at the bottom (54 - 42). A 306 x 219 control gives a 282 x 165 text
        ' area.
        .Top = 42
        .Left = 12
        .Width = Me.Width - 24
        .Height = Me.Height - 54

        ' -1 sets every AnchorStyles bit, anchoring the text control to all four sides.
        .Anchor = CType(-1, AnchorStyles)
      End With

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub


  ''' <summary>
  ''' A ControlKey press arms the static flag and the next letter key acts on it while Ctrl is held;
  ''' a key pressed without Ctrl disarms it. B, I, N, U and Z disarm it after acting, and any other
  ''' key disarms it at once. F and H leave it armed, so pressing F again finds the next match.
  ''' Ctrl+F only searches after the Find button has been used and Ctrl+H only after Replace, as set
  ''' by _isUsingFind.
  ''' </summary>
  Private Sub ctrlRTF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
Handles MyBase.KeyDown

    ' PURPOSE:  Process special key (CTRL) and change the buttons on the toolbar

    Static intCtrlKeyPressed As Integer
    If Not e.Control Then intCtrlKeyPressed = 0
    Try
      Select Case e.KeyCode
        Case Keys.ControlKey
          intCtrlKeyPressed = 10
        Case Keys.F
          If intCtrlKeyPressed = 10 Then
            If _isUsingFind Then FindText()
          End If
        Case Keys.H
          If intCtrlKeyPressed = 10 Then
            If Not _isUsingFind Then FindReplaceText()
          End If
        Case Keys.B
          If intCtrlKeyPressed = 10 Then
            ShowBoldText()
            intCtrlKeyPressed = 0
          End If
        Case Keys.I
          If intCtrlKeyPressed = 10 Then
            ShowItalicText()
            intCtrlKeyPressed = 0
          End If
        Case Keys.N
          If intCtrlKeyPressed = 10 Then
            ShowNormalText()
            intCtrlKeyPressed = 0
          End If
        Case Keys.U
          If intCtrlKeyPressed = 10 Then
            ShowUnderlineText()
            intCtrlKeyPressed = 0
          End If
        Case Keys.Z
          If intCtrlKeyPressed = 10 Then
            If _richTxtCtrl.CanUndo Then
              _richTxtCtrl.Undo()
            End If

            intCtrlKeyPressed = 0
          End If

        Case Else
          intCtrlKeyPressed = 0
      End Select

      ' Raised after every key press, including keys that change nothing, with Nothing as the
      ' event arguments.
      RaiseEvent _ValueChanged(Me, Nothing)

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
    End Try
  End Sub
  Private Sub ctrlRTF_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    Try
      PageSizeChanged()

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
    End Try
  End Sub


  Private Sub ShowFontColor()
    ' show the font selector dialog
    Try
      _richTxtCtrl.SelectionColor = gDialogs.ShowColorDialog(_richTxtCtrl.SelectionColor, True)

      ' The button's back colour keeps the chosen colour, so btnReColor can apply it again to
      ' later selections.
      btnReColor.BackColor = _richTxtCtrl.SelectionColor
    Catch ex As Exception
    End Try
  End Sub

  Private Sub ApplySelectionColor()
    ' Purpose   :  Sets the selected text to the 'text color'
    Try
      _richTxtCtrl.SelectionColor = btnReColor.BackColor

    Catch ex As Exception
    End Try
  End Sub
  Private Sub cboFont_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFont.TextChanged
    UpdateSelectionFont()
  End Sub
  Private Sub cboFontSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles cboFontSize.TextChanged
    UpdateSelectionFont()
  End Sub
  ''' <summary>
  ''' Does nothing until SetupRTFControl has finished, so combo changes during setup leave the
  ''' selection alone.
  ''' </summary>
  Private Sub UpdateSelectionFont()
    ' Sets the font based on the font combo boxes
    On Error Resume Next
    If _isLoaded Then _richTxtCtrl.SelectionFont = GetCurrentFont()
  End Sub

  ''' <summary>
  ''' Face and size come from the combos, style from the selection. When the selection spans several
  ''' fonts, SelectionFont is Nothing and the control's own font supplies the style. A size that is
  ''' not numeric falls back to 10.
  ''' </summary>
  Private Function GetCurrentFont() As Font
    ' Function       :   Returns a font based on the font combo boxes
    ' Called by      :   Several
    ' Date           :   1/7/06
    ' Calculations   :   Integer

    Dim fntCurrentFont As Font

    Dim strFontName As String
    Dim strFontSize As String
    Dim intFontSize As Integer = 10

    ' Get the current font, it will be used to specify non-specified items
    fntCurrentFont = _richTxtCtrl.SelectionFont
    If fntCurrentFont Is Nothing Then fntCurrentFont = _richTxtCtrl.Font

    ' Get the name and the font size as assigned to the toolbar
    strFontName = Me.cboFont.Text
    strFontSize = Me.cboFontSize.Text

    ' These shouldn't fail, but just in case:
    If IsNumeric(strFontSize) Then intFontSize = Integer.Parse(strFontSize)

    ' Simplify the logic for assigning styles
    fntCurrentFont = New Font(strFontName, intFontSize, fntCurrentFont.Style)

    Return fntCurrentFont
  End Function
  ''' <summary>
  ''' Toggles italic on top of bold and underline only; strikeout is not carried over. Face and size
  ''' come from the combos through GetCurrentFont, unlike ShowBoldText.
  ''' </summary>
  Private Sub ShowItalicText()
    Dim currentFont As Font = GetCurrentFont()
    Dim newFontStyle As FontStyle

    ' Italicizes the selected text
    ' NOTE: It leaves any other font style on, 
    '       if applied, untouched. So, you can have bold,
    '       underlined italic -- provided you just use this item.

    ' Set up the toggle for italic
    If currentFont.Italic Then
      newFontStyle = FontStyle.Regular
    Else
      newFontStyle = FontStyle.Italic
    End If

    ' Now add any other style
    ' NOTE: This is added to preserve any other font style set
    If currentFont.Bold Then newFontStyle = newFontStyle Or FontStyle.Bold
    If currentFont.Underline Then newFontStyle = newFontStyle Or FontStyle.Underline

    ' Now reset the font
    _richTxtCtrl.SelectionFont = New Font(currentFont.FontFamily,
                                          currentFont.Size,
                                          newFontStyle)

  End Sub

  ''' <summary>
  ''' Clears bold, italic and underline, but takes face and size from the combos rather than the
  ''' selection.
  ''' </summary>
  Private Sub ShowNormalText()
    Dim currentFont As Font = GetCurrentFont()
    Dim newFontStyle As FontStyle

    ' Removes all formatting from the selected text

    ' Set the default style
    newFontStyle = FontStyle.Regular

    _richTxtCtrl.SelectionFont = New Font(currentFont.FontFamily,
                                          currentFont.Size,
                                          newFontStyle)

  End Sub

  ''' <summary>
  ''' Toggles underline on top of bold and italic only, with face and size from the combos;
  ''' strikeout is not carried over.
  ''' </summary>
  Private Sub ShowUnderlineText()
    Dim currentFont As Font = GetCurrentFont()
    Dim newFontStyle As FontStyle

    ' Underlines the selected text
    ' NOTE: It leaves any other font style on, 
    '       if applied, untouched. So, you can have bold,
    '       italic, underlined -- provided you just use this item.

    ' Set up the toggle for underline
    If currentFont.Underline Then
      newFontStyle = FontStyle.Regular
    Else
      newFontStyle = FontStyle.Underline
    End If

    ' Now add any other style
    ' NOTE: This is added to preserve any other font style set
    If currentFont.Bold Then newFontStyle = newFontStyle Or FontStyle.Bold
    If currentFont.Italic Then newFontStyle = newFontStyle Or FontStyle.Italic

    ' Now reset the font
    _richTxtCtrl.SelectionFont = New Font(currentFont.FontFamily,
                                          currentFont.Size,
                                          newFontStyle)

  End Sub

  ''' <summary>
  ''' btnIndentRt calls this. The indent drops by 5 and is held at zero, so 3 becomes 0.
  ''' </summary>
  Private Sub RightIndentText()
    ' Reduces the indent of the current line(s)
    Dim lngLeftMargin As Integer = _richTxtCtrl.SelectionIndent

    lngLeftMargin = lngLeftMargin - 5
    If lngLeftMargin < 0 Then lngLeftMargin = 0
    _richTxtCtrl.SelectionIndent = lngLeftMargin
  End Sub

  ''' <summary>
  ''' btnIndentLft calls this; the indent grows by 5 with no upper limit.
  ''' </summary>
  Private Sub LeftIndentText()
    ' Increases the indent of the current line
    ' 2 Oct 2008
    Dim lngLeftMargin As Integer = _richTxtCtrl.SelectionIndent
    _richTxtCtrl.SelectionIndent = lngLeftMargin + 5
  End Sub

  ''' <summary>
  ''' Images wider than _imageWidthMax are scaled to that width with the height kept in proportion:
  ''' 1080 x 600 becomes 540 x 300. The image goes in through the clipboard, replacing whatever the
  ''' user had there, and is pasted only if the control accepts the bitmap format.
  ''' </summary>
  Private Sub AddImage(Optional imageFile As String = "")
    ' Purpose       :   Adds an image from a disk file
    ' Parameter     :   none
    ' Objects       :   -
    ' Modified to use clipboard approach, from Rich Text Forum
    ' See: http://www.vbforums.com/showthread.php?t=387525
    ' Also see: http://www.codeproject.com/KB/edit/CustomRichText.aspx

    '   For bitmap from file; bitmap is clearer when loaded from file as opposed to from clipboard
    '   Hence, we use the method of having the image on the clipboard and pasting from there

    Dim imgImage As Image = Nothing

    Try

      ' Add image from files
      If imageFile.Length = 0 Then
        ' File not specified, prompt user
        imageFile = gDialogs.ShowOpenDialog("Select Image File", "bmp|jpg|gif|png", "", False)
      End If

      ' Add the image file
      If imageFile.Length > 0 Then

        imgImage = Image.FromFile(imageFile)

        ' Resize if too large
        Dim intNewHeight As Integer
        If imgImage.Width > _imageWidthMax Then
          ' Resize image
          intNewHeight = CInt(imgImage.Height * (_imageWidthMax / imgImage.Width))
          imgImage = gImages.ResizeImage(imgImage, _imageWidthMax, intNewHeight, True, "")
        End If

        ' Put image in clipboard. To allow drag drop instead we need to simulate and drop data object.
        Clipboard.SetDataObject(imgImage)

        ' Paste the picture to the control
        Dim dataFormat As DataFormats.Format
        dataFormat = DataFormats.GetFormat(DataFormats.Bitmap)

        ' Perform Paste
        If _richTxtCtrl.CanPaste(dataFormat) Then _richTxtCtrl.Paste(dataFormat)

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      ' Image.FromFile keeps the file open until the image is disposed, so this releases the file
      ' even when the paste fails.
      If imgImage IsNot Nothing Then
        imgImage.Dispose()
        imgImage = Nothing
      End If

    End Try
  End Sub

  ''' <summary>
  ''' The clipboard image is put back after any resize so the paste uses the scaled copy. Nothing is
  ''' inserted when the clipboard holds no image.
  ''' </summary>
  Private Sub AddImageFromClipboard(Optional imageFile As String = "")
    ' Purpose       :   Adds an image from the clipboard
    ' Parameter     :   none
    ' Objects       :   -
    ' Modified to use clipboard approach, from Rich Text Forum
    ' See: http://www.vbforums.com/showthread.php?t=387525
    ' Also see: http://www.codeproject.com/KB/edit/CustomRichText.aspx

    Dim imgImage As Image = Nothing

    Try

      ' Paste image from clipboard
      imgImage = My.Computer.Clipboard.GetImage

      If imgImage IsNot Nothing Then

        ' Resize if too large
        Dim intNewHeight As Integer
        If imgImage.Width > _imageWidthMax Then
          ' Resize image
          intNewHeight = CInt(imgImage.Height * (_imageWidthMax / imgImage.Width))
          imgImage = gImages.ResizeImage(imgImage, _imageWidthMax, intNewHeight, True, "")
        End If

        ' Put image in clipboard. To allow drag drop instead we need to simulate and drop data object.
        Clipboard.SetDataObject(imgImage)

        ' Paste the picture to the control
        Dim dataFormat As DataFormats.Format
        dataFormat = DataFormats.GetFormat(DataFormats.Bitmap)

        ' Perform Paste
        If _richTxtCtrl.CanPaste(dataFormat) Then _richTxtCtrl.Paste(dataFormat)

      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      If imgImage IsNot Nothing Then
        imgImage.Dispose()
        imgImage = Nothing
      End If

    End Try
  End Sub

  ''' <summary>
  ''' Same shortcut handling as ctrlRTF_KeyDown, with its own static flag that any key pressed
  ''' without Ctrl clears, but without Ctrl+Z and without raising _ValueChanged.
  ''' </summary>
  Private Sub _richTxtCtrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
Handles _richTxtCtrl.KeyDown
    ' PURPOSE:  Detects changes and if the user wants to search and replace test

    Static intCtrlKeyPressed As Integer
    If Not e.Control Then intCtrlKeyPressed = 0

    Select Case e.KeyCode
      Case Keys.ControlKey
        intCtrlKeyPressed = 10
      Case Keys.F
        If intCtrlKeyPressed = 10 Then
          If _isUsingFind Then FindText()
        End If
      Case Keys.H
        If intCtrlKeyPressed = 10 Then
          If Not _isUsingFind Then FindReplaceText()
        End If
      Case Keys.B
        If intCtrlKeyPressed = 10 Then
          ShowBoldText()
          intCtrlKeyPressed = 0
        End If
      Case Keys.I
        If intCtrlKeyPressed = 10 Then
          ShowItalicText()
          intCtrlKeyPressed = 0
        End If
      Case Keys.N
        If intCtrlKeyPressed = 10 Then
          ShowNormalText()
          intCtrlKeyPressed = 0
        End If
      Case Keys.U
        If intCtrlKeyPressed = 10 Then
          ShowUnderlineText()
          intCtrlKeyPressed = 0
        End If

      Case Else
        intCtrlKeyPressed = 0
    End Select
  End Sub

  Private Sub miFontSetDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles miFontSetDefault.Click
    ' Store the new default values and variables to be applied to all new control objects
    '  NOTE: must be for a message object

    On Error Resume Next
    ' Get the name and size to be used for this type of message
    Dim strFontName As String = cboFont.Text
    Dim strFontSize As String = cboFontSize.Text

    ' Saved only when both combos hold text. The values go to the section named by _sectionKey and
    ' become this instance's defaults.
    If strFontName.Length > 0 And strFontSize.Length > 0 Then
      ' Assign to storage
      gPrefs.SaveSetting(_sectionKey, "DefaultFontName", strFontName, False)
      gPrefs.SaveSetting(_sectionKey, "DefaultFontSize", strFontSize, False)

      _defaultFontName = strFontName
      _defaultFontSize = strFontSize
    End If

  End Sub

  Private Sub btnFontApplyDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles btnFontApplyDefault.Click
    ' Restore the default font for all new controls for this type of message
    '  NOTE: must be a message control

    On Error Resume Next
    If _defaultFontName.Length > 0 And _defaultFontSize.Length > 0 Then
      ' Assign to current control
      If _richTxtCtrl.SelectionFont Is Nothing Then Exit Sub
      ' Applies the name and size held by this instance (Arial 9 until miFontSetDefault changes
      ' them) in regular style. Nothing happens when the selection spans several fonts.
      _richTxtCtrl.SelectionFont = New Font(_defaultFontName,
                                            CInt(_defaultFontSize),
                                            FontStyle.Regular)
    End If

  End Sub


  Private Sub FindReplaceText()
    ' Purpose       :   Finds and replaces a certain text in this control
    ' Called by     :   Toolbar and KeyDown event
    ' Object        :   -
    ' Parameters    :   -
    ' Calculations  :   -
    ' Notes         :   Process entire text
    '                   Walk work so can find multiple occurrences of string (replacement may create reocurrences of string)
    ' Modified      :   Feb. 9, 2008

    Dim dlgDataEntry As New dlgDataEntry2

    ' If the search text is still empty when Replace runs, nothing is replaced and the text is
    ' left as it was.
    Try

      ' The dialog only appears when no search text is held. btnReplace clears it first so the
      ' button always prompts, while Ctrl+H reuses the last pair entered.
      If _searchText.Length = 0 Then
        If Not dlgDataEntry.ShowTwoFieldDataEntry(_searchText, _replaceText,
            "Enter the text to find and replace " &
                      "(case-sensitive):", "Enter the text to replace it with:",
                      False, False) Then Exit Sub

      End If


      ' Replace the text, one string pair at a time

      Dim intFoundAt As Integer = -1
      If _searchText.Length > 0 Then intFoundAt = _richTxtCtrl.Find(_searchText, 0, RichTextBoxFinds.MatchCase)
      Do While intFoundAt >= 0
        _richTxtCtrl.Select(intFoundAt, _searchText.Length)
        _richTxtCtrl.SelectedText = _replaceText
        intFoundAt = _richTxtCtrl.Find(_searchText, intFoundAt + _replaceText.Length, RichTextBoxFinds.MatchCase)
      Loop

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      ' Do nothing

    End Try

  End Sub

  Private Sub FindText()
    ' Purpose       :   Finds a certain text in this control
    ' Called by     :   Toolbar and KeyDown event
    ' Object        :   -
    ' Parameters    :   -
    ' Calculations  :   -
    ' Modified      :   Feb. 9, 2008

    Dim intStartLocSearchArea As Integer = 1
    Dim intSearchStringLoc As Integer
    Dim intCompareMethhod As CompareMethod = CompareMethod.Text
    ' Find the position of the string and save it

    If _searchText.Length = 0 Then
      _searchText = InputBox("Enter the text to find; this is NOT case-sensitive:", "Find Text")
    Else
      ' InStr counts from 1 while SelectionStart counts from 0, so SelectionStart + 1 is the
      ' current match and + 2 starts one character past it. A match at index 4 is InStr position
      ' 5, and the next search starts at 6, which skips the match already selected.
      intStartLocSearchArea = _richTxtCtrl.SelectionStart + 2
    End If

    ' Find the text after the current selection
    intSearchStringLoc = InStr(intStartLocSearchArea, _richTxtCtrl.Text, _searchText, intCompareMethhod)

    ' A cancelled or blank input box leaves _searchText empty. InStr with an empty search string
    ' returns the start position rather than 0, so this test is what keeps an empty search from
    ' selecting anything.
    If _searchText.Length > 0 Then

      ' InStr returns 0 when nothing is found. Otherwise its 1-based position is turned back into
      ' a 0-based index for Select by subtracting one.
      If intSearchStringLoc = 0 Then
        MessageBox.Show("Text '" & _searchText & "' not found",
                        "Text Not Found",
                         MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
        ' Clearing the search text makes the next Find or Ctrl+F prompt again instead of
        ' continuing the old search.
        _findAction = ""
        _searchText = ""
        _replaceText = ""
      Else
        ' Select search text; not reset, so code in first step will run
        ' Textbox starts at 0; we may drop the space though when displayed

        _richTxtCtrl.Select(intSearchStringLoc - 1, _searchText.Length)
        _richTxtCtrl.ScrollToCaret()

        _findAction = "find" '  Reset 
      End If
    End If


  End Sub

  ''' <summary>
  ''' Uses the selection's own face and size, not the combos. When the selection spans several
  ''' fonts, SelectionFont is Nothing and nothing changes.
  ''' </summary>
  Private Sub ShowBoldText()
    Dim currentFont As Font

    ' Boldes the selected text
    ' NOTE: It leaves any other font style on, 
    '       if applied, untouched. So, you can have bold,
    '       underlined italic -- provided you just use this item.

    If Not _richTxtCtrl.SelectionFont Is Nothing Then
      ' Get the current font
      currentFont = _richTxtCtrl.SelectionFont

      ' Set up the toggle for bold
      Dim newFontStyle As FontStyle
      If _richTxtCtrl.SelectionFont.Bold Then
        newFontStyle = FontStyle.Regular
      Else
        newFontStyle = FontStyle.Bold
      End If
      ' Now add any other style
      ' NOTE: This is added to preserve any other font style set
      If currentFont.Underline Then newFontStyle = newFontStyle Or FontStyle.Underline
      If currentFont.Italic Then newFontStyle = newFontStyle Or FontStyle.Italic

      ' Now reset the font
      _richTxtCtrl.SelectionFont = New Font(currentFont.FontFamily,
                                            currentFont.Size,
                                            newFontStyle)
    End If

  End Sub

  Private Sub _richTxtCtrl_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles _richTxtCtrl.SelectionChanged
    ' Adjusts the toolbar to display the font and size as it appears in the text window
    '  each time the user clicks inside of it

    If _richTxtCtrl.SelectionFont Is Nothing Then Return

    Dim selectionFont As Font = _richTxtCtrl.SelectionFont
    Dim selectionFontFamily As String = selectionFont.FontFamily.Name

    ' Setting the combo text raises its TextChanged; _isLoaded is cleared meanwhile so that
    ' UpdateSelectionFont leaves the selection alone.
    Dim wasLoaded As Boolean = _isLoaded
    _isLoaded = False
    If cboFont.Items.Contains(selectionFontFamily) Then
      cboFont.Text = selectionFontFamily
    End If

    ' CInt rounds half to even, so 10.5 shows as 10 and 11.5 as 12.
    Dim selectionFontSize As Integer = CInt(selectionFont.Size)

    If cboFontSize.Items.Contains(selectionFontSize.ToString) Then
      cboFontSize.Text = selectionFontSize.ToString
    End If
    _isLoaded = wasLoaded

  End Sub

  Private Sub Wait(ByVal showWait As Boolean)
    ' IN:[ByVal showWait as boolean]
    Dim cur As Cursor = Cursors.Default
    If showWait Then cur = Cursors.WaitCursor

    Me.Cursor = cur

  End Sub

  Private Sub _richTxtCtrl__RTFDoubleClick() Handles _richTxtCtrl._RTFDoubleClick
    ' Purpose       :   Returns the doubleclick event to the calling form
    ' Parameters    :   -
    ' Called by     :   Event: RTFDoubleClick on the RTF control instance of the RTFEditor
    ' Object        :   -
    ' Misc.         :   -
    ' Reference     :   -
    ' Date          :   Feb. 11-Aug-08

    RaiseEvent _RTFDoubleClicked(Me, Nothing)

  End Sub
  Private Sub btnAlignCtr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAlignCtr.Click
    ' Align the selection to the center of the screen
    _richTxtCtrl.SelectionAlignment = HorizontalAlignment.Center

  End Sub
  Private Sub btnAlignLeft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAlignLeft.Click
    ' Align the selection to the left of the screen
    _richTxtCtrl.SelectionAlignment = HorizontalAlignment.Left
  End Sub


  Private Sub btnAlignRt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAlignRt.Click
    ' Align the selection to the right of the screen
    _richTxtCtrl.SelectionAlignment = HorizontalAlignment.Right

  End Sub


  Private Sub btnBold_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBold.Click
    ShowBoldText()
  End Sub

  Private Sub btnBullets_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBullets.Click
    ' The bullet indent is reset to 10 every time bullets are turned on.
    _richTxtCtrl.BulletIndent = 10
    _richTxtCtrl.SelectionBullet = True
  End Sub

  Private Sub btnBulletsOff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBulletsOff.Click
    ' Remove bullets from the selected text
    _richTxtCtrl.SelectionBullet = False
  End Sub


  Private Sub btnFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFind.Click
    '   Find a word or phrase by a specified search
    _searchText = ""
    _isUsingFind = True
    FindText()
  End Sub

  Private Sub btnFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFont.Click
    ShowFontColor()

  End Sub

  Private Sub btnReColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReColor.Click
    ApplySelectionColor()
  End Sub

  Private Sub miAddImageFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles miAddImageFile.Click
    AddImage()
  End Sub

  Private Sub miAddImagePaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles miAddImagePaste.Click
    AddImageFromClipboard()
  End Sub
  Private Sub btnIndentLft_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnIndentLft.Click
    LeftIndentText()
  End Sub

  Private Sub btnIndentRt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnIndentRt.Click
    RightIndentText()
  End Sub


  Private Sub btnItalic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnItalic.Click
    ShowItalicText()
  End Sub

  Private Sub btnNormal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnNormal.Click
    ShowNormalText()

  End Sub
  Private Sub btnRedo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRedo.Click
    If _richTxtCtrl.CanRedo Then _richTxtCtrl.Redo()
  End Sub

  Private Sub btnReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReplace.Click
    '   Replace a specified string with another; to flush use empty text
    _searchText = ""
    _replaceText = ""
    _isUsingFind = False
    FindReplaceText()
  End Sub

  Private Sub btnUnderline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUnderline.Click
    ShowUnderlineText()
  End Sub

  Private Sub btnUndo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnUndo.Click
    If _richTxtCtrl.CanUndo Then _richTxtCtrl.Undo()

  End Sub
  Private Sub btnSpace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSpace.Click

    ' PURPOSE       :   Allows the user to set the space between lines

    Dim p As New Point(317, 30)
    ' The menu opens at a fixed point in toolbar coordinates, not beside the button.
    mnuLineSpacing.Show(Me.rtfToolbar, p)
  End Sub


  Private Sub miSpace1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSpace1.Click
    Dim intOffset As Integer
    Dim currentFont As Font = GetCurrentFont()
    Dim intFontSize As Int32 = CInt(currentFont.Size)

    ' PURPOSE       :   Set line spacing, 1 space

    intOffset = 0
    ' Zero removes any offset set by the other two spacing items.
    _richTxtCtrl.SelectionCharOffset = intOffset
  End Sub

  Private Sub miSpace15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSpace15.Click
    Dim intOffset As Integer
    Dim currentFont As Font = GetCurrentFont()
    Dim intFontSize As Int32 = CInt(currentFont.Size)

    ' PURPOSE       :   Set line spacing, 1-1/2 space

    intOffset = CInt((intFontSize / 2)) + 2
    ' The offset is half the whole-point size, rounded half to even, plus 2. 10 pt gives 7, 9 pt
    ' gives 4 + 2 = 6, and 11 pt gives 6 + 2 = 8.
    _richTxtCtrl.SelectionCharOffset = intOffset
  End Sub
  Private Sub miSpace2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSpace2.Click
    Dim intOffset As Integer
    Dim currentFont As Font = GetCurrentFont()

    ' PURPOSE       :   Set line spacing, double space


    intOffset = CInt((currentFont.Size + 2))
    ' Font size plus 2, rounded half to even: 10 pt gives 12, and 10.5 pt gives 12 (12.5 rounds
    ' down).
    _richTxtCtrl.SelectionCharOffset = intOffset
  End Sub

#Region "PrintMethods"

  ' Added Feb. 2008
  Friend Sub PrintRTFText(ByVal rtfText As String)
    ' Purpose   :   Sends the current rtf text string to a printer controlled by the ctrlRTF control
    ' Called by :   dlgMemoEditor, dlgDataEntry3
    ' Notes     :   UsesMargins in the ctrlRTF control (or default settings); we set them in the print preview
    ' Date      :   Feb 11,2008
    Try
      ' Assign the text to print
      _richTxtCtrl.Rtf = rtfText
      ' The given RTF has already replaced the control's content, so whatever the user was editing
      ' is overwritten by the printed text.
      ShowPrintPreview()

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub

  Private Sub ShowPrintPreview()
    ' PURPOSE   :   Displays the print preview for the string
    Try
      ' Margins and orientation are copied from the fields on every preview, so values set through
      ' PrintSettings or OrientationSetting take effect here.
      With PrintDocument1.DefaultPageSettings
        .Margins.Left = _leftMargin
        .Margins.Right = _rightMargin
        .Margins.Top = _topMargin
        .Margins.Bottom = _btmMargin
        .Landscape = (_orientation = 1)
      End With

      With myPreview
        .Document = PrintDocument1
        .WindowState = FormWindowState.Maximized ' E.g., for Maximise the Dialog form
        .OpenPage()
      End With
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  ''' <summary>
  ''' Each print or preview run must restart at character 0; without this reset a second run would
  ''' continue from where the last one stopped.
  ''' </summary>
  Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
      Handles PrintDocument1.BeginPrint
    ' Purpose   :   Initialize the print string
    _nextPrintChar = 0

  End Sub

  Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
      Handles PrintDocument1.PrintPage
    ' Purpose           :   Prints the text one page at a time
    _nextPrintChar = _richTxtCtrl.Print(_nextPrintChar, _richTxtCtrl.TextLength, e)
    ' Print returns the index of the first character that did not fit on the page, so pages keep
    ' being requested until that index reaches TextLength.
    If _nextPrintChar < _richTxtCtrl.TextLength Then
      e.HasMorePages = True
    Else
      e.HasMorePages = False
    End If
  End Sub


#End Region


End Class
