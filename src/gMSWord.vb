' Automates Microsoft Word through late-bound COM. It checks the spelling or grammar of a text
' box's contents, extracts text from documents, converts RTF and HTML files, saves documents as
' PDF, and fills "[[Tag]]" placeholders in a document with data-row values and with standard date,
' logo and contact tags. Whether Word is available is probed once and cached in shared fields, and
' the methods that call InitializeWordTalker stop early when Word is absent. The conversion and
' merge methods attach to a running Word with GetObject when one exists, otherwise create one, and
' quit only an instance they created. UpdateWordDocumentWithData builds the standard tags with
' LoadTagLists and fills a whole table, while UpdateWordDocumentByRow fills one row into a
' document the caller may keep open across calls.
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Everything here is shared, so the availability cache lives for the whole process and is seen by
''' every caller.
''' </summary>
Friend NotInheritable Class gMSWord

  Private Declare Function CoAllowSetForegroundWindow Lib "ole32.dll" _
      (ByVal pUnk As Object, ByVal lpvReserved As Long) As Long
  ''' <summary>
  ''' Prefix put before the method name in error log entries; it is empty, so a logged entry starts
  ''' with the method name itself.
  ''' </summary>
  Private Shared _myName As String = ""

  ''' <summary>
  ''' Set once WordExists has probed; later calls return the cached _wordExists without starting
  ''' Word again.
  ''' </summary>
  Private Shared _wordVerified As Boolean = False
  Private Shared _wordExists As Boolean = False
  ''' <summary>
  ''' Three-state cache for WordIsEnabled: empty means not checked yet, "0" means unavailable and
  ''' "1" means available.
  ''' </summary>
  Private Shared _wordActive As String = ""

  ''' <summary>
  ''' Sentinel text: a data row whose first column holds exactly this value is skipped by both
  ''' update methods.
  ''' </summary>
  Private Shared _noData As String = "<<NO DATA>>"

  Friend Const USE_WORD As Boolean = True

  '=========================================================================================
  '  WordIsEnabled verifies once whether Word is present on the user's system.
  '
  Friend Shared ReadOnly Property WordIsEnabled As Boolean
    Get
      Dim wordFlg As Boolean = True
      ' "0" is stored before the probe, so a false or failed probe still leaves a cached answer
      ' and later reads never probe again.
      If _wordActive.Length = 0 Then
        _wordActive = "0"
        If InitializeWordTalker(False) Then _wordActive = "1"
      End If
      Return _wordActive = "1"
    End Get

  End Property

  ''' <summary>
  ''' Reports whether Word can be automated, relying on the cached WordExists probe; showErrorMsg
  ''' decides whether a missing Word is reported to the user in a message box, and any exception is
  ''' logged and returned as False.
  ''' </summary>
  Friend Shared Function InitializeWordTalker(Optional showErrorMsg As Boolean = True) As Boolean
    Dim retFlg As Boolean = True
    Dim errMsg As String

    Try
      If Not WordExists() Then
        retFlg = False
        If showErrorMsg Then
          errMsg = "Word is required, but not found, on this system; Spell Checking using Word will be disabled."
          MessageBox.Show(errMsg, "Word Not Found", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
      End If
    Catch ex As Exception
      retFlg = False
      gLogs.WriteErrorLog(_myName + "InitializeWordTalker:" + vbCrLf + ex.Message + vbCrLf + ex.ToString, True, False)
    End Try
    Return retFlg
  End Function

  '  WordExists() tests whether Microsoft Word is installed on this system
  '=================================================================================================
  Private Shared Function WordExists() As Boolean
    ' On Error Resume Next lets GetObject fail when no Word is running, leaving WordApp as Nothing
    ' so that CreateObject is tried; if both fail, the cached result stays False.
    On Error Resume Next
    Dim WordApp As Object

    If Not _wordVerified Then
      WordApp = GetObject(, "word.Application")
      If WordApp Is Nothing Then WordApp = CreateObject("word.application")
      If WordApp IsNot Nothing Then _wordExists = True
      ' The probe instance is quit and its COM reference released so the check does not keep Word
      ' running; GC.Collect lets the remaining runtime wrappers be freed.
      If WordApp IsNot Nothing Then
        WordApp.Quit
        Marshal.ReleaseComObject(WordApp)
        GC.Collect()
      End If
      _wordVerified = True
    End If
    Return _wordExists
  End Function

  '  GetWordVersion() returns zero (0) as default.
  '===========================================================================================
  Friend Shared Function GetWordVersion() As Integer
    Dim WordApp As Object = Nothing
    Dim wordVer As Integer = 0

    Try
      ' A new instance is always created here; Version is a string such as "16.0" that the
      ' assignment converts to its whole major number, and any failure is swallowed by the empty
      ' Catch, leaving 0.
      WordApp = CreateObject("Word.Application")
      wordVer = WordApp.Version
    Catch ex As Exception
    Finally
      ' ReleaseComObject throws when WordApp is still Nothing after a failed CreateObject, so it
      ' sits in its own Try that ignores that case.
      Try
        Marshal.ReleaseComObject(WordApp)
      Catch ex As Exception
        'nothing is intended
      End Try
      GC.Collect()
    End Try
    Return wordVer
  End Function

  '  GetWordExtensionByVersion() 
  '=========================================================================================
  Friend Shared Function GetWordExtensionByVersion() As String
    On Error Resume Next

    Dim wordExt As String = ".doc"
    ' A version of 0 means the lookup failed and keeps the ".doc" default; otherwise 12 and above
    ' choose ".docx", e.g. 16 gives ".docx" and 11 gives ".doc".
    Dim wordVer As Integer = GetWordVersion()

    If wordVer > 0 Then
      'the major version number, e.g. 16
      If wordVer >= 12 Then wordExt = ".docx"
    End If
    Return wordExt
  End Function

  '  SpellOrGrammarCheck() checks the spelling. Changes are made based on the user's input (i.e., Accept all or Ignore).
  '=========================================================================================
  Friend Shared Sub SpellOrGrammarCheck(ByRef TextBoxToCheck As TextBox, runSpellCheck As Boolean)
    Dim WordApp As Object
    Dim WordDoc As Object
    Dim winTop As Long

    ' Nothing happens when Word is unavailable or the text box is empty.
    If Not InitializeWordTalker(False) Then Exit Sub
    If TextBoxToCheck.Text.Length = 0 Then Exit Sub

    WordApp = Nothing
    WordDoc = Nothing

    ' A fresh Word instance is created for every check rather than attaching to a running one, and
    ' it is quit at the end.
    WordApp = CreateObject("Word.Application")
    gUtils.WindowBringToFront("winword")

    ' Add new document and paste the data from the text box
    ' NOTE: The text box and Word document are not being synchronized
    ' (text data can't be pasted directly into a Document object)
    WordDoc = WordApp.Documents.Add

    'Make sure word is keeping its top within screen bounds
    winTop = CLng(WordApp.Top)
    ' WindowState 0 is the normal state, so the Top assignment that follows moves the window; the
    ' earlier Top was saved in winTop and is put back before Quit.
    WordApp.WindowState = 0   'Normal (not Max or Min)
    WordApp.Top = -3000
    WordApp.Visible = True

    WordApp.Activate()

    ' Text reaches the document through the clipboard and Paste, which overwrites whatever the
    ' clipboard held before.
    Clipboard.SetDataObject(TextBoxToCheck.Text)

    With WordDoc
      .Content.Paste()
      .Activate()

      If runSpellCheck = True Then
        ' CheckSpelling or CheckGrammar runs Word's own checking dialog over the pasted content
        ' before the document is copied and closed.
        .CheckSpelling()
      Else
        .CheckGrammar()
      End If
      .Content.Copy()
      Clipboard.SetDataObject(TextBoxToCheck.Text)

      'the file on close will be discarded
      .Saved = True
      .Close()
    End With
    WordDoc = Nothing

    WordApp.Visible = False
    WordApp.Top = winTop
    WordApp.Quit()
    WordApp = Nothing

  End Sub

  '  ReadTextFromDocument() reads a Word doc internally for text that the caller needs.
  ' Tables are converted to text; when textToFind is given, the text around each occurrence
  ' is returned as a comma-separated list.
  '=======================================================================================================
  Friend Shared Function ReadTextFromDocument(filePath As String, Optional textToFind As String = "", Optional additionalCharsBefore As Integer = 0,
                                            Optional additionalCharsAfter As Integer = 0) As String
    ' The result is the whole document text when textToFind is empty or not present, the
    ' comma-joined snippets when it is found, and an empty string when Word is unavailable or the
    ' document does not open.
    Dim retValue As String = ""
    On Error Resume Next

    Dim wordCnt As Integer = 0

    If InitializeWordTalker(False) Then
      Dim WordApp As Object = Nothing
      ' This always creates its own instance, which is quit after an opened document has been
      ' closed.
      WordApp = CreateObject("word.application")
      WordApp.Application.ScreenUpdating = False
      Dim WordDoc As Object = Nothing
      ' The document is opened writable, but it is closed without saving below, so the table
      ' conversion is never written back to the file.
      WordDoc = WordApp.Documents.Open(FileName:=filePath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
                                       PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")

      If Not (WordDoc Is Nothing) Then
        WordApp.WindowState = 0   'Normal (not Max or Min)
        WordApp.Top = -3000
        WordApp.Application.Visible = False
        ' Make temp. table cells legible

        For wordCnt = 1 To WordDoc.Tables.Count
          ' Converting each table to text makes its cell contents appear in Content.Text as
          ' ordinary text.
          WordDoc.Tables(wordCnt).ConvertToText(" ", True)
        Next

        ' The text is read after the conversion, so table contents are part of both the returned
        ' text and the search.
        retValue = WordDoc.Content.Text

        ' The search ignores case throughout: both sides are lowered before Contains and IndexOf.
        If (retValue.Length > 0) And (textToFind.Length > 0) And retValue.ToLower.Contains(textToFind.ToLower) Then
          Dim docTxt As String = retValue
          Dim pgCnt As Integer
          Dim foundTxt As String
          Dim foundTxts As New ArrayList
          Dim pgsWithText As String = ""
          Dim idxBefore As Integer

          ' Each pass finds the next occurrence in docTxt, cuts a snippet around it and then drops
          ' the consumed prefix, so docTxt shrinks until no match remains.
          While docTxt.Length > 0
            idxBefore = docTxt.ToLower.IndexOf(textToFind.ToLower)
            If (idxBefore > -1) Then
              If additionalCharsBefore > 0 Then
                ' The start moves back only when more than additionalCharsBefore characters come
                ' before the match; e.g. a match at index 4 with 2 requested starts at index 2,
                ' but with 4 requested it stays at 4.
                If idxBefore > additionalCharsBefore Then idxBefore -= additionalCharsBefore
              End If
              foundTxt = docTxt.Substring(idxBefore)
              Dim pgTxt As String = ""
              Dim pgCharCnt As Integer = 0
              ' Characters are added one at a time until the snippet contains textToFind, and the
              ' character that completes the match counts as the first of additionalCharsAfter, so
              ' 3 adds 2 more characters; e.g. in "abc KEY xyz" with "key", 0 before and 3 after,
              ' the snippet grows to "KEY x".
              For pgCnt = 0 To foundTxt.Length - 1
                Dim addStr As String = foundTxt.Substring(pgCnt, 1)
                pgTxt += addStr
                If pgTxt.ToLower.Contains(textToFind.ToLower) Then
                  If additionalCharsAfter > 0 Then
                    pgCharCnt += 1
                    If pgCharCnt = additionalCharsAfter Then Exit For
                  Else
                    Exit For
                  End If
                End If
              Next
              ' Trim strips surrounding whitespace, so a snippet can come back shorter than the
              ' characters requested before and after.
              pgTxt = pgTxt.Trim
              If pgTxt.Length > 0 Then
                foundTxts.Add(pgTxt)
                ' The next search starts after the snippet: in the example, 5 + 4 = 9 characters
                ' are dropped, leaving "yz", where no further match is found.
                If docTxt.Length > (pgTxt.Length + idxBefore) Then
                  docTxt = docTxt.Substring(pgTxt.Length + idxBefore)
                Else
                  Exit While
                End If
              End If
            Else
              Exit While
            End If
          End While

          If foundTxts.Count > 0 Then
            ' Snippets are joined with ", " and commas at either end are trimmed, so ["KEY x",
            ' "KEY y"] becomes "KEY x, KEY y"; the two Replace calls collapse doubled commas
            ' produced by snippets that end in a comma.
            For Each foundTxt In foundTxts
              foundTxt = foundTxt.Trim
              If foundTxt.Length > 0 Then
                pgsWithText &= foundTxt & ", "
              End If
            Next
            pgsWithText = pgsWithText.Trim
            retValue = pgsWithText.TrimStart(","c)
            retValue = retValue.TrimEnd(","c)
            retValue = retValue.Replace(",,", ",")
            retValue = retValue.Replace(",,", ",")

          Else
            retValue = ""
          End If
          foundTxts.Clear()
        End If

        ' Close(False) discards every change, including the converted tables.
        WordDoc.Close(False)
        WordDoc = Nothing
        WordApp.Application.ScreenUpdating = True
        WordApp.Top = 0
        WordApp.Quit()
        If WordApp IsNot Nothing Then
          Marshal.ReleaseComObject(WordApp)
          GC.Collect()
        End If
      End If
    End If
    Return retValue
  End Function

#Region " Convert.RTF_to.Word; Update.WordDoc.Data "

  '  ConvertRTFDocToWord() 
  '=============================================================================================================
  Friend Shared Function ConvertRTFDocToWord(ByVal rtfFilePath As String, ByVal docFilePath As String,
                        Optional ByVal printSettings As String = "", Optional ByVal pgOrientation As Integer = 0,
                        Optional ByVal insertTitle As String = "", Optional ByVal insertFont As System.Drawing.Font = Nothing) As Boolean
    ' Opens rtfFilePath, applies the orientation, optional margins and an optional title, and
    ' saves the result to docFilePath as a Word document or a PDF. The return value is whether
    ' docFilePath exists afterwards, and the RTF source is deleted only when it does.
    On Error Resume Next
    Dim retValue As Boolean = True
    Dim wordAppAlready As Boolean = False

    Dim WordApp As Object
    Dim WordDoc As Object = Nothing

    ' GetObject reuses a running Word, and a new instance is created only when none is running;
    ' wordAppAlready marks that case so that Quit runs only for an instance created here.
    WordApp = GetObject(, "word.Application")
    If WordApp Is Nothing Then
      WordApp = CreateObject("word.application")
      wordAppAlready = True
    End If

    If Not (WordApp Is Nothing) Then
      WordDoc = WordApp.Documents.Open(FileName:=rtfFilePath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
                                       PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")
      If (WordDoc IsNot Nothing) Then
        ' pgOrientation goes straight to Word's PageSetup.Orientation, where the default 0 is
        ' portrait.
        WordDoc.PageSetup.Orientation = pgOrientation

        If printSettings.Length > 0 Then
          ' printSettings must hold exactly four pipe-separated integers, in the order right,
          ' left, top, bottom, in hundredths of an inch; any other count is ignored.
          Dim arrSettings() As String = printSettings.Split("|")
          If arrSettings IsNot Nothing Then
            If arrSettings.Length = 4 Then
              ' Each value is divided by 100 to get inches and multiplied by 72 to get points:
              ' "100|100|50|50" gives right and left margins of 72 points and top and bottom
              ' margins of 36.
              Dim RightMargin As Double = (CInt(arrSettings(0)) / 100)
              Dim LeftMargin As Double = (CInt(arrSettings(1)) / 100)
              Dim TopMargin As Double = (CInt(arrSettings(2)) / 100)
              Dim BottomMargin As Double = (CInt(arrSettings(3)) / 100)
              With WordDoc.PageSetup
                .TopMargin = (TopMargin * 72)
                .BottomMargin = (BottomMargin * 72)
                .LeftMargin = (LeftMargin * 72)
                .RightMargin = (RightMargin * 72)
              End With
            End If
            arrSettings = Nothing
          End If
        End If

        If insertTitle.Length > 0 Then
          ' Without a font, the title defaults to Arial 12 bold.
          If insertFont Is Nothing Then insertFont = New System.Drawing.Font("Arial", 12, System.Drawing.FontStyle.Bold)
          Dim oPara1 As Object = Nothing
          Dim rng As Object = Nothing
          ' An empty paragraph is appended first, and the title is written only when the document
          ' then has more than one paragraph; it goes into a new first paragraph, which takes the
          ' font's name, size, bold and underline.
          rng = WordDoc.Paragraphs.Add
          If WordDoc.Paragraphs.Count > 1 Then
            WordDoc.Paragraphs(1).Range.InsertParagraphBefore()
            WordDoc.Paragraphs(1).Range.InsertBefore(insertTitle)
            WordDoc.Paragraphs(1).Range.Font.Name = insertFont.Name
            WordDoc.Paragraphs(1).Range.Font.Size = insertFont.Size
            WordDoc.Paragraphs(1).Range.Font.Bold = insertFont.Bold
            WordDoc.Paragraphs(1).Range.Font.Underline = insertFont.Underline
          End If
        End If

        ' Contains is tested first, so ".docx" paths also take the format-12 branch; a path
        ' matching neither test is not saved at all.
        If docFilePath.ToLower.Contains(".doc") Then
          'FileFormat 12 = Word document (.docx)
          WordDoc.SaveAs2(FileName:=docFilePath, FileFormat:=12, LockComments:=False, Password:="", AddToRecentFiles:=False,
                          SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False, CompatibilityMode:=15)

        ElseIf docFilePath.ToLower.EndsWith(".pdf") Then
          'FileFormat 17 = PDF
          WordDoc.SaveAs2(FileName:=docFilePath, FileFormat:=17, LockComments:=False, Password:="", AddToRecentFiles:=False,
                          SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False, CompatibilityMode:=15)
        End If

        WordDoc.Close()
      End If
    End If
    ' Success depends only on the output file existing, so a file left at docFilePath by an
    ' earlier run also counts.
    retValue = System.IO.File.Exists(docFilePath)
    If retValue Then
      If System.IO.File.Exists(rtfFilePath) Then System.IO.File.Delete(rtfFilePath)
    End If

    If WordDoc IsNot Nothing Then
      Marshal.ReleaseComObject(WordDoc)
      WordDoc = Nothing
    End If

    If wordAppAlready = True Then
      If WordApp IsNot Nothing Then
        WordApp.Quit()
        Marshal.ReleaseComObject(WordApp)
        GC.Collect()
      End If
    End If
    Return retValue
  End Function
  ''' <summary>
  ''' Follows the same attach-or-create pattern as ConvertRTFDocToWord: opens htmlPath, saves it as
  ''' RTF to rftFilePath with TrueType fonts embedded, deletes the HTML source once the RTF exists,
  ''' and returns that existence check.
  ''' </summary>
  Friend Shared Function ConvertHTMLDocToRTF(htmlPath As String, rftFilePath As String) As Boolean
    On Error Resume Next
    Dim retValue As Boolean = True
    Dim wordAppAlready As Boolean = False

    Dim WordApp As Object
    Dim WordDoc As Object = Nothing

    WordApp = GetObject(, "word.Application")
    If WordApp Is Nothing Then
      WordApp = CreateObject("word.application")
      wordAppAlready = True
    End If

    If Not (WordApp Is Nothing) Then
      WordDoc = WordApp.Documents.Open(FileName:=htmlPath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
                                       PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")
      If (WordDoc IsNot Nothing) Then
        'FileFormat 6 = RTF
        WordDoc.SaveAs2(FileName:=rftFilePath, FileFormat:=6, LockComments:=False, Password:="", AddToRecentFiles:=False,
                        WritePassword:="", ReadOnlyRecommended:=False, EmbedTrueTypeFonts:=True, SaveNativePictureFormat:=True, SaveFormsData:=False,
                        SaveAsAOCELetter:=False, CompatibilityMode:=0)

        WordDoc.Close()
      End If
    End If

    retValue = System.IO.File.Exists(rftFilePath)
    If retValue Then
      If System.IO.File.Exists(htmlPath) Then System.IO.File.Delete(htmlPath)
    End If

    If WordDoc IsNot Nothing Then
      Marshal.ReleaseComObject(WordDoc)
      WordDoc = Nothing
    End If

    If wordAppAlready = True Then
      If WordApp IsNot Nothing Then
        WordApp.Quit()
        Marshal.ReleaseComObject(WordApp)
        GC.Collect()
      End If
    End If
    Return retValue
  End Function

  '  LoadTagLists() fills the standard tags and their values.
  '=====================================================================================
  Private Shared Sub LoadTagLists(ByRef tagList As ArrayList, ByRef valList As ArrayList)
    Dim infoCnt As Integer = 0

    ' Both lists are rebuilt and handed back through ByRef, and they stay index-aligned: 2 date
    ' tags, 4 image tags and 10 info tags, for 16 pairs in all.
    tagList = New ArrayList
    valList = New ArrayList

    tagList.Add("[[Short Date]]")
    ' These named formats follow the current culture's short and long date patterns for today's
    ' date at the time of the call.
    valList.Add(Format(Date.Today, "Short Date"))

    tagList.Add("[[Long Date]]")
    valList.Add(Format(Date.Today, "Long Date"))

    'company logos
    For infoCnt = 1 To 4
      tagList.Add("[[Image" & infoCnt.ToString & "]]")
      ' The update methods treat an [[Image]] tag's value as the path of a picture file, and only
      ' remove the tag when that path is empty or missing.
      valList.Add(gBase.CompanyLogoByIndex(infoCnt))
    Next

    For infoCnt = 1 To 10    'contact info
      tagList.Add("[[InfoText" & infoCnt.ToString & "]]")
      valList.Add(gBase.CompanyInfoByIndex(infoCnt))
    Next

  End Sub

  '  UpdateWordDocumentWithData() -replaces the merge field tags in a Word document with the values of each
  '   row in dtTbl, and the standard tags with their values.
  '=================================================================================================================================================
  Friend Shared Function UpdateWordDocumentWithData(ByVal docFilePath As String, ByRef dtTbl As DataTable, ByVal mergeFldNames As String,
                        ByVal mergeFldTypes As String, Optional ByVal saveAsPDF As Boolean = False) As Boolean
    ' mergeFldNames and mergeFldTypes are pipe-separated and need the same number of parts, since
    ' one index walks the names, raw types and format strings together.
    On Error Resume Next
    Dim retValue As Boolean = True
    Dim priorTop As Integer
    Dim wordAppAlready As Boolean = False

    Dim objApp As Object
    Dim docFldStartTag As String = "[["
    Dim docFldEndTag As String = "]]"
    Dim headTagList As ArrayList = Nothing
    Dim headValueList As ArrayList = Nothing
    Dim objDoc As Object = Nothing
    Dim tblFldNames(0) As String
    Dim rowIndex As Integer = -1
    ' mrgFldNames keeps the bare column names used to read rows, while tblFldNamesAll is wrapped
    ' into the tags searched for in the document; likewise fldTypes keeps the raw types for the
    ' image test, while tblFldTypesAll becomes format strings.
    Dim mrgFldNames() As String = mergeFldNames.Split("|")
    Dim tblFldNamesAll() As String = mergeFldNames.Split("|")
    Dim fldTypes() As String = mergeFldTypes.Split("|")
    Dim tblFldTypesAll() As String = mergeFldTypes.Split("|")
    Dim idx As Integer = 0
    Dim fldIdx As Integer = 0
    Dim rowCnt As Integer = 0

    wordAppAlready = False
    ' Attaches to a running Word or creates one; wordAppAlready marks a created instance.
    objApp = GetObject(, "word.Application")
    If objApp Is Nothing Then
      objApp = CreateObject("word.application")
      wordAppAlready = True
    End If

    priorTop = objApp.Top
    'Make sure word is keeping its top within screen bounds
    objApp.WindowState = 0   'Normal (not Max or Min)
    objApp.Top = -3000
    objApp.Visible = True
    objApp.Activate()

    LoadTagLists(headTagList, headValueList)

    ' Setup Forms field tags with beginning and ending brackets
    For idx = 0 To tblFldNamesAll.GetUpperBound(0)
      ' A column named Amount becomes the tag [[Amount]].
      tblFldNamesAll(idx) = docFldStartTag & tblFldNamesAll(idx) & docFldEndTag
    Next

    ' Database type names become .NET format strings: with "n2", NUMERIC 1234.5 prints as 1,234.50
    ' under an English culture, "n0" drops decimals for INT, DATE and DATETIME use the short date
    ' "d", TIME uses the short time "t", and any other type is inserted with plain ToString.
    For idx = 0 To tblFldTypesAll.GetUpperBound(0)
      Select Case tblFldTypesAll(idx)
        Case "NUMERIC", "DECIMAL"
          tblFldTypesAll(idx) = "n2"
        Case "INT", "BIGINT"
          tblFldTypesAll(idx) = "n0"
        Case "DATE", "DATETIME"
          tblFldTypesAll(idx) = "d"
        Case "TIME"
          tblFldTypesAll(idx) = "t"
        Case Else
          tblFldTypesAll(idx) = ""
      End Select
    Next

    ' Open the Word document

    If Not (objApp Is Nothing) Then
      objDoc = objApp.Documents.Open(FileName:=docFilePath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
                                       PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")
      If (objDoc IsNot Nothing) Then
        If dtTbl IsNot Nothing Then
          Dim drow As DataRow
          ' Each row's values are written into the same open document, one row after another, with
          ' a progress message showing the running row number.
          For Each drow In dtTbl.Rows
            rowCnt += 1
            If Not drow(0).ToString = _noData Then
              gWait.ShowProgressBar("Please wait... updating document " & rowCnt.ToString & "...")

              ' Update field tags with data values
              For fldIdx = 0 To tblFldNamesAll.GetUpperBound(0)
                Dim strTxt As String = ""
                Dim picPath As String = ""

                Select Case fldTypes(fldIdx).ToUpper
                  Case mData.FLDTYPE_IMAGE
                    'need to insert an image in place of the tag
                    If Not (drow(mrgFldNames(fldIdx)) Is System.DBNull.Value) Then
                      Dim imgBytes() As Byte = drow(mrgFldNames(fldIdx))
                      If imgBytes IsNot Nothing Then
                        If imgBytes.Length > 0 Then
                          picPath = gFiles.CreateTempDirTempFile(".bmp", "", "")
                          File.WriteAllBytes(picPath, imgBytes)
                          imgBytes = Nothing
                          If File.Exists(picPath) Then
                            'put the image into the doc'
                            With objDoc.Range
                              .Find.ClearFormatting()
                              .Find.Text = tblFldNamesAll(fldIdx)
                              While .Find.Execute
                                .MoveRight()
                                'set the range and replace the tag with the picture
                                .Find.Range.Select()
                                ' LinkToFile False with SaveWithDocument True embeds the picture,
                                ' so the document does not depend on the temporary file.
                                .InlineShapes.AddPicture(FileName:=picPath, LinkToFile:=False, SaveWithDocument:=True)
                                Exit While
                              End While
                            End With
                          End If
                          strTxt = ""
                          picPath = ""
                        End If
                      End If
                    End If

                  Case Else
                    'format the text string appropriately, if necessary
                    picPath = ""
                    ' A DBNull value becomes an empty string through ToString or the format call,
                    ' so its tag is blanked.
                    If Not (drow(mrgFldNames(fldIdx)) Is Nothing) Then
                      If (tblFldTypesAll(fldIdx).Length > 0) Then
                        strTxt = String.Format("{0:" & tblFldTypesAll(fldIdx) & "}", drow(mrgFldNames(fldIdx)))
                      Else
                        strTxt = drow(mrgFldNames(fldIdx)).ToString
                      End If
                    End If
                End Select

                ' Word's Find replacement text is limited to 255 characters, so longer values are
                ' put on the clipboard and "^c" tells Word to insert the clipboard contents
                ' instead.
                If strTxt.Length >= 255 Then
                  Clipboard.SetText(strTxt)
                  strTxt = "^c"
                End If
                With objDoc.Range.Find
                  'search for the field tag in the Word text and replace it with the text
                  .Text = tblFldNamesAll(fldIdx)
                  .Replacement.Text = strTxt
                  .Forward = True
                  .Wrap = 1   'wdFindContinue
                  .Format = False
                  .MatchCase = False
                  .MatchWholeWord = False
                  .MatchWildcards = False
                  .MatchSoundsLike = False
                  .MatchAllWordForms = False
                  ' Replace 2 replaces every occurrence, and Wrap 1 continues from the start of
                  ' the document, so the tag is cleared everywhere in one call.
                  .Execute(Replace:=2)
                End With
              Next

              ' Update standard tags with data values
              For fldIdx = 0 To headTagList.Count - 1
                Dim strTxt As String = ""
                Dim picPath As String
                ' Standard tags use the LoadTagLists values: image tags get their picture file
                ' inserted the same way as image columns, and every other tag is replaced by its
                ' text value.
                If headTagList(fldIdx).ToString.StartsWith("[[Image") Then
                  'need to insert an image in place of the tag
                  picPath = headValueList(fldIdx).ToString
                  ' When the image path is empty or the file is missing, strTxt stays empty and
                  ' the tag is simply removed.
                  If picPath.Length > 0 Then
                    If System.IO.File.Exists(picPath) Then
                      'put the image into the doc'
                      With objDoc.Range
                        .Find.ClearFormatting()
                        .Find.Text = headTagList(fldIdx).ToString
                        While .Find.Execute
                          .MoveRight()
                          'set the range and replace the tag with the picture
                          .Find.Range.Select()
                          .InlineShapes.AddPicture(FileName:=picPath, LinkToFile:=False, SaveWithDocument:=True)
                          Exit While
                        End While
                      End With
                      picPath = ""
                      strTxt = ""
                    End If
                  End If
                Else
                  If headTagList(fldIdx).ToString.Length > 0 Then strTxt = headValueList(fldIdx).ToString
                End If

                With objDoc.Range.Find
                  'search for the field tag in the Word text and replace it with the fields value
                  .Text = headTagList(fldIdx).ToString
                  .Replacement.Text = strTxt
                  .Forward = True
                  .Wrap = 1   'wdFindContinue
                  .Format = False
                  .MatchCase = False
                  .MatchWholeWord = False
                  .MatchWildcards = False
                  .MatchSoundsLike = False
                  .MatchAllWordForms = False
                  .Execute(Replace:=2)
                End With
              Next
            End If
          Next
        End If

        'SAVE DOCUMENT'
        Err.Clear()
        ' Err was cleared just before, so only a failure while saving makes the result False;
        ' errors swallowed during the replacements do not count. The non-PDF branch saves the
        ' changes over docFilePath itself.
        If saveAsPDF Then
          ' The extension is swapped for .pdf, e.g. letter.docx becomes letter.pdf in the same
          ' folder.
          docFilePath = docFilePath.Substring(0, docFilePath.LastIndexOf("."))
          docFilePath &= ".pdf"
          'FileFormat 17 = PDF
          objDoc.SaveAs2(FileName:=docFilePath, FileFormat:=17, LockComments:=False, Password:="", AddToRecentFiles:=False,
                         SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False, CompatibilityMode:=15)
        Else
          'And clean up my mess
          objDoc.Close(SaveChanges:=True)
        End If
        If Err.Number <> 0 Then retValue = False
      End If
    End If

    ' The result is False when the document could not be opened or saved.
    retValue = retValue AndAlso (objDoc IsNot Nothing)
    If Not (objDoc Is Nothing) Then
      Marshal.ReleaseComObject(objDoc)
      objDoc = Nothing
    End If

    ' Word is hidden and its Top is restored; an instance created here is then quit and released,
    ' while an attached one is made visible again.
    objApp.Visible = False
    objApp.Top = priorTop
    If wordAppAlready Then
      If Not (objApp Is Nothing) Then
        objApp.Quit()
        Marshal.ReleaseComObject(objApp)
        GC.Collect()
      End If
    Else
      objApp.Visible = True
    End If

    Erase tblFldNames
    Erase mrgFldNames
    Erase tblFldNamesAll
    Erase fldTypes
    Erase tblFldTypesAll
    headTagList = Nothing
    headValueList = Nothing

    gWait.ShowProgressBar("")
    Return retValue
  End Function
  '  UpdateWordDocumentByRow() -replaces the merge field tags in a Word document with the values of thisRow,
  '   and the standard tags with their values; the document is opened and saved here when docFilePath is given.
  '=================================================================================================================================================
  Friend Shared Function UpdateWordDocumentByRow(ByRef objApp As Object, ByRef objDoc As Object, ByRef thisRow As DataRow, ByRef dataFlds() As String,
                       ByRef mergeFlds() As String, ByRef mergeTyps() As String, ByRef dataFmts() As String, ByRef stdTagList As ArrayList,
                        ByRef tagValList As ArrayList, Optional ByVal saveAsPDF As Boolean = False, Optional ByVal docFilePath As String = "") As Boolean
    ' Fills one row into a document using parallel arrays that share one index: dataFlds holds the
    ' column names, mergeFlds the full tags searched in the document, mergeTyps the raw types and
    ' dataFmts the format strings. Because objApp and objDoc are ByRef, a caller can pass Nothing
    ' for objApp once and reuse the instance handed back for later rows.
    On Error Resume Next
    Dim retValue As Boolean = True
    Dim docAlreadyOpen As Boolean = False
    Dim objAppAlready As Boolean = False
    Dim fldIdx As Integer = 0

    ' Word is looked up only when the caller passes none, and objAppAlready records that this call
    ' created it.
    If objApp Is Nothing Then
      objApp = GetObject(, "word.Application")
      If objApp Is Nothing Then
        objApp = CreateObject("word.application")
        objAppAlready = True
      End If
    End If

    If Not (objApp Is Nothing) Then
      objApp.Application.ScreenUpdating = False
      ' DisplayAlerts 0 suppresses Word's prompts while the document is processed; it is set back
      ' to -1 before this call quits an instance it created.
      objApp.DisplayAlerts = 0
      objApp.Application.Visible = False

      ' docAlreadyOpen becomes True only when this call opens the document from docFilePath; that
      ' decides whether this call saves, closes and quits, or leaves all of it to the caller.
      If (objDoc Is Nothing) And (docFilePath.Length > 0) Then
        docAlreadyOpen = True
        objDoc = objApp.Documents.Open(FileName:=docFilePath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
                                       PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")
      End If

      If objDoc IsNot Nothing Then
        If (thisRow IsNot Nothing) Then
          ' A sentinel row skips the replacements, but a document opened here is still saved; a
          ' Nothing row skips both.
          If Not thisRow(0).ToString = _noData Then
            ' Update field tags with data values
            For fldIdx = 0 To mergeFlds.GetUpperBound(0)
              Dim strTxt As String = ""
              Dim picPath As String = ""

              Select Case mergeTyps(fldIdx).ToUpper
                ' Image and text handling match UpdateWordDocumentWithData, except that the tags
                ' arrive ready-made in mergeFlds and the formats come from dataFmts.
                Case mData.FLDTYPE_IMAGE
                  'need to insert an image in place of the tag
                  If Not (thisRow(dataFlds(fldIdx)) Is System.DBNull.Value) Then
                    Dim imgBytes() As Byte = thisRow(dataFlds(fldIdx))
                    If imgBytes IsNot Nothing Then
                      If imgBytes.Length > 0 Then
                        picPath = gFiles.CreateTempDirTempFile(".bmp", "", "")
                        File.WriteAllBytes(picPath, imgBytes)
                        imgBytes = Nothing
                        If File.Exists(picPath) Then
                          'put the image into the doc'
                          With objDoc.Range
                            .Find.ClearFormatting()
                            .Find.Text = mergeFlds(fldIdx)
                            While .Find.Execute
                              .MoveRight()
                              'set the range and replace the tag with the picture
                              .Find.Range.Select()
                              .InlineShapes.AddPicture(FileName:=picPath, LinkToFile:=False, SaveWithDocument:=True)
                              Exit While
                            End While
                          End With
                        End If
                        strTxt = ""
                        picPath = ""
                      End If
                    End If
                  End If

                Case Else
                  'format the text string appropriately, if necessary
                  picPath = ""
                  If Not (thisRow(dataFlds(fldIdx)) Is Nothing) Then
                    If (dataFmts(fldIdx).Length > 0) Then
                      strTxt = String.Format("{0:" & dataFmts(fldIdx) & "}", thisRow(dataFlds(fldIdx)))
                    Else
                      strTxt = thisRow(dataFlds(fldIdx)).ToString
                    End If
                  End If
              End Select

              If strTxt.Length >= 255 Then
                Clipboard.SetText(strTxt)
                strTxt = "^c"
              End If
              With objDoc.Range.Find
                'search for the field tag in the Word text and replace it with the text
                .Text = mergeFlds(fldIdx)
                .Replacement.Text = strTxt
                .Forward = True
                .Wrap = 1   'wdFindContinue
                .Format = False
                .MatchCase = False
                .MatchWholeWord = False
                .MatchWildcards = False
                .MatchSoundsLike = False
                .MatchAllWordForms = False
                .Execute(Replace:=2)
              End With
            Next

            ' Update standard tags with data values
            If stdTagList IsNot Nothing Then
              ' Standard tags are optional here: passing Nothing for stdTagList leaves them in the
              ' document, and tagValList must line up with it index for index.
              For fldIdx = 0 To stdTagList.Count - 1
                Dim strTxt As String = ""
                Dim picPath As String
                If stdTagList(fldIdx).ToString.StartsWith("[[Image") Then
                  'need to insert an image in place of the tag
                  picPath = tagValList(fldIdx).ToString
                  If picPath.Length > 0 Then
                    If System.IO.File.Exists(picPath) Then
                      'put the image into the doc'
                      With objDoc.Range
                        .Find.ClearFormatting()
                        .Find.Text = stdTagList(fldIdx).ToString
                        While .Find.Execute
                          .MoveRight()
                          'set the range and replace the tag with the picture
                          .Find.Range.Select()
                          .InlineShapes.AddPicture(FileName:=picPath, LinkToFile:=False, SaveWithDocument:=True)
                          Exit While
                        End While
                      End With
                      picPath = ""
                      strTxt = ""
                    End If
                  End If
                Else
                  If stdTagList(fldIdx).ToString.Length > 0 Then strTxt = tagValList(fldIdx).ToString
                End If

                With objDoc.Range.Find
                  'search for the field tag in the Word text and replace it with the fields value
                  .Text = stdTagList(fldIdx).ToString
                  .Replacement.Text = strTxt
                  .Forward = True
                  .Wrap = 1   'wdFindContinue
                  .Format = False
                  .MatchCase = False
                  .MatchWholeWord = False
                  .MatchWildcards = False
                  .MatchSoundsLike = False
                  .MatchAllWordForms = False
                  .Execute(Replace:=2)
                End With
              Next
            End If
          End If

          If docAlreadyOpen Then
            'SAVE DOCUMENT'
            Err.Clear()
            If saveAsPDF Then
              ' As in the table version, the extension becomes .pdf, e.g. report.docx becomes
              ' report.pdf; without the PDF option, the changes are written over docFilePath when
              ' the document is closed.
              docFilePath = docFilePath.Substring(0, docFilePath.LastIndexOf("."))
              docFilePath &= ".pdf"
              'FileFormat 17 = PDF
              objDoc.SaveAs2(FileName:=docFilePath, FileFormat:=17, LockComments:=False, Password:="", AddToRecentFiles:=False,
                             SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False, CompatibilityMode:=15)
            Else
              'And clean up my mess
              objDoc.Close(SaveChanges:=True)
            End If
            If Err.Number <> 0 Then retValue = False
          End If
        End If
      End If
      ' The result is also False when no document was available.
      retValue = retValue AndAlso (objDoc IsNot Nothing)
    End If

    If docAlreadyOpen Then
      If Not (objDoc Is Nothing) Then
        ' Closing without saving releases a document opened here, including one the PDF branch
        ' left open.
        objDoc.Close(SaveChanges:=False)
        Marshal.ReleaseComObject(objDoc)
        objDoc = Nothing
      End If

      ' Word is quit only when this call both opened the document and created the instance.
      If objAppAlready Then
        If Not (objApp Is Nothing) Then
          objApp.DisplayAlerts = -1
          objApp.Quit()
          Marshal.ReleaseComObject(objApp)
          GC.Collect()
        End If
      End If
    End If
    Return retValue

  End Function
  ''' <summary>
  ''' Opens wordDocPath in a running or newly created Word, saves it as PDF to pdFilePath and
  ''' returns whether that file exists. Unlike the conversion methods, it leaves the source file in
  ''' place, and it quits Word only when it created the instance.
  ''' </summary>
  Friend Shared Function PrintWordDocToPDF(wordDocPath As String, pdFilePath As String) As Boolean
    On Error Resume Next
    Dim retValue As Boolean = True
    Dim wordAppAlready As Boolean = False

    Dim WordApp As Object
    Dim WordDoc As Object = Nothing

    WordApp = GetObject(, "word.Application")
    If WordApp Is Nothing Then
      WordApp = CreateObject("word.application")
      wordAppAlready = True
    End If

    If Not (WordApp Is Nothing) Then
      WordDoc = WordApp.Documents.Open(FileName:=wordDocPath, ConfirmConversions:=False, ReadOnly:=False, AddToRecentFiles:=False, PasswordDocument:="",
                                       PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=0, XMLTransform:="")
      If (WordDoc IsNot Nothing) Then
        'FileFormat 17 = PDF
        WordDoc.SaveAs2(FileName:=pdFilePath, FileFormat:=17, LockComments:=False, Password:="", AddToRecentFiles:=False,
                        WritePassword:="", ReadOnlyRecommended:=False, EmbedTrueTypeFonts:=True, SaveNativePictureFormat:=True, SaveFormsData:=False,
                        SaveAsAOCELetter:=False, CompatibilityMode:=0)

        WordDoc.Close()
      End If
    End If

    ' A PDF already present at pdFilePath also makes the result True.
    retValue = System.IO.File.Exists(pdFilePath)

    If WordDoc IsNot Nothing Then
      Marshal.ReleaseComObject(WordDoc)
      WordDoc = Nothing
    End If

    If wordAppAlready = True Then
      If WordApp IsNot Nothing Then
        WordApp.Quit()
        Marshal.ReleaseComObject(WordApp)
        GC.Collect()
      End If
    End If
    Return retValue

  End Function
#End Region

End Class
