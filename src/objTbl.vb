' Declares the per-instance state of objTbl as fields, with no methods. The state covers
' connection and stored-procedure names, table and field definition strings, parent and child link
' settings, auto-numbering, conditional formatting and storage settings, and references to its
' tables, forms, dialogs and controls. Friend members are reachable from the rest of the assembly,
' while Private ones are reachable only from objTbl's own partial declarations. Strings start
' empty except those set from mData constants, and object references other than _fEdit start as
' Nothing.
Partial Class objTbl

#Region "Property settings"
	Friend _isInitialized As Boolean = False
	Friend _connString As String = ""
	Friend _navStoredProc As String = ""
	Friend _lastParentKey As String = ""
	Friend _isImporting As Boolean = False
	Friend _isBatchEditing As Boolean = False
	''' <summary>
	''' One of the few Booleans that start True, so duplicate checking is on unless it is turned
	''' off.
	''' </summary>
	Friend _checkDuplicates As Boolean = True
	''' <summary>
	''' Defaults to the key field constant in mData, so it only needs setting when the key column
	''' differs; _deleteFld follows the same pattern with the delete field constant.
	''' </summary>
	Friend _keyFld As String = mData.FLD_KEYID
	Friend _deleteFld As String = mData.FLD_DELETE
	Friend _userFilter As String = ""
	Friend _securityFilter As String = ""
	Friend _navFlds As String = ""
	Friend _listTyps As String = ""
	Private _reloadGrid As Boolean = False 'Added [7.17.18]

	Friend _selectedRecordKeyID As String = ""

	Friend _lastRecordKey As String = ""
	Friend _lastRecordID As String = ""


	Friend _origRow As DataRow = Nothing

	Friend _defaultValues As String() = Nothing

	''' <summary>
	''' Declared with Dim, which at class level makes it Private to objTbl.
	''' </summary>
	Dim _listenButtonText As String = "Review Listener History"
	Friend SchedulerIsOpen As Boolean = False


#End Region
#Region "Controls"

	''' <summary>
	''' All three tables start as Nothing and are not created here.
	''' </summary>
	Friend _newTbl As DataTable = Nothing,
		  _navTbl As DataTable = Nothing,
		  _linkTbl As DataTable = Nothing    'switched intLinkTbl from object [5.8.13]

	''' <summary>
	''' WithEvents lets objTbl methods handle these controls' events through Handles clauses. When a
	''' new instance is assigned, those handlers are moved to it.
	''' </summary>
	Friend WithEvents _cFlds As ctrlFlds = Nothing,
		  _cNav As ctrlNav = Nothing

	''' <summary>
	''' _fEdit is the only form created when objTbl is constructed; _fPage and _nEdit stay Nothing
	''' until they are assigned.
	''' </summary>
	Friend WithEvents _fPage As fPage = Nothing,
					  _fEdit As New fEdit,
					  _nEdit As fEdit = Nothing
	Friend WithEvents _nFlds As ctrlFlds = Nothing
	Friend _frmIsOpen As Boolean = False

	Private _navSearchFilter As String = ""  'no entry in control property to reset [8.1.12]

	Friend _customFieldColor As String = ""
	Friend _coloredFields As String = "" '[11.22.16]

	Friend WithEvents _dlg As baseDlg = Nothing
	Friend WithEvents _sheet As ctrlSheet = Nothing
	Friend WithEvents _altDlg As baseDlg = Nothing
	Friend WithEvents _altSheet As ctrlSheet = Nothing
	Friend WithEvents _splitSheet As ctrlSheet = Nothing
#End Region
#Region "Definitions"
#Region "DataTbl fields"
	Friend _tableName As String = ""
	Friend _fldNames As String = ""
	Friend _fldLabels As String = ""
	Friend _fldTypes As String = ""
	Friend _fldLengths As String = ""
	Friend _fldFormats As String = ""
	Friend _fldRequired As String = ""
	Friend _fldVisible As String = ""
	Friend _fldCalcs As String = ""
	Friend _fldControls As String = ""
	Friend _fldButtons As String = ""
	Friend _fldWidths As String = ""
	Friend _fldGroups As String = ""
	Friend _fldSections As String = ""
	Friend _fldLabelsDef As String = ""
	Friend _fldVisibleDef As String = ""
