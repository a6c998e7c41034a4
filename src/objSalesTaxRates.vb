''' <summary>
''' Sales_Tax_Rates: the sales tax rates of a state (or other taxing entity). objContacts reads
''' Sales_Tax_Rate_1 and Sales_Tax_Rate_2 by Entity_Name or Entity_Abbreviation when a contact's
''' State_Name changes, and the "Update Tax Rates" option (objDesign.RunToolsOption) writes the
''' shown record's rates into the Contacts of that state. Rates are fractions shown as percent
''' (p4), so 7.25% is stored as 0.0725, as in Contacts.
''' </summary>
Friend Class objSalesTaxRates
    Inherits objDesign

    ''' <summary>
    ''' objDesign designs only the system tables, so the design is set here before objDesign builds
    ''' the empty table. The lists are parallel, 11 entries each.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            _tableName = gApp._tblSalesTaxRates
            _fldNames = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Entity_Name|Entity_Abbreviation|Sales_Tax_Rate_1|Sales_Tax_Rate_2|Sales_Tax_Rates_ID"
            _fldLabels = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|State Name|Abbreviation|State / Local Tax Rate||Sales Tax Rates ID"
            _fldTypes = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|NUMERIC|NUMERIC|VARCHAR"
            _fldLengths = "100|4|4|4|50|0|100|10|0|0|255"
            _fldFormats = "sys|sys|sys|sys|sys|sys|||p4|p4|"
            _fldRequired = "||||||x||||"
            _fldVisible = "|x|x||||x|x|x|x|"
            _fldCalcs = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||[Entity_Name] ([Entity_Abbreviation])"
            _fldControls = "txt|chktxt|chktxt|txt|txt|txt|txt|txt|txt|txt|txt"
            _fldButtons = "||||||||||"
            _fldWidths = "1|1|1|1|1|0.5|1|0.5|0.5|0.5|1"
            _fldGroups = "|1+|||||||1+||"
            _fldSections = "||||||||||"
            _navigatorFld = "Sales_Tax_Rates_ID"
            _copyField = "Entity_Name"
            _dupCheckFld = "Entity_Name"
            _colorFld = "IsActive"
            _colorFields = "IsActive"
            _defSort = "Entity_Name ASC"
            _formTitle = "Sales Tax Rates"
            _filterFields = "IsActive"
            _optionBtns = "Update Tax Rates+"
            _optionSheetBtns = _optionBtns
            MyBase.InitializeDesign()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
End Class
