''' <summary>
''' The action codes that the table classes compare in RunToolsOption. Their values are the Integer
''' codes that objTbl and gBase raise (gBase.ACTION_*). A name that no part of the program raises
''' gets a value of its own from 1000 up, so its Case never takes another action's code.
''' </summary>
Friend Enum ctrlAction
    DataFieldChanged = gBase.ACTION_TEXTBOXLOSTFOCUS
    ControlFromParent = gBase.ACTION_COMBOBOXCHANGED
    FillComboBoxValues = gBase.ACTION_COMBOBOXREFRESH
    ToolsOption = gBase.ACTION_COMBOBOXREFRESH
    ColorFieldSelected = gBase.ACTION_BTNCOLOR
    CustomizeOptions = 1000
    CustomizeSectionOptions = 1001
    ShowFilterJustification = 1002
    RunCodeRoutineNoCompile = 1003
    ShowFilterTemplate = 1004
    PreviewAndPrint = 1005
    PageFlip = 1006
    ValidateRecord = 1007
End Enum

Friend Enum ctlActionType
    ctlCalc = gBase.ACTION_COMBOBOXCHANGED
    ctlFill = gBase.ACTION_COMBOBOXREFRESH
    ctlAddHelp = gBase.ACTION_COMBOBOXREFRESHEDIT
    ctlButton = gBase.ACTION_BTNCUSTOM
    ctlColorPicker = gBase.ACTION_BTNCOLOR
    ctlCheck = gBase.ACTION_CHECKBOXCHANGED
    ctlAdd = 1000
    ctlEditMenu = 1001
    ctlPreMenu = 1002
    ctlPostMenu = 1003
End Enum

Friend Enum DropDownActionEx
    UpdateFilteredList = gBase.ACTION_COMBOBOXREFRESH
End Enum

''' <summary>
''' The print options that dlgPrint returns to gBase.RunPrintOption.
''' </summary>
Friend Enum DialogChoice
    dlg_Chart = gBase.PRINT_CHART
    dlg_Calendar = gBase.PRINT_CALENDAR
End Enum

Friend NotInheritable Class gCONSTANTS
    Friend Const ctlPreview As Integer = gBase.ACTION_TEXTBOXLOSTFOCUS
    Friend Const ctlAfterPreview As Integer = gBase.ACTION_COMBOBOXCHANGED
    Friend Const ctlFillList As Integer = gBase.ACTION_COMBOBOXREFRESH
    Friend Const ctlOptionClicked As Integer = gBase.ACTION_COMBOBOXREFRESHEDIT
    Friend Const ctlMouseMove As Integer = gBase.ACTION_BTNBROWSE
    Friend Const ctlClick As Integer = gBase.ACTION_BTNCUSTOM
    Friend Const ctlBeforeUpdate As Integer = gBase.ACTION_BTNNEWITEM
    Friend Const ctlAfterUpdate As Integer = gBase.ACTION_BTNCUSTOMNEWITEM
    Friend Const ctlColor As Integer = gBase.ACTION_BTNCOLOR
    Friend Const ctlExtDblClick As Integer = gBase.ACTION_LISTBOXDBLCLICK
End Class

Partial Class ctrlFlds
    Friend Enum CtrlActionTypeEX
        FillControlList = gBase.ACTION_COMBOBOXREFRESH
        ConfirmOrAddListItem = gBase.ACTION_BTNCUSTOM
        ShowRowIconInGrid = gBase.ACTION_CHECKBOXCHANGED
        ConfirmRequiredImageField = 1000
        GetCustomFilter = 1001
        GetQueryValue = 1002
        RunCustomChoice = 1003
        AddButtonInImageControl = 1004
        DisplayGridCellText = 1005
        PageModeUpdatedToDelete = 1006
    End Enum
End Class