#Region "Non DataTbl fields"

	Friend _fldRequiredXNH As String = ""

	Friend _navigatorFld As String = ""
#End Region

#End Region
	Friend _copyField As String = ""
	Friend _dupCheckFld As String = ""
	Friend _colorFld As String = ""
	Friend _colorFields As String = ""
	''' <summary>
	''' The auto-number field type defaults to the varchar type constant from mData.
	''' </summary>
	Friend _autoNumField As String = "",
		  _autoNumFieldType As String = mData.FLDTYPE_VARCHAR
	Friend _autoNumStart As Integer = 0
	''' <summary>
	''' Incrementing on copy defaults to True, while the item flag defaults to False.
	''' </summary>
	Friend _autoNumIsItem As Boolean = False,
		   _autoNumIncrementOnCopy As Boolean = True '[Default]
	Friend _column2Field As String = ""
	Friend _crossLinkFld As String = "",
		   _restartColumn1Field As String = ""
	Friend _defSort As String = ""
	Friend _allowEditWithoutParentKey As Boolean = False
	Friend _allowEnterToTabDown As Boolean = False
	Friend _enableSectionAddButton As Boolean = False
	Friend _moreOptionsEnableToolbar As Boolean = False
	Friend _imageDirectory As String = ""


	Friend _isEditor As Boolean = True
	Private _loadedFilter As String = ""
	Private _loadedRecordKeyID As String = ""

	Private _useStickyNotes As Boolean = False

	Friend _formTitle As String = ""
	''' <summary>
	''' Both default column widths start at 300.
	''' </summary>
	Friend _defaultColumnWidth As Integer = 300,
		   _defaultColumnWidth2 As Integer = 300

	Friend _filterFields As String = ""


	''' <summary>
	''' Private, so these two flags can be reached only from objTbl's own partial declarations.
	''' </summary>
	Private _isChildTable As Boolean = False,
		_isParentTable As Boolean = False
	Friend _parentTable As String = "",
		   _parentKeyFld As String = "",
		   _parentNavFld As String = "",
		   _parentRecordKeyID As String = "",
		   _childTables As String = ""
	''' <summary>
	''' The array starts as Nothing and is separate from the _childTables string declared above.
	''' </summary>
	Private _childTbls As String() = Nothing
	Friend _optionBtns As String = "",
		   _optionSheetBtns As String = ""
	Friend _newItemOptions As String = ""
	Friend _newItemSelection As String = ""
	Friend _customEditOptions As String = ""

	Friend _altSectionKey As String = ""

	Friend _IsShowingPartialForm As Boolean = False

	Private _clrsDisabled As Boolean = False
	Private _clrValues As String = ""
	Private _clrLabels As String = ""

	Private _lastIndexedDate As String = ""

	Friend _typeAheadFields As String = ""  '[3.3.15]
	Friend _hasTypeAheads As Boolean = False '[5.30.17]
	''' <summary>
	''' Has no initializer, so the array is Nothing until it is assigned.
	''' </summary>
	Private _TAData As TypeAheadLists()

	Private _customLabelList As List(Of String) = Nothing


#Region "old property declarations"


#End Region



	Friend _isValidatingDataEntry As Boolean = False
	Private _recordIsValidated As Boolean = False


	''' <summary>
	''' One Friend declaration covers both String and Boolean members; every flag in it starts False
	''' and every string starts empty.
	''' </summary>
	Friend _condFmtValueField As String = "",
			   _condFormattingEnabled As Boolean = False,
			   _condFmtApplyColorsToBackground As Boolean = False,
			   _condFmtLockFieldValues As Boolean = False,
			   _condFmtFieldNames As String = "",
			   _condFmtFieldValues As String = "",
			   _condFmtFieldColors As String = ""          'Removed As Control [2.5.21]

	''' <summary>
	''' Of these storage fields, only _storageLabel is Private.
	''' </summary>
	Friend _storageField As String = ""
	Private _storageLabel As String = ""
	Friend _storageFolderSetting As String = ""
	Friend _storageFolder As String = "" ' full path


#End Region
End Class
