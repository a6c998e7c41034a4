' Declares the events the control raises and the settings callers push into it, most of them
' write-only setters that store a value in a field of the class. Two setters parse strings: one
' turns numeric text into a color, the other splits a pipe-separated list into bare field names.
' The page mode setter also recomputes a cached flag on every assignment.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports DataReports.Design
Imports System.Object

Partial Friend Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    Friend Event _ScannerTXTFileInfoChanged As _ScannerTXTFileInfoChangedEventHandler
    Friend Event _RequestOpenWebsite As _RequestOpenWebsiteEventHandler
    Friend Event _RequestSendEmail As _RequestSendEmailEventHandler
    Friend Event _DefaultValueChanged As _DefaultValueChangedEventHandler
    Friend Event _ImageMarkerUpdated As _ImageMarkerUpdatedEventHandler
    Friend Event _ImageChanged As _ImageChangedEventHandler
    Friend Event _TextBoxLookupTypeaheadValue As _TextBoxLookupTypeaheadValueEventHandler
    Friend Event _TextBoxLostFocus As _TextBoxLostFocusEventHandler
    Friend Event _RequestRTFEdit As _RequestRTFEditEventHandler
    Friend Event _RequestAppSettingsAction As _RequestAppSettingsActionEventHandler
    Friend Event _SimpleGridReload As _SimpleGridReloadEventHandler
    Friend Event _SimpleGridSave As _SimpleGridSaveEventHandler

    Friend WriteOnly Property CustomFieldColor As String
        Set(value As String)
            ' Empty or non-numeric text leaves the color white. Numeric text is read as a packed
            ' ARGB integer, so "-16776961" gives opaque blue (0xFF0000FF).
            Dim c = Color.White
            If value.Length > 0 Then
                If IsNumeric(value) Then c = Color.FromArgb(CInt(value))
            End If
            _colorCustomFields = c
        End Set
    End Property

    Friend WriteOnly Property CustomColoredFields As String
        Set(value As String)
            If value.Length > 0 Then
                ' Entries are separated by pipes. An entry containing " (" is cut to the text
                ' after its last "(", with trailing ")" removed, so "Customer Name (CustName)"
                ' becomes "CustName". Other entries are kept as they are.
                _coloredFields = value.Split("|"c)
                For i As Integer = 0 To _coloredFields.GetUpperBound(0)
                    If _coloredFields(i).Contains(" (") Then
                        'remove captions, [] if any, leave FieldName in (xxx)
                        Dim s = _coloredFields(i)
                        s = s.Substring(s.LastIndexOf("(") + 1)
                        s = s.TrimEnd(")"c)
                        _coloredFields(i) = s
                    End If
                Next
            Else
                ' An empty list still yields a one-element array holding an empty string, so after
                ' this setter the array is never Nothing.
                ReDim _coloredFields(0)
                _coloredFields(0) = ""
            End If
        End Set
    End Property

    Friend Property PageModeCurrent As String
        Get
            Return _pageModeCurrent
        End Get
        Set(value As String)
            _pageModeCurrent = value
            ' The flag compares the lower-cased mode with gBase.PGModeNone and is refreshed on
            ' each assignment, so it always matches the latest mode.
            _isPageModeNone = _pageModeCurrent.ToLower = gBase.PGModeNone
        End Set
    End Property

    Friend WriteOnly Property TableName As String
        Set(value As String)
            _tableName = value
        End Set
    End Property

    Friend WriteOnly Property RequiredBackColor As Color
        Set(value As Color)
            _requiredBackColor = value
        End Set
    End Property

    Friend WriteOnly Property RequiredFieldsBold As Boolean
        Set(value As Boolean)
            _requiredFieldsBold = value
        End Set
    End Property

    Friend WriteOnly Property IsEditor As Boolean
        Set(value As Boolean)
            _isEditor = value
        End Set
    End Property

    Friend ReadOnly Property MinimumWidth As Integer
        Get
            Return _minimumWidth
        End Get
    End Property

    Friend WriteOnly Property EnterToTabDown As Boolean
        Set(value As Boolean)
            _enterToTabDown = value
        End Set
    End Property

    Friend WriteOnly Property RestartColumn1Field As String
        Set(value As String)
            _restartColumn1Field = value
        End Set
    End Property

    Friend WriteOnly Property MoreOptionsEnableToolbar As Boolean
        Set(value As Boolean)
            _moreOptionsEnableToolbar = value
        End Set
    End Property

End Class
