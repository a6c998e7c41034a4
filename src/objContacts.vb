' Defines the Contacts table for a table framework built on objTbl. A set of parallel
' pipe-delimited strings describes every field: name, label, SQL type, length, format, required
' flag, visibility, calculation, control, width, group and section. InitializeDesign tailors these
' strings by application title and copies them into the inherited fields. FillLists and
' FillListUpdated then fill form lists, RunToolsOption dispatches option buttons and per-field
' tool actions, and ValidateDataRow clears the copy tag before validating. The remaining helpers
' look up, upsert, import, email and recompute contacts. InitializeDesign must run first, because
' every other method reads the inherited fields it assigns.
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Custom object class for Contacts (People and Organizations) and related operations.
''' </summary>
Friend Class objContacts
    Inherits objTbl

#Region " Class Data "

#Region " Table and Field Declarations "
    ''' <summary>
    ''' Table name used in SQL text, in user preference keys, in the system setting that guards the
    ''' one-time update, and in log messages.
    ''' </summary>
    Private _tableNameEx As String = "Contacts"
    ''' <summary>
    ''' Master field list. Every other "Ex" metadata string is split on "|" and read by the same
    ''' index, so each must hold exactly one entry per name here, in the same order. Adding,
    ''' removing or reordering a field means editing every parallel string at the same position.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|" +
            "IsActive|" +
            "IsDeleted|" +
            "IsEdited|" +
            "Editor|" +
            "EditDate|" +
            "Reference_No|" +
            "Created_Date|" +
            "Contact_Type|" +
            "Company_Name|" +
            "First_Name|" +
            "Middle_Name|" +
            "Last_Name|" +
            "Full_Name|" +
            "Address|" +
            "City_Name|" +
            "State_Name|" +
            "Zip_Code|" +
            "Full_Address|" +
            "Website|" +
            "Main_Email_Address|" +
            "County|" +
            "Country|" +
            "Phone_1|" +
            "Phone_2|" +
            "Phone_3|" +
            "FAX_Number|" +
            "Primary_Contact|" +
            "Distance_Miles|" +
            "Comments|" +
            "Contact_Links|" +
            "Needs_Attention|" +
            "Is_Our_Company|" +
            "Contact_Birthday|" +
            "Contact_Next_Birthday|" +
            "Contact_Age|" +
            "Finance_Terms|" +
            "Industry_Type|" +
            "Customer_Year|" +
            "Classification|" +
            "Region_Name|" +
            "Territory_ID|" +
            "Sales_Tax_No|" +
            "Sales_Tax_Exempt|" +
            "Sales_Tax_Rate_1|" +
            "Sales_Tax_Rate_2|" +
            "Discount_Rate_1|" +
            "Discount_Rate_2|" +
            "Commission_Rate_1|" +
            "Commission_Rate_2|" +
            "Image_1|" +
            "Country_State|" +
            "Copy_Tag|" +
            "Contacts_ID"

    ''' <summary>
    ''' Labels by field position. A combined label such as "First / MI / Last Name" is followed by
    ''' empty slots for the fields it covers. In most cases the digit in the matching _fldGroupsEx
    ''' entry equals the count of those slots: "2+" on First_Name, then blank labels for Middle_Name
    ''' and Last_Name. "Commission Rates (1-2)||" supplies two slots in one literal,
    ''' Commission_Rate_1's label plus Commission_Rate_2's empty one.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|" +
            "Record Is Active|" +
            "Marked For Deletion|" +
            "Is Edited|" +
            "Last Editor|" +
            "Last Edited On|" +
            "Ref. No. / Create Date|" +
            "|" +
            "Contact Type(s)|" +
            "Company Name|" +
            "First / MI / Last Name|" +
            "|" +
            "|" +
            "Full Name|" +
            "Address|" +
            "City / State / Zip|" +
            "|" +
            "|" +
            "Full Address|" +
            "Website|" +
            "Main Email|" +
            "County / Country|" +
            "|" +
            "Phone (1) / Phone (2)|" +
            "|" +
            "Phone (3) / FAX|" +
            "|" +
            "Main Contact / Distance|" +
            "|" +
            "Notes or Comments|" +
            "Associated Contacts|" +
            "Attention!|" +
            "This is OUR Information|" +
            "Birthday / Next B-Day / Age|" +
            "|" +
            "|" +
            "Terms / Industry|" +
            "|" +
            "Cust. Since / Class|" +
            "|" +
            "Region / Territory|" +
            "|" +
            "Sales Tax No.|" +
            "Sales Tax Exempt|" +
            "Sales Tax Rates (1-2)|" +
            "|" +
            "Discount Rates (1-2)|" +
            "|" +
            "Commission Rates (1-2)||" +
            "Photo|" +
            "Country - State|" +
            "Copy Tag|" +
            "Contacts ID"

    Private _fldTypesEx As String = "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "NUMERIC|" +
            "VARCHAR|" +
            "DATETIME|" +
            "TEXT|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "NUMERIC|" +
            "TEXT|" +
            "INT|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "DATETIME|" +
            "DATETIME|" +
            "INT|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "NUMERIC|" +
            "NUMERIC|" +
            "NUMERIC|" +
            "NUMERIC|" +
            "NUMERIC|" +
            "NUMERIC|" +
            "IMAGE|" +
            "VARCHAR|" +
            "VARCHAR|" +
            "VARCHAR"

    ''' <summary>
    ''' Field lengths by position. Each length-less type (DATETIME, TEXT, NUMERIC, INT, IMAGE) has
    ''' 0, and the trailing comments name the field for each slot so the counts can be checked by
    ''' eye.
    ''' </summary>
    Private _fldLengthsEx As String = "100|" +  'KeyID|
            "4|" +  'IsActive|
            "4|" +  'IsDeleted|
            "4|" +  'IsEdited|
            "50|" +  'Editor|
            "0|" +  'EditDate|
            "20|" +  'Reference_No|
            "0|" +  'Created_Date|
            "0|" +  'Contact_Type|
            "100|" +  'Company_Name|
            "20|" +  'First_Name|
            "20|" +  'Middle_Name|
            "20|" +  'Last_Name|
            "255|" +  'Full_Name|
            "100|" +  'Address|
            "20|" +  'City_Name|
            "20|" +  'State_Name|
            "20|" +  'Zip_Code|
            "255|" +  'Full_Address|
            "100|" +  'Website|
            "100|" +  'Main_Email_Address|
            "20|" +  'County|
            "20|" +  'Country|
            "20|" +  'Phone_1|
            "20|" +  'Phone_2|
            "20|" +  'Phone_3|
            "20|" +  'FAX_Number|
            "100|" +  'Primary_Contact|
            "0|" +  'Distance_Miles|
            "0|" +  'Comments|
            "0|" +  'Contact_Links|
            "10|" +  'Needs_Attention|
            "4|" +  'Is_Our_Company|
            "0|" +  'Contact_Birthday|
            "0|" +  'Contact_Next_Birthday|
            "0|" +  'Contact_Age|
            "50|" +  'Finance_Terms|
            "20|" +  'Industry_Type|
            "10|" +  'Customer_Year|
            "50|" +  'Classification|
            "50|" +  'Region_Name|
            "50|" +  'Territory_ID|
            "30|" +  'Sales_Tax_No|
            "10|" +  'Sales_Tax_Exempt|
            "0|" +  'Sales_Tax_Rate_1|
            "0|" +  'Sales_Tax_Rate_2|
            "0|" +  'Discount_Rate_1|
            "0|" +  'Discount_Rate_2|
            "0|" +  'Commission_Rate_1|
            "0|" +  'Commission_Rate_2|
            "0|" +  'Image_1|
            "100|" +  'Country_State|
            "30|" +  'Copy_Tag|
            "255"  'Contacts_ID|

    ''' <summary>
    ''' Format codes by position, handed to ValidateInput. The same "p4" code is passed to
    ''' SetFieldValue when tax rates are written in RunToolsOption. Image_1's code is replaced at
    ''' run time for inventory titles, so edits here may be overwritten.
    ''' </summary>
    Private _fldFormatsEx As String = "sys|" +  'KeyID|
            "sys|" +  'IsActive|
            "sys|" +  'IsDeleted|
            "sys|" +  'IsEdited|
            "sys|" +  'Editor|
            "sys|" +  'EditDate|
            "|" +  'Reference_No|
            "dt|" +  'Created_Date|
            "|" +  'Contact_Type|
            "no grid|" +  'Company_Name|
            "no grid|" +  'First_Name|
            "no grid|" +  'Middle_Name|
            "no grid|" +  'Last_Name|
            "|" +  'Full_Name|
            "|" +  'Address|
            "|" +  'City_Name|
            "|" +  'State_Name|
            "|" +  'Zip_Code|
            "|" +  'Full_Address|
            "url|" +  'Website|
            "email|" +  'Main_Email_Address|
            "|" +  'County|
            "|" +  'Country|
            "phone|" +  'Phone_1|
            "phone|" +  'Phone_2|
            "phone|" +  'Phone_3|
            "phone|" +  'FAX_Number|
            "|" +  'Primary_Contact|
            "n2|" +  'Distance_Miles|
            "no grid|" +  'Comments|
            "|" +  'Contact_Links|
            "|" +  'Needs_Attention|
            "|" +  'Is_Our_Company|
            "d|" +  'Contact_Birthday|
            "d|" +  'Contact_Next_Birthday|
            "n0|" +  'Contact_Age|
            "|" +  'Finance_Terms|
            "|" +  'Industry_Type|
            "|" +  'Customer_Year|
            "|" +  'Classification|
            "|" +  'Region_Name|
            "|" +  'Territory_ID|
            "|" +  'Sales_Tax_No|
            "|" +  'Sales_Tax_Exempt|
            "p4|" +  'Sales_Tax_Rate_1|
            "p4|" +  'Sales_Tax_Rate_2|
            "p4|" +  'Discount_Rate_1|
            "p4|" +  'Discount_Rate_2|
            "p4|" +  'Commission_Rate_1|
            "p4|" +  'Commission_Rate_2|
            "6|" +  'Image_1|
            "|" +  'Country_State|
            "|" +  'Copy_Tag|
            ""  'Contacts_ID|

    ''' <summary>
    ''' Required markers. InitializeDesign keeps this string whole in _fldRequiredXNH. When
    ''' _usingCustomOptions is True it strips "nh" for _fldRequired: "xnh" on City_Name, State_Name
    ''' and Zip_Code becomes "x", and plain "nh" becomes empty.
    ''' </summary>
    Private _fldRequiredEx As String = "|" +  'KeyID|
            "|" +  'IsActive|
            "|" +  'IsDeleted|
            "|" +  'IsEdited|
            "|" +  'Editor|
            "|" +  'EditDate|
            "|" +  'Reference_No|
            "|" +  'Created_Date|
            "nh|" +  'Contact_Type|
            "nh|" +  'Company_Name|
            "nh|" +  'First_Name|
            "nh|" +  'Middle_Name|
            "nh|" +  'Last_Name|
            "|" +  'Full_Name|
            "|" +  'Address|
            "xnh|" +  'City_Name|
            "xnh|" +  'State_Name|
            "xnh|" +  'Zip_Code|
            "|" +  'Full_Address|
            "|" +  'Website|
            "|" +  'Main_Email_Address|
            "|" +  'County|
            "|" +  'Country|
            "|" +  'Phone_1|
            "|" +  'Phone_2|
            "|" +  'Phone_3|
            "|" +  'FAX_Number|
            "|" +  'Primary_Contact|
            "|" +  'Distance_Miles|
            "|" +  'Comments|
            "nh|" +  'Contact_Links|
            "nh|" +  'Needs_Attention|
            "nh|" +  'Is_Our_Company|
            "|" +  'Contact_Birthday|
            "|" +  'Contact_Next_Birthday|
            "|" +  'Contact_Age|
            "|" +  'Finance_Terms|
            "|" +  'Industry_Type|
            "|" +  'Customer_Year|
            "|" +  'Classification|
            "|" +  'Region_Name|
            "|" +  'Territory_ID|
            "|" +  'Sales_Tax_No|
            "|" +  'Sales_Tax_Exempt|
            "|" +  'Sales_Tax_Rate_1|
            "|" +  'Sales_Tax_Rate_2|
            "|" +  'Discount_Rate_1|
            "|" +  'Discount_Rate_2|
            "|" +  'Commission_Rate_1|
            "|" +  'Commission_Rate_2|
            "|" +  'Image_1|
            "|" +  'Country_State|
            "|" +  'Copy_Tag|
            ""  'Contacts_ID|

    ''' <summary>
    ''' Visibility by position: "x" marks a shown field and an empty entry a hidden one. Full_Name
    ''' alone carries "g". InitializeDesign blanks further entries, for example Territory_ID and
    ''' Region_Name, before the string is copied to _fldVisibleDef and _fldVisible.
    ''' </summary>
    Private _fldVisibleEx As String = "|" +  'KeyID|
            "x|" +  'IsActive|
            "x|" +  'IsDeleted|
            "|" +  'IsEdited|
            "|" +  'Editor|
            "|" +  'EditDate|
            "x|" +  'Reference_No|
            "x|" +  'Created_Date|
            "x|" +  'Contact_Type|
            "x|" +  'Company_Name|
            "x|" +  'First_Name|
            "x|" +  'Middle_Name|
            "x|" +  'Last_Name|
            "g|" +  'Full_Name|
            "x|" +  'Address|
            "x|" +  'City_Name|
            "x|" +  'State_Name|
            "x|" +  'Zip_Code|
            "|" +  'Full_Address| 'hidden
            "x|" +  'Website|
            "x|" +  'Main_Email_Address|
            "x|" +  'County|
            "x|" +  'Country|
            "x|" +  'Phone_1|
            "x|" +  'Phone_2|
            "x|" +  'Phone_3|
            "x|" +  'FAX_Number|
            "x|" +  'Primary_Contact|
            "x|" +  'Distance_Miles|
            "x|" +  'Comments|
            "x|" +  'Contact_Links|
            "x|" +  'Needs_Attention|
            "x|" +  'Is_Our_Company|
            "x|" +  'Contact_Birthday|
            "x|" +  'Contact_Next_Birthday|
            "x|" +  'Contact_Age|
            "x|" +  'Finance_Terms|
            "x|" +  'Industry_Type|
            "x|" +  'Customer_Year|
            "x|" +  'Classification|
            "x|" +  'Region_Name|
            "x|" +  'Territory_ID|
            "x|" +  'Sales_Tax_No|
            "x|" +  'Sales_Tax_Exempt|
            "x|" +  'Sales_Tax_Rate_1|
            "x|" +  'Sales_Tax_Rate_2|
            "x|" +  'Discount_Rate_1|
            "x|" +  'Discount_Rate_2|
            "x|" +  'Commission_Rate_1|
            "x|" +  'Commission_Rate_2|
            "x|" +  'Image_1|
            "|" +  'Country_State|
            "|" +  'Copy_Tag|
            ""  'Contacts_ID|

    Private _fldCalcsEx As String = "|" +  'KeyID|
            "@DEFAULT(Yes)|" +  'IsActive|
            "@DEFAULT(No)|" +  'IsDeleted|
            "@DEFAULT(Yes)|" +  'IsEdited|
            "@EDITOR|" +  'Editor|
            "@EDITDATENUM|" +  'EditDate|
            "|" +  'Reference_No|
            "@CREATEDATE|" +  'Created_Date|
            "|" +  'Contact_Type|
            "|" +  'Company_Name|
            "|" +  'First_Name|
            "|" +  'Middle_Name|
            "|" +  'Last_Name|
            "@IF([Company_Name] = '' ! [First_Name] [Middle_Name] [Last_Name] ! [Company_Name])|" + 'Full_Name|
            "|" +  'Address|
            "|" +  'City_Name|
            "|" +  'State_Name|
            "|" +  'Zip_Code|
            "@IF([Address] <> '' ! [Full_Name]@CR@[Address]@CR@[City_Name], [State_Name] [Zip_Code] ! " +
                "[Full_Name]@CR@[City_Name], [State_Name] [Zip_Code])|" +  'Full_Address|
            "|" +  'Website|
            "|" +  'Main_Email_Address|
            "|" +  'County|
            "|" +  'Country|
            "|" +  'Phone_1|
            "|" +  'Phone_2|
            "|" +  'Phone_3|
            "|" +  'FAX_Number|
            "@IF([Primary_Contact] = '' ! [First_Name] [Last_Name] ! [Primary_Contact])|" + 'Primary_Contact|
            "|" +  'Distance_Miles|
            "|" +  'Comments|
            "|" +  'Contact_Links|
            "|" +  'Needs_Attention|
            "|" +  'Is_Our_Company|
            "|" +  'Contact_Birthday|
            "@BIRTHDAY([Contact_Birthday])|" +  'Contact_Next_Birthday|
            "@CURRENTAGE([Contact_Birthday])|" +  'Contact_Age|
            "|" +  'Finance_Terms|
            "|" +  'Industry_Type|
            "|" +  'Customer_Year|
            "|" +  'Classification|
            "|" +  'Region_Name|
            "|" +  'Territory_ID|
            "|" +  'Sales_Tax_No|
            "|" +  'Sales_Tax_Exempt|
            "|" +  'Sales_Tax_Rate_1|
            "|" +  'Sales_Tax_Rate_2|
            "|" +  'Discount_Rate_1|
            "|" +  'Discount_Rate_2|
            "|" +  'Commission_Rate_1|
            "|" +  'Commission_Rate_2|
            "|" +  'Image_1|
            "[Country] - [State_Name]|" +  'Country_State|
            "|" +  'Copy_Tag|
            "@IF([Company_Name] = '' ! [Last_Name], [First_Name] [Middle_Name] - [City_Name], [State_Name] [Zip_Code] [Copy_Tag] ! " +
                "[Company_Name] - [City_Name], [State_Name] [Zip_Code] [Copy_Tag])"  'Contacts_ID|

    ''' <summary>
    ''' Control types by position. FillLists sends every entry starting with "txt" (txt-ro,
    ''' txt-mm-ro, txt-mmm included) to type-ahead filling. Only Contact_Type, State_Name and
    ''' Customer_Year receive lists from FillLists itself. InitializeDesign replaces the Comments
    ''' entry on every run outside the "phase25" title.
    ''' </summary>
    Private _fldControlsEx As String = "txt|" +  'KeyID|
            "chktxt|" +  'IsActive|
            "chktxt|" +  'IsDeleted|
            "txt|" +  'IsEdited|
            "txt|" +  'Editor|
            "txt|" +  'EditDate|
            "txt|" +  'Reference_No|
            "txt-ro|" +  'Created_Date|
            "chklst|" +  'Contact_Type|
            "txt|" +  'Company_Name|
            "txt|" +  'First_Name|
            "txt|" +  'Middle_Name|
            "txt|" +  'Last_Name|
            "txt|" +  'Full_Name|
            "txt|" +  'Address|
            "txt|" +  'City_Name|
            "cbo-add|" +  'State_Name|
            "txt|" +  'Zip_Code|
            "txt-mm-ro|" +  'Full_Address|
            "txt|" +  'Website|
            "txt|" +  'Main_Email_Address|
            "cbo-as|" +  'County|
            "cbo-as|" +  'Country|
            "txt|" +  'Phone_1|
            "txt|" +  'Phone_2|
            "txt|" +  'Phone_3|
            "txt|" +  'FAX_Number|
            "txt|" +  'Primary_Contact|
            "txt|" +  'Distance_Miles|
            "txt-mmm|" +  'Comments|
            "lst-link|" +  'Contact_Links|
            "chktxt|" +  'Needs_Attention|
            "chktxt|" +  'Is_Our_Company|
            "txt|" +  'Contact_Birthday|
            "txt-ro|" +  'Contact_Next_Birthday|
            "txt-ro|" +  'Contact_Age|
            "cbo-as|" +  'Finance_Terms|
            "cbo-as|" +  'Industry_Type|
            "cbo-add|" +  'Customer_Year|
            "cbo-as|" +  'Classification|
            "cbo-as|" +  'Region_Name|
            "cbo-as|" +  'Territory_ID|
            "txt|" +  'Sales_Tax_No|
            "chktxt|" +  'Sales_Tax_Exempt|
            "txt|" +  'Sales_Tax_Rate_1|
            "txt|" +  'Sales_Tax_Rate_2|
            "txt|" +  'Discount_Rate_1|
            "txt|" +  'Discount_Rate_2|
            "txt|" +  'Commission_Rate_1|
            "txt|" +  'Commission_Rate_2|
            "image|" +  'Image_1|
            "txt-ro|" +  'Country_State|
            "txt-ro|" +  'Copy_Tag|
            "txt"  'Contacts_ID|

    ''' <summary>
    ''' Button settings by position; all are empty for this table but the slot count must still
    ''' match the field list.
    ''' </summary>
    Private _fldButtonsEx As String = "|" +  'KeyID|
            "|" +  'IsActive|
            "|" +  'IsDeleted|
            "|" +  'IsEdited|
            "|" +  'Editor|
            "|" +  'EditDate|
            "|" +  'Reference_No|
            "|" +  'Created_Date|
            "|" +  'Contact_Type|
            "|" +  'Company_Name|
            "|" +  'First_Name|
            "|" +  'Middle_Name|
            "|" +  'Last_Name|
            "|" +  'Full_Name|
            "|" +  'Address|
            "|" +  'City_Name|
            "|" +  'State_Name|
            "|" +  'Zip_Code|
            "|" +  'Full_Address|
            "|" +  'Website|
            "|" +  'Main_Email_Address|
            "|" +  'County|
            "|" +  'Country|
            "|" +  'Phone_1|
            "|" +  'Phone_2|
            "|" +  'Phone_3|
            "|" +  'FAX_Number|
            "|" +  'Primary_Contact|
            "|" +  'Distance_Miles|
            "|" +  'Comments|
            "|" +  'Contact_Links|
            "|" +  'Needs_Attention|
            "|" +  'Is_Our_Company|
            "|" +  'Contact_Birthday|
            "|" +  'Contact_Next_Birthday|
            "|" +  'Contact_Age|
            "|" +  'Finance_Terms|
            "|" +  'Industry_Type|
            "|" +  'Customer_Year|
            "|" +  'Classification|
            "|" +  'Region_Name|
            "|" +  'Territory_ID|
            "|" +  'Sales_Tax_No|
            "|" +  'Sales_Tax_Exempt|
            "|" +  'Sales_Tax_Rate_1|
            "|" +  'Sales_Tax_Rate_2|
            "|" +  'Discount_Rate_1|
            "|" +  'Discount_Rate_2|
            "|" +  'Commission_Rate_1|
            "|" +  'Commission_Rate_2|
            "|" +  'Image_1|
            "|" +  'Country_State|
            "|" +  'Copy_Tag|
            ""  'Contacts_ID|

    ''' <summary>
    ''' Relative column widths by position, mostly 1. Fields that share a row through _fldGroupsEx,
    ''' such as City/State/Zip and the birthday trio, have their own values.
    ''' </summary>
    Private _fldWidthsEx As String = "1|" +  'KeyID|
            "1|" +  'IsActive|
            "1|" +  'IsDeleted|
            "1|" +  'IsEdited|
            "1|" +  'Editor|
            "0.5|" +  'EditDate|
            "1|" +  'Reference_No|
            "1|" +  'Created_Date|
            "1|" +  'Contact_Type|
            "1|" +  'Company_Name|
            "1|" +  'First_Name|
            "1|" +  'Middle_Name|
            "1|" +  'Last_Name|
            "1|" +  'Full_Name|
            "1|" +  'Address|
            "1.35|" +  'City_Name|
            "1.3|" +  'State_Name|
            "1.35|" +  'Zip_Code|
            "1|" +  'Full_Address|
            "1|" +  'Website|
            "1|" +  'Main_Email_Address|
            "1|" +  'County|
            "1|" +  'Country|
            "1|" +  'Phone_1|
            "1|" +  'Phone_2|
            "1|" +  'Phone_3|
            "1|" +  'FAX_Number|
            "1.7|" +  'Primary_Contact|
            "1.3|" +  'Distance_Miles|
            "1|" +  'Comments|
            "1|" +  'Contact_Links|
            "1.4|" +  'Needs_Attention|
            "1.6|" +  'Is_Our_Company|
            "1.35|" +  'Contact_Birthday|
            "1.35|" +  'Contact_Next_Birthday|
            "1.28|" +  'Contact_Age|
            "1|" +  'Finance_Terms|
            "1|" +  'Industry_Type|
            "1|" +  'Customer_Year|
            "1|" +  'Classification|
            "1|" +  'Region_Name|
            "1|" +  'Territory_ID|
            "1|" +  'Sales_Tax_No|
            "1|" +  'Sales_Tax_Exempt|
            "1|" +  'Sales_Tax_Rate_1|
            "1|" +  'Sales_Tax_Rate_2|
            "1|" +  'Discount_Rate_1|
            "1|" +  'Discount_Rate_2|
            "1|" +  'Commission_Rate_1|
            "1|" +  'Commission_Rate_2|
            "1|" +  'Image_1|
            "1|" +  'Country_State|
            "1|" +  'Copy_Tag|
            "1"  'Contacts_ID|

    ''' <summary>
    ''' Grouping markers by position: "1+" or "2+" sits on the first field of a shared row. For
    ''' example, Contact_Birthday "2+" pairs with the blank labels of Contact_Next_Birthday and
    ''' Contact_Age.
    ''' </summary>
    Private _fldGroupsEx As String = "|" +  'KeyID|
            "1+|" +  'IsActive|
            "|" +  'IsDeleted|
            "|" +  'IsEdited|
            "|" +  'Editor|
            "|" +  'EditDate|
            "1+|" +  'Reference_No|
            "|" +  'Created_Date|
            "|" +  'Contact_Type|
            "|" +  'Company_Name|
            "2+|" +  'First_Name|
            "|" +  'Middle_Name|
            "|" +  'Last_Name|
            "|" +  'Full_Name|
            "|" +  'Address|
            "2+|" +  'City_Name|
            "|" +  'State_Name|
            "|" +  'Zip_Code|
            "|" +  'Full_Address|
            "|" +  'Website|
            "|" +  'Main_Email_Address|
            "1+|" +  'County|
            "|" +  'Country|
            "1+|" +  'Phone_1|
            "|" +  'Phone_2|
            "1+|" +  'Phone_3|
            "|" +  'FAX_Number|
            "1+|" +  'Primary_Contact|
            "|" +  'Distance_Miles|
            "|" +  'Comments|
            "|" +  'Contact_Links|
            "1+|" +  'Needs_Attention|
            "|" +  'Is_Our_Company|
            "2+|" +  'Contact_Birthday|
            "|" +  'Contact_Next_Birthday|
            "|" +  'Contact_Age|
            "1+|" +  'Finance_Terms|
            "|" +  'Industry_Type|
            "1+|" +  'Customer_Year|
            "|" +  'Classification|
            "1+|" +  'Region_Name|
            "|" +  'Territory_ID|
            "1+|" +  'Sales_Tax_No|
            "|" +  'Sales_Tax_Exempt|
            "1+|" +  'Sales_Tax_Rate_1|
            "|" +  'Sales_Tax_Rate_2|
            "1+|" +  'Discount_Rate_1|
            "|" +  'Discount_Rate_2|
            "1+|" +  'Commission_Rate_1|
            "|" +  'Commission_Rate_2|
            "|" +  'Image_1|
            "|" +  'Country_State|
            "|" +  'Copy_Tag|
            ""  'Contacts_ID|

    ''' <summary>
    ''' Section headings by position. Only Contact_Birthday starts a section here. InitializeDesign
    ''' adds a second heading on Contact_Links for inventory and basic-contacts titles.
    ''' </summary>
    Private _fldSectionsEx As String = "|" +  'KeyID|
            "|" +  'IsActive|
            "|" +  'IsDeleted|
            "|" +  'IsEdited|
            "|" +  'Editor|
            "|" +  'EditDate|
            "|" +  'Reference_No|
            "|" +  'Created_Date|
            "|" +  'Contact_Type|
            "|" +  'Company_Name|
            "|" +  'First_Name|
            "|" +  'Middle_Name|
            "|" +  'Last_Name|
            "|" +  'Full_Name|
            "|" +  'Address|
            "|" +  'City_Name|
            "|" +  'State_Name|
            "|" +  'Zip_Code|
            "|" +  'Full_Address|
            "|" +  'Website|
            "|" +  'Main_Email_Address|
            "|" +  'County|
            "|" +  'Country|
            "|" +  'Phone_1|
            "|" +  'Phone_2|
            "|" +  'Phone_3|
            "|" +  'FAX_Number|
            "|" +  'Primary_Contact|
            "|" +  'Distance_Miles|
            "|" +  'Comments|
            "|" +  'Contact_Links|
            "|" +  'Needs_Attention|
            "|" +  'Is_Our_Company|
            "Personal, Tax & Industry Information-@byg|" +  'Contact_Birthday|
            "|" +  'Contact_Next_Birthday|
            "|" +  'Contact_Age|
            "|" +  'Finance_Terms|
            "|" +  'Industry_Type|
            "|" +  'Customer_Year|
            "|" +  'Classification|
            "|" +  'Region_Name|
            "|" +  'Territory_ID|
            "|" +  'Sales_Tax_No|
            "|" +  'Sales_Tax_Exempt|
            "|" +  'Sales_Tax_Rate_1|
            "|" +  'Sales_Tax_Rate_2|
            "|" +  'Discount_Rate_1|
            "|" +  'Discount_Rate_2|
            "|" +  'Commission_Rate_1|
            "|" +  'Commission_Rate_2|
            "|" +  'Image_1|
            "|" +  'Country_State|
            "|" +  'Copy_Tag|
            ""  'Contacts_ID|

#End Region

#Region " Variables & Properties "
    ''' <summary>
    ''' Copied into _column2Field. Contact_Links is also the cross-link field, and for some titles
    ''' it receives its own section heading.
    ''' </summary>
    Private _column2FieldEx As String = "Contact_Links"
    Private _restartColumn1FieldEx As String = ""
    ''' <summary>
    ''' Default and second column widths, copied unchanged into _defaultColumnWidth and
    ''' _defaultColumnWidth2.
    ''' </summary>
    Private _defaultColumnWidthEx As Integer = 290
    Private _defaultColumnWidthEx2 As Integer = 330
    ''' <summary>
    ''' Navigator field. AddContact returns its value as contactName, and OpenEmailer uses it as the
    ''' display name for each address.
    ''' </summary>
    Private _navigatorFldEx As String = "Contacts_ID"
    ''' <summary>
    ''' Copy-tag field. ValidateDataRow blanks it on every existing record before validation, so the
    ''' tag only lasts until the copy is first saved.
    ''' </summary>
    Private _copyFieldEx As String = "Copy_Tag"
    ''' <summary>
    ''' Duplicate checks use the same calculated Contacts_ID, so two contacts differing only in
    ''' fields outside that expression count as duplicates.
    ''' </summary>
    Private _dupCheckFldEx As String = "Contacts_ID"
    Private _colorFldEx As String = "Contact_Type"
    ''' <summary>
    ''' Fields available for colouring. For inventory titles InitializeDesign removes
    ''' "|Industry_Type" from this string with an exact text match.
    ''' </summary>
    Private _colorFieldsEx As String = "Contact_Type|State_Name|Country|Country_State|Customer_Year|Industry_Type|Customer_Year|Classification"
    ''' <summary>
    ''' Reference_No is auto-numbered from 100000. _autoNumIncrementOnCopyEx below decides whether a
    ''' copied record gets a new number.
    ''' </summary>
    Private _autoNumFieldEx As String = "Reference_No"
    Private _autoNumStartEx As Integer = 100000
    Private _crossLinkFldEx As String = "Contact_Links"
    Private _defSortEx As String = "Contacts_ID ASC"
    Private _formTitleEx As String = "Contacts: People & Places"
    ''' <summary>
    ''' Filter fields. InitializeDesign removes pieces of this string by exact substring, so the
    ''' order and spelling here must stay in step with those Replace calls or the removal silently
    ''' does nothing.
    ''' </summary>
    Private _filterFieldsEx As String = "IsActive|State_Name|County|Country|Country_State|Customer_Year|" +
                                "Industry_Type|Region_Name|Territory_ID|Sales_Tax_Exempt|Contact_Type|Needs_Attention"
    ''' <summary>
    ''' Type-ahead lookups are driven from this one field name, which is copied into
    ''' _typeAheadFields.
    ''' </summary>
    Private _typeAheadFieldsEx As String = "City_Name"  'ONLY ONE!
    Private _condFmtValueFieldEX As String = ""
    ''' <summary>
    ''' Friend so other code can switch it before InitializeDesign runs. It decides whether "nh"
    ''' markers are stripped and whether ReadCustomOptions is called.
    ''' </summary>
    Friend _usingCustomOptions As Boolean = True
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _allowEnterToTabDownEx As Boolean = False
    Private _enableSectionAddButtonEX As Boolean = True

    'File Folder Settings
    Private _storageFolderSettingEx As String = ""  '= update this folder location as a DB SystemSetting "STG_FolderName"
    ''' <summary>
    ''' Empty storage settings; both are copied through unchanged by InitializeDesign.
    ''' </summary>
    Private _storageFieldEx As String = ""

    'Related Records Settings
    Private _parentTableEx As String = ""
    ''' <summary>
    ''' Parent settings: _parentTableEx is empty, but RunToolsOption still compares a field name
    ''' with _parentNavFld (Contacts_ID) to decide whether to write a key into _parentKeyFld.
    ''' </summary>
    Private _parentKeyFldEx As String = "Contacts_KeyID"
    Private _parentNavFldEx As String = "Contacts_ID"
    ''' <summary>
    ''' Child tables. InitializeDesign replaces this with "Contact_Notes" alone unless the title
    ''' contains "phase25".
    ''' </summary>
    Private _childTablesEx As String = "Contact_Notes|Product_License"

    'Options Settings
    Private _optionBtnsEx As String = "Sticky Notes//|" +
                                "-|" +
                                "Open Marketing Emailer//|" +
                                "Add Customer from Clipboard/|" +
                                "-|" +
                                "Search by Zip Code//|" +
                                "Recalculate Birthdays+|" +
                                "Sales Tax Rates+"
    ''' <summary>
    ''' Field initializers run in declaration order, so this captures the full, unedited option
    ''' list. The Replace calls InitializeDesign later makes on _optionBtnsEx do not reach
    ''' _optionSheetBtns.
    ''' </summary>
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    ''' <summary>
    ''' Built-in contact types, appended after any custom lookup values in FillLists and
    ''' FillListUpdated, skipping values already present.
    ''' </summary>
    Private _contactTypes As String = "Customer|Owner|Vendor|Employee|Insurer|Affiliate|Lead|Past Customer|Other"
    ''' <summary>
    ''' Default finance terms, merged into the Finance_Terms list only by FillListUpdated.
    ''' </summary>
    Private _financeTerms As String = "NET 10|NET 15|NET30|NET 60|NET 90"

    'SalesTax Rates Table
    Private _taxTbl As DataTable = Nothing
#End Region

#End Region

    '--------- GENERAL APP OPERATIONS ---------
#Region " General App Operations "

    ''' <summary>
    ''' Prepares the table definition. Outside "phase25" titles it rewrites the metadata strings
    ''' field by field for inventory and basic-contacts titles, then trims child tables, filters and
    ''' option buttons. It then copies everything into the inherited fields, applies custom options,
    ''' creates the empty template table once, seeds two user preferences, and runs a one-time data
    ''' update. An exception is logged and ends the method, so fields not yet assigned keep their
    ''' earlier values.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            ' A "phase25" title skips all tailoring and keeps every field, both child tables and
            ' the full option list. Within the tailored path, "Add Customer from Clipboard" is
            ' removed in both branches, so that option survives only under this title.
            If Not gApp.AppTitleCustom.ToLower.Contains("phase25") Then
                Dim IsInventory As Boolean = gApp.AppTitleCustom.ToLower.Contains("inventory")
                Dim IsBasicContacts As Boolean = gApp.AppTitleCustom.ToLower.Contains("basiccontacts")
                ' Each array is indexed by the position of arF. The loop bound comes from arF, so
                ' any parallel string with fewer entries throws IndexOutOfRangeException, which
                ' the Catch logs before any later setup runs.
                Dim arF = _fldNamesEx.Split("|"c)
                Dim arFM = _fldFormatsEx.Split("|"c)
                Dim arP = _fldLabelsEx.Split("|"c)
                Dim arV = _fldVisibleEx.Split("|"c)
                Dim arS = _fldSectionsEx.Split("|"c)
                Dim arC = _fldControlsEx.Split("|"c)
                Dim icnt As Integer = 0
                Dim dcnt As Integer = arF.GetUpperBound(0)
                For icnt = 0 To dcnt
                    ' The field keeps its stored visibility unless a case below overrides it. curV
                    ' is written back on every pass, including fields that no case names.
                    Dim curV As String = arV(icnt)
                    Select Case arF(icnt)
                        ' Territory, region and commission fields are hidden for every
                        ' non-"phase25" title, not only for inventory.
                        Case "Territory_ID", "Region_Name",
                             "Commission_Rate_1", "Commission_Rate_2"
                            curV = ""
                        Case "Finance_Terms", "Industry_Type",
                             "Sales_Tax_No", "Sales_Tax_Exempt", "Sales_Tax_Rate_1", "Sales_Tax_Rate_2",
                             "Discount_Rate_1", "Discount_Rate_2"
                            If IsInventory Then
                                curV = ""
                            End If
                        ' Only the label changes for inventory; visibility stays as stored.
                        Case "Customer_Year"
                            If IsInventory Then
                                arP(icnt) = "Known Since / Group"
                            End If
                        Case "Company_Name"
                            If IsInventory Or IsBasicContacts Then
                                arP(icnt) = "Business Name"
                            End If
                        Case "Contact_Links"
                            If IsInventory Or IsBasicContacts Then
                                arS(icnt) = "Links to Other Contacts-@byg"
                            End If
                        Case "Image_1"
                            If IsInventory Then
                                arFM(icnt) = "10"
                            End If
                        ' Both branches assign, so Comments always ends up "txt-mm" or "txt-mmm"
                        ' here, overriding whatever _fldControlsEx held.
                        Case "Comments"
                            If IsInventory Then
                                arC(icnt) = "txt-mm"
                            Else
                                arC(icnt) = "txt-mmm"
                            End If
                    End Select
                    arV(icnt) = curV
                Next
                ' The edited arrays are joined back into the Ex strings, which are then copied
                ' into the inherited fields further down.
                _fldLabelsEx = String.Join("|", arP)
                _fldFormatsEx = String.Join("|", arFM)
                _fldVisibleEx = String.Join("|", arV)
                _fldSectionsEx = String.Join("|", arS)
                _fldControlsEx = String.Join("|", arC)
                arF = Nothing
                arP = Nothing
                arFM = Nothing
                arV = Nothing
                arS = Nothing
                arC = Nothing

                ' Outside "phase25" titles only Contact_Notes is a child table.
                _childTablesEx = "Contact_Notes"
                ' Inventory trims the option list "Sticky Notes//|-|Open Marketing Emailer//|Add
                ' Customer from Clipboard/|-|Search by Zip Code//|Recalculate Birthdays+|Sales Tax
                ' Rates+" down to "Sticky Notes//|-|Search by Zip Code//|Recalculate Birthdays+".
                ' The filters lose Industry_Type, Region_Name, Territory_ID and Sales_Tax_Exempt.
                If IsInventory Then
                    _colorFieldsEx = _colorFieldsEx.Replace("|Industry_Type", "")
                    _filterFieldsEx = _filterFieldsEx.Replace("Industry_Type|Region_Name|Territory_ID|Sales_Tax_Exempt|", "")
                    _optionBtnsEx = _optionBtnsEx.Replace("Open Marketing Emailer//|" +
                                "Add Customer from Clipboard/|" +
                                "-|", "")
                    _optionBtnsEx = _optionBtnsEx.Replace("|Sales Tax Rates+", "")
                Else
                    ' Other titles drop only region and territory from the filters and only the
                    ' clipboard entry from the options. That leaves "Sticky Notes//|-|Open
                    ' Marketing Emailer//|Search by Zip Code//|Recalculate Birthdays+|Sales Tax
                    ' Rates+".
                    _filterFieldsEx = _filterFieldsEx.Replace("Region_Name|Territory_ID|", "")
                    _optionBtnsEx = _optionBtnsEx.Replace("Add Customer from Clipboard/|" +
                                "-|", "")
                End If
                ' Runs after the branch above. For inventory the emailer entry is already gone, so
                ' this Replace finds nothing.
                If Not gApp.AppUseEmailer Then
                    _optionBtnsEx = _optionBtnsEx.Replace("Open Marketing Emailer//|", "")
                End If
            End If

            '--------- Allow "Add" When Locked Mode When No Parent Key I.D. Exists ------------
            _allowEditWithoutParentKey = False

            '--------- AutoNumber Displayed/Editable ------------
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx

            '--------- Allow Empty Input Fields In Data Entry Forms ------------
            _enableSectionAddButton = _enableSectionAddButtonEX

            '--------- Set/Restore Object Variables ------------------
            _fldLabelsDef = _fldLabelsEx
            ' The Def copies hold the tailored labels and visibility before custom options are
            ' applied. _fldRequiredXNH keeps the "nh" markers even when _fldRequired has them
            ' stripped.
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx

            ' Custom options work on these temporaries, and the temporaries are what get assigned
            ' to _fldLabels and _fldVisible. Any change ReadCustomOptions makes to them reaches
            ' the form, while the Ex strings stay as the defaults.
            Dim tmpLabels As String = _fldLabelsEx
            Dim tmpVisible As String = _fldVisibleEx

            '--------- Check for Custom Field Options ------------
            If _usingCustomOptions Then
                ' Example: "nh|xnh|" becomes "|x|", so those fields drop the "nh" marker and
                ' City/State/Zip keep "x".
                _fldRequired = _fldRequiredEx.Replace("nh", "")  'removes nh & allows check for custom options
                gBase.ReadCustomOptions(tmpLabels, tmpVisible, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx  'assigns defaults nh & excludes check for custom options
            End If

            '--------- Set Custom Field Options ------------
            _fldLabels = tmpLabels
            _fldVisible = tmpVisible

            '--------- Assign All Field Information ------------
            _tableName = _tableNameEx

            ' From here the tailored Ex values become the inherited settings the rest of the class
            ' reads, for example _fldNames and _fldControls in FillLists and _fldCalcs in
            ' ValidateDataRow.
            _fldNames = _fldNamesEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx
            _fldCalcs = _fldCalcsEx
            _fldControls = _fldControlsEx
            _fldButtons = _fldButtonsEx
            _fldWidths = _fldWidthsEx
            _fldGroups = _fldGroupsEx
            _fldSections = _fldSectionsEx

            ' _navigatorFld and _copyField assigned here are the ones AddContact, OpenEmailer and
            ' ValidateDataRow later read.
            _navigatorFld = _navigatorFldEx
            _copyField = _copyFieldEx
            _dupCheckFld = _dupCheckFldEx
            _colorFld = _colorFldEx
            _colorFields = _colorFieldsEx

            _autoNumField = _autoNumFieldEx
            _autoNumStart = _autoNumStartEx
            _column2Field = _column2FieldEx

            _defSort = _defSortEx

            _formTitle = _formTitleEx
            _defaultColumnWidth = _defaultColumnWidthEx
            _defaultColumnWidth2 = _defaultColumnWidthEx2
            _filterFields = _filterFieldsEx

            '------- Assign Cross Link Info ------
            _crossLinkFld = _crossLinkFldEx

            '------- Assign Parent Information  ------
            _parentTable = _parentTableEx
            ' Parent key and navigator fields are copied even though _parentTable is empty;
            ' RunToolsOption relies on them for its ctrlAction 200 lookup.
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx

            '------- Assign Options  ------
            _optionBtns = _optionBtnsEx
            ' Receives the full initial option list captured at field initialization, not the
            ' trimmed _optionBtnsEx.
            _optionSheetBtns = _optionSheetBtnsEx
            _newItemOptions = _newItemOptionsEx

            '------- Assign Alternate Section Key  ------
            _altSectionKey = ""

            '------- Allow Navigation with Enter Key  ------
            _allowEnterToTabDown = _allowEnterToTabDownEx

            '------- Enable Section Add Button and Allow Empty Input Fields ------
            _enableSectionAddButton = _enableSectionAddButtonEX

            '------- Assign File Folder Storage Info ------
            _storageFolderSetting = _storageFolderSettingEx
            ' Both storage values are empty strings for this table.
            _storageField = _storageFieldEx

            '------- Assign Other Options ------
            _typeAheadFields = _typeAheadFieldsEx  'field to show "Type-Ahead" items for FAST look-ups
            _condFmtValueField = _condFmtValueFieldEX  'field to evaluate values and change form color
            _restartColumn1Field = _restartColumn1FieldEx  'field to start Column 1 with after Column 2

            '------- Create "New" Table ------
            If _newTbl Is Nothing Then
                ' The empty template table is built only on the first call; later calls keep the
                ' existing one even if field metadata changed.
                _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If

            '------- Check/Update Preferences ------
            'check page top/left vs new left/top setting
            Dim testTabLoc As String = gPrefs.UserPrefRead(_tableName, "PrefPageTabLocation", False)
            ' Seeds the tab location preference with "top" only when no value is stored yet, so a
            ' user's choice is never overwritten.
            If testTabLoc.Length = 0 Then
                gPrefs.UserPrefSave(_tableName, "PrefPageTabLocation", "top", False)  'assign "top" as default setting
            End If

            ' Same pattern: "1" is written only if the preference is empty.
            testTabLoc = gPrefs.UserPrefRead(_tableName, "MoreOptionsToolbar", False)
            If testTabLoc.Length = 0 Then
                gPrefs.UserPrefSave(_tableName, "MoreOptionsToolbar", "1", False)  '"1" for toolbar; "0" for buttons
            End If

            '------- Run Any Required Updates ------
            Dim tmpResult As String = gBase.ReadSystemSetting(_tableName + "_Update-CreateDate", False, False)
            ' One-time migration guarded by a system setting. While the setting is empty the
            ' UPDATE copies Create_Date into null Created_Date values. The setting is saved only
            ' when the query result is above -1, so a result of -1 leaves it unset and the update
            ' runs again on the next initialization.
            If tmpResult.Length = 0 Then
                Dim sqlc As String = "UPDATE Contacts SET Created_Date = Create_Date WHERE Created_Date IS NULL"
                Dim updc As Integer = gData.ExecuteUpdateQuery(_connString, sqlc, False, False)
                If updc > -1 Then
                    gBase.SaveSystemSetting(_tableName + "_Update-CreateDate", "Field Updated " + Date.Now.ToString, False, "", False)
                End If
            End If

        Catch ex As Exception
            ' Any failure above is logged; the settings that follow the failing step are not
            ' assigned.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the current data-layer connection string rather than a table-specific one.
    ''' </summary>
    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

    ''' <summary>
    ''' Dropping the cached tax table makes the next LookupTaxRatesByState reload it from the
    ''' database.
    ''' </summary>
    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
        _taxTbl = Nothing
    End Sub

    ''' <summary>
    ''' Walks every field by position and fills lists by control type. Text controls get type-ahead
    ''' lists, and Contact_Type, State_Name and Customer_Year get generated or merged lists. Each
    ''' field whose name survives the branch is collected for FillListBoxes. arFields and arControls
    ''' share one index, so both strings must hold the same number of entries.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim curList As ArrayList = New ArrayList
        Dim fldList As ArrayList = New ArrayList
        Dim arFields() As String = _fldNames.Split("|"c)
        Dim arControls() As String = _fldControls.Split("|"c)

        Try
            Dim filterText As String = mData.FILTER_ACTIVE
            Dim curFld As String = ""
            Dim addBlank As Boolean = True
            Dim addDef As Boolean = True
            Dim dCnt As Integer = arControls.GetUpperBound(0)
            For icnt As Integer = 0 To dCnt
                curFld = arFields(icnt)
                addBlank = True
                addDef = True
                ' No control in this table is "cbo-refresh", so in practice fields fall to the
                ' text or Select branches.
                If arControls(icnt) = "cbo-refresh" Or arControls(icnt) = "cbo-refresh-" Then
                    RunToolsOption(curFld, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
                ElseIf arControls(icnt) = "txt" Or arControls(icnt).StartsWith("txt") Then
                    TypeAheadFillList(curFld)
                Else
                    Select Case curFld
                        Case "Contact_Type"
                            ' Custom lookup values come first and built-in types are appended if
                            ' missing. A custom list of "Lead|Partner" becomes
                            ' "Lead|Partner|Customer|Owner|Vendor|Employee|Insurer|Affiliate|Past
                            ' Customer|Other".
                            curList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, curFld)
                            Dim addTypes() As String = _contactTypes.Split("|"c)
                            For Each thisItem As String In addTypes
                                If Not curList.Contains(thisItem) Then
                                    curList.Add(thisItem)
                                End If
                            Next
                            addTypes = Nothing
                        Case "State_Name"
                            curList = gText.GenerateStateList(False)
                        Case "Customer_Year"
                            curList = gText.GenerateYearList(20)
                        Case Else
                            ' Checkbox, link-list, image and the remaining combo fields (County,
                            ' Country, Finance_Terms and others) are excluded from fldList and
                            ' from list filling here.
                            curFld = ""    'blank out filed to avoid adding a filter selection
                    End Select
                End If
                ' Fields reaching this point are recorded even when their list is empty.
                ' FillComboListBox runs only for a non-empty list, and clearing afterwards keeps
                ' one field's items from reaching the next.
                If curFld.Length > 0 Then
                    fldList.Add(curFld)
                    If curList IsNot Nothing Then
                        If curList.Count > 0 Then
                            cFlds.FillComboListBox(curList, curFld, addBlank, addDef, False)
                            curList.Clear()
                        End If
                    End If
                End If
            Next

            ' The collected field names go to FillListBoxes after the loop.
            FillListBoxes(cFlds, fldList)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs on success and on error alike, releasing the working lists.
            If curList IsNot Nothing Then
                curList.Clear()
                curList = Nothing
            End If
            If fldList IsNot Nothing Then
                fldList.Clear()
                fldList = Nothing
            End If
            arFields = Nothing
            arControls = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Merges built-in defaults into a list being refreshed after form input. The list is changed
    ''' in place: missing default values are appended after the existing ones in declared order, and
    ''' duplicates are skipped. Field names other than Contact_Type, Finance_Terms and Country leave
    ''' the list untouched.
    ''' </summary>
    Friend Overrides Sub FillListUpdated(ByRef thisList As ArrayList, fieldName As String)
        'add code for customized ComboBox lists from Form Input (refresh list after new info added)
        Dim arList() As String = Nothing
        Dim icnt As Integer = 0
        Try
            Select Case fieldName
                Case "Contact_Type"
                    arList = _contactTypes.Split("|"c)
                    Dim dcnt As Integer = arList.GetUpperBound(0)
                    For icnt = 0 To dcnt
                        If Not thisList.Contains(arList(icnt)) Then
                            thisList.Add(arList(icnt))
                        End If
                    Next
                Case "Finance_Terms"
                    arList = _financeTerms.Split("|"c)
                    Dim dcnt As Integer = arList.GetUpperBound(0)
                    For icnt = 0 To dcnt
                        If Not thisList.Contains(arList(icnt)) Then
                            thisList.Add(arList(icnt))
                        End If
                    Next
                Case "Country"
                    ' Country defaults are inline here rather than in a field. "USA" is added only
                    ' if an identical string is not already in the list.
                    arList = "USA|Canada|Mexico".Split("|"c)
                    Dim dcnt As Integer = arList.GetUpperBound(0)
                    For icnt = 0 To dcnt
                        If Not thisList.Contains(arList(icnt)) Then
                            thisList.Add(arList(icnt))
                        End If
                    Next

            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' The caller's list is not released; only the local split array is.
            arList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches first on buttonText, which carries the option-button label without its trailing
    ''' marks. An unmatched label falls to ctrlAction: 100 handles recalculation for
    ''' Contact_Birthday and City_Name, 200 handles state tax rates and parent lookups, and 800
    ''' opens the colour dialog. The other listed codes do nothing.
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim success As Boolean = False
        Try
            'custom field actions go here
            Select Case buttonText
                Case "help"
                    'open a help file if this exists
                Case "comment"
                    'open a help file if this exists
                Case "Open Marketing Emailer"
                    OpenEmailer()
                Case "Add Customer from Clipboard"
                    AddCustomerFromClipboard()
                Case "Sticky Notes"  'options tool
                    ' Without a passed key the current form's key field is used; with no key at
                    ' all the sticky note is not shown.
                    If (currentKeyID.Length = 0) Then currentKeyID = _cFlds.GetFieldValue(_keyFld)
                    If currentKeyID.Length > 0 Then
                        gBase.ShowSystemNote(_fPage, currentKeyID, gApp.StickyNoteTable, _isEditor, True)
                    End If
                Case "Search by Zip Code"  'options tool
                    Call gZipCodes.SearchZipCodes("", 0, "")
                Case "Sales Tax Rates"  'for menu options
                    ' Opens the sales-tax-rates table in a new page, the same table
                    ' LookupTaxRatesByState caches.
                    gBase.OpenNextPage(gApp._tblSalesTaxRates, "", False, "")
                Case "Recalculate Birthdays"  'options tool
                    ' Prompts the user first, because promptUser is True.
                    RecalculateAllBirthdays(True)
                Case Else
                    Select Case ctrlAction
                        Case 100  'recalc tools location (pops-up in field info grid)
                            Select Case fieldName
                                Case "Contact_Birthday"
                                    ' Recomputes the next birthday and age shown on the form from
                                    ' its Contact_Birthday value.
                                    UpdateBirthDates()
                                ' Fills state, zip, county and country from the most recently
                                ' edited active contact in the same city. The form fields change
                                ' only when a match is found, so an unknown city leaves them as
                                ' typed.
                                Case "City_Name"
                                    Dim tmpSt As String = ""
                                    Dim tmpSz As String = ""
                                    Dim tmpSo As String = ""
                                    Dim tmpSc As String = ""
                                    Dim tmpCity As String = fieldValue
                                    If LookupAddressInfo(tmpSt, tmpSz, tmpSo, tmpSc, tmpCity) Then
                                        With _cFlds
                                            .SetFieldValue(tmpSt, "State_Name", "")
                                            .SetFieldValue(tmpSz, "Zip_Code", "")
                                            .SetFieldValue(tmpSo, "County", "")
                                            .SetFieldValue(tmpSc, "Country", "")
                                        End With
                                    End If
                            End Select
                        ' Two lookups share this code. Leaving the State_Name case keeps prntDef
                        ' empty so the parent step below is skipped, and a field equal to
                        ' _parentNavFld sets prntDef to Contacts_KeyID.
                        Case 200  'search tools or lookup option (navigator & parent lookup)
                            Dim prntTbl As String = ""
                            Dim prntDef As String = ""
                            Dim prntFld As String = ""
                            Select Case fieldName
                                Case _parentNavFld
                                    prntTbl = _parentTable
                                    prntDef = _parentKeyFld
                                Case "State_Name"  'Get Tax Rates Info if Available
                                    ' The rates start at 0.0 and are written whether or not the
                                    ' lookup succeeds. A state missing from the tax table
                                    ' therefore sets both rate fields to zero.
                                    If fieldValue.Length > 0 Then
                                        Dim salesRate1 As Double = 0.0
                                        Dim salesRate2 As Double = 0.0
                                        LookupTaxRatesByState(salesRate1, salesRate2, fieldValue)
                                        _cFlds.SetFieldValue(salesRate1.ToString, "Sales_Tax_Rate_1", "p4")
                                        _cFlds.SetFieldValue(salesRate2.ToString, "Sales_Tax_Rate_2", "p4")
                                    End If
                                    Exit Select
                                Case Else
                                    Exit Select
                            End Select

                            'parent lookup actions
                            If prntDef.Length > 0 Then
                                Dim tmpKey As String = ""
                                If fieldValue.Length > 0 Then
                                    tmpKey = gBase.ReadKeyByNavigatorValue(prntTbl, fieldName, fieldValue, False)
                                End If
                                _cFlds.SetFieldValue(tmpKey, prntDef, "")
                            End If

                        Case 300
                        Case 400
                        Case 500
                        Case 600
                        Case 700
                        Case 800
                            gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
                        Case 900
                        Case 910
                        Case Else
                    End Select
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            success = False
        End Try
        Return success
    End Function

    ''' <summary>
    ''' For an existing record it blanks the copy tag before validation, so the tag set when a
    ''' record was copied is gone by the time that copy is next saved. The result is whatever
    ''' ValidateInput returns with the inherited field metadata; an exception is logged and gives
    ''' False.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim success As Boolean = False
        Try
            If dRow IsNot Nothing Then
                If Not isNewRecord Then
                    dRow.BeginEdit()
                    ' Contacts_ID's calculation ends with [Copy_Tag], so the tag is empty by the
                    ' time ValidateInput sees the row.
                    dRow(_copyField) = ""
                    dRow.EndEdit()
                End If
            End If
            success = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels,
                              _fldFormats, _fldLengths,
                              _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            success = False
        End Try

        Return success
    End Function

#End Region

#Region " Custom Apps Procedures "

    ''' <summary>
    ''' Returns our own company's details: the most recently edited active row with Is_Our_Company =
    ''' 'Yes'. All ByRef outputs are set only when such a row exists; otherwise they keep the
    ''' caller's values and the result is False. contactIDNo receives the Reference_No value.
    ''' </summary>
    Friend Function LookupContactInfo(ByRef contactKeyID As String, ByRef contactName As String, ByRef contactAddress As String, ByRef phones As String,
                                             ByRef webSiteEmailAdd As String, ByRef contactIDNo As String,
                                             Optional othercontactKey As String = "", Optional othercontactID As String = "") As Boolean
        Dim success As Boolean = False
        Dim tmpAddress As String = ""
        Dim tmpPhone1 As String = ""
        Dim tmpPhone2 As String = ""
        Dim tmpPhone3 As String = ""

        Try
            Dim sqlF As String = "Is_Our_Company = 'Yes' AND " + mData.FILTER_ACTIVE
            Dim dt As DataTable = ReadTableData(False, 0, sqlF, "EditDate DESC", False, False, False)

            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    contactKeyID = dt.Rows(0)(_keyFld).ToString
                    contactName = dt.Rows(0)("Full_Name").ToString
                    tmpAddress = dt.Rows(0)("Full_Address").ToString
                    If tmpAddress.Length > 0 Then
                        ' Full_Address lines are joined with commas, and then the leading name is
                        ' removed. "Name\r\n12 Main St\r\nTown, ST 12345" becomes "Name, 12 Main
                        ' St, Town, ST 12345" and then "12 Main St, Town, ST 12345".
                        tmpAddress = tmpAddress.Replace(vbCrLf, ", ")
                    End If
                    tmpAddress = tmpAddress.Replace(contactName + ", ", "")
                    contactAddress = tmpAddress.Trim
                    tmpPhone1 = dt.Rows(0)("Phone_1").ToString
                    tmpPhone2 = dt.Rows(0)("Phone_2").ToString
                    tmpPhone3 = dt.Rows(0)("Phone_3").ToString
                    ' Non-empty phones are joined with " / ", and the FAX number is added last
                    ' with a "FAX: " prefix. With Phone_1 empty, Phone_2 "555-0100" and FAX
                    ' "555-0199" the result is "555-0100 / FAX: 555-0199".
                    phones = tmpPhone1
                    If tmpPhone2.Length > 0 Then
                        If phones.Length > 0 Then
                            phones = phones + " / " + tmpPhone2
                        Else
                            phones = tmpPhone2
                        End If
                    End If
                    If tmpPhone3.Length > 0 Then
                        If phones.Length > 0 Then
                            phones = phones + " / " + tmpPhone3
                        Else
                            phones = tmpPhone3
                        End If
                    End If
                    tmpPhone3 = dt.Rows(0)("FAX_Number").ToString
                    If tmpPhone3.Length > 0 Then
                        tmpPhone3 = "FAX: " + tmpPhone3
                        If phones.Length > 0 Then
                            phones = phones + " / " + tmpPhone3
                        Else
                            phones = tmpPhone3
                        End If
                    End If
                    ' tmpPhone3 is reused to hold the email. The result is "site / email" when
                    ' both exist, otherwise whichever one is present, or empty.
                    webSiteEmailAdd = dt.Rows(0)("Website").ToString
                    tmpPhone3 = dt.Rows(0)("Main_Email_Address").ToString
                    If webSiteEmailAdd.Length > 0 Then
                        If tmpPhone3.Length > 0 Then
                            webSiteEmailAdd = webSiteEmailAdd + " / " + tmpPhone3
                        End If
                    Else
                        webSiteEmailAdd = tmpPhone3
                    End If
                    contactIDNo = dt.Rows(0)("Reference_No").ToString
                    success = True
                End If
            End If
            dt = Nothing

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Copies state, zip, county and country from the most recently edited active contact whose
    ''' City_Name matches exactly. An empty city or no match returns False and leaves the outputs
    ''' unchanged.
    ''' </summary>
    Private Function LookupAddressInfo(ByRef stateName As String, ByRef zipCode As String, ByRef countyName As String,
                                       ByRef countryName As String, cityName As String) As Boolean
        Dim success As Boolean = False

        Try
            If cityName.Length > 0 Then
                ' Single quotes are doubled so a name such as "Coeur d'Alene" stays inside the SQL
                ' string literal.
                Dim sqlF As String = "City_Name = '" + cityName.Replace("'", "''") + "' AND " + mData.FILTER_ACTIVE
                Dim dt As DataTable = ReadTableData(False, 0, sqlF, "EditDate DESC", False, False, False)

                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        stateName = dt.Rows(0)("State_Name").ToString
                        zipCode = dt.Rows(0)("Zip_Code").ToString
                        countyName = dt.Rows(0)("County").ToString
                        countryName = dt.Rows(0)("Country").ToString
                        success = True
                    End If
                End If
                dt = Nothing
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Loads the active tax-rate table once into _taxTbl and reuses it until CloseTableObject
    ''' clears it. The first row whose Entity_Name or Entity_Abbreviation equals stateText supplies
    ''' both rates. No match returns False with the rates untouched. A rate that cannot be converted
    ''' with CDbl throws, and the Catch then returns False, possibly after the first rate was
    ''' already set.
    ''' </summary>
    Private Function LookupTaxRatesByState(ByRef salesTaxRate1 As Double, ByRef salesTaxRate2 As Double, stateText As String) As Boolean
        Dim success As Boolean = False
        Dim sqlF As String = mData.FILTER_ACTIVE

        Try
            If _taxTbl Is Nothing Then
                _taxTbl = gBase.ReadTableData(gApp._tblSalesTaxRates, False, 0, sqlF, "", False, False)
            End If

            If _taxTbl IsNot Nothing Then
                Dim safeState As String = stateText.Replace("'", "''")
                ' Matching either column lets "Texas" and "TX" both find the same row; quotes are
                ' doubled for the DataTable.Select expression syntax.
                sqlF = "(Entity_Name = '" + safeState + "' OR Entity_Abbreviation = '" + safeState + "')"
                Dim curRows() As DataRow = _taxTbl.Select(sqlF)

                If curRows IsNot Nothing Then
                    If curRows.Length > 0 Then
                        salesTaxRate1 = CDbl(curRows(0)("Sales_Tax_Rate_1"))
                        salesTaxRate2 = CDbl(curRows(0)("Sales_Tax_Rate_2"))
                        success = True
                    End If
                    curRows = Nothing
                End If
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Inserts or updates a contact found by Full_Name, narrowed by State_Name when one is given.
    ''' The filter does not exclude deleted rows, so a soft-deleted match is revived through
    ''' IsDeleted = "No". On a successful save, contactKeyID gets the key and contactName gets the
    ''' navigator value (Contacts_ID), not Full_Name.
    ''' </summary>
    Friend Function AddContact(ByRef contactKeyID As String, ByRef contactName As String, ByVal companyName As String, ByVal firstName As String,
                                ByVal lastName As String, ByVal midName As String, streetAddress As String,
                                ByVal cityName As String, ByVal stateName As String, ByVal zipCode As String,
                                ByVal countryName As String, ByVal phoneNo As String, ByVal emailAddress As String,
                                ByVal contactType As String, Optional additionalNotes As String = "",
                                Optional isOurCompany As String = "No") As Boolean
        Dim success As Boolean = False
        Dim isNew As Boolean = False
        Dim acRow As DataRow = Nothing
        Dim sqlF As String = ""

        Try
            Dim tmpFullName As String = companyName.Trim
            If tmpFullName.Length = 0 Then
                ' For a person the parts are joined with single spaces. The Replace below then
                ' collapses one doubled space, so "Ann", "", "Lee" gives "Ann  Lee" and then "Ann
                ' Lee".
                tmpFullName = firstName.Trim + " " + midName.Trim + " " + lastName.Trim
            End If
            tmpFullName = tmpFullName.Replace("  ", " ")
            sqlF = "Full_Name = '" + tmpFullName.Replace("'", "''") + "'"
            If stateName.Length > 0 Then
                sqlF = sqlF + " AND State_Name = '" + stateName.Replace("'", "''") + "'"
            End If
            acRow = ReadDataRowByFilter(sqlF, False, False)
            ' A new row comes from CreateNewRecord and needs no BeginEdit; only an existing row is
            ' put into edit mode, and EndEdit further down mirrors this.
            If acRow Is Nothing Then
                acRow = CreateNewRecord(True, False)
                isNew = True
            Else
                acRow.BeginEdit()
            End If
            If acRow IsNot Nothing Then
                acRow("IsDeleted") = "No"
                acRow("Contact_Type") = contactType
                acRow("Company_Name") = companyName
                acRow("First_Name") = firstName
                acRow("Middle_Name") = midName
                acRow("Last_Name") = lastName
                acRow("Address") = streetAddress
                acRow("City_Name") = cityName
                acRow("State_Name") = stateName
                acRow("Zip_Code") = zipCode
                acRow("Main_Email_Address") = emailAddress
                acRow("Country") = countryName
                acRow("Phone_1") = phoneNo
                acRow("Is_Our_Company") = isOurCompany
                ' New notes come first and existing Comments are appended on a new line, unless
                ' the new text already contains them. With no new notes the existing ones are kept
                ' as they are.
                Dim tmpNotes As String = acRow("Comments").ToString
                If tmpNotes.Length > 0 Then
                    If additionalNotes.Length > 0 Then
                        If Not additionalNotes.Contains(tmpNotes) Then
                            additionalNotes += vbCrLf + tmpNotes
                        End If
                    Else
                        additionalNotes = tmpNotes
                    End If
                End If
                acRow("Comments") = additionalNotes
                If Not isNew Then acRow.EndEdit()

                Dim saveResult As Integer = SaveDataRow(acRow, isNew, False, True)
                ' A save result of zero still counts as success here, whereas AddDefaultValues
                ' counts only results above zero.
                success = (saveResult >= 0)
                If success Then
                    contactKeyID = acRow(_keyFld).ToString
                    contactName = acRow(_navigatorFld).ToString
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            success = False
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Imports active rows from another database file into this table, matching rows by key field.
    ''' Existing rows are overwritten field by field and missing rows are created with the source
    ''' key. Returns the count of saves with a result above zero, 0 when no connection string or
    ''' source table is obtained, and -1 after any exception. A source row lacking one of the named
    ''' columns throws, which returns -1 even if earlier rows were saved.
    ''' </summary>
    Friend Function AddDefaultValues(resFile As String) As Integer
        Dim result As Integer = 0
        Dim srcFile As String = ""
        Dim sqlF As String = ""
        Dim srcTbl As DataTable = Nothing
        Dim fldNames() As String = _fldNames.Split("|"c)
        Dim newKeyID As String = ""
        Dim isNew As Boolean = False
        Dim saveCnt As Integer = 0
        Dim dcnt As Integer = 0
        Dim icnt As Integer = 0
        Dim jcnt As Integer = 0

        Try
            srcFile = mData.CreateConnectionString(resFile, "", "", False, False, False, True, False)
            If srcFile.Length > 0 Then
                sqlF = "SELECT * FROM " + _tableName + " WHERE IsDeleted = 'No'"
                ' newKeyID is still empty at this call; it is reused later as the per-row key.
                srcTbl = gData.ReadDataTable(srcFile, sqlF, "", _tableName, "", _fldNames, _fldTypes, newKeyID, "", 0, False)
                If srcTbl IsNot Nothing Then
                    With srcTbl
                        Dim lastVal As String = .Rows.Count.ToString
                        dcnt = .Rows.Count - 1
                        For icnt = 0 To dcnt
                            gWait.ShowProgressBar("Updating Contacts " + (icnt + 1).ToString + " of " + lastVal + "...")

                            'check for existing row with same KeyID
                            newKeyID = .Rows(icnt)(_keyFld).ToString
                            isNew = False
                            Dim dRow As DataRow = ReadDataRow(newKeyID, "", "", False)
                            If dRow Is Nothing Then
                                dRow = CreateNewRecord(True, False)
                                isNew = True
                                ' The source key is kept so repeated imports update the same rows
                                ' instead of creating duplicates.
                                dRow(_keyFld) = newKeyID
                            Else
                                dRow.BeginEdit()
                            End If

                            '******* update row info here *********
                            For jcnt = 0 To fldNames.GetUpperBound(0)
                                If fldNames(jcnt).Length > 0 Then
                                    ' Every named field is copied from the source row, including
                                    ' system fields such as IsActive, Editor and EditDate.
                                    dRow(fldNames(jcnt)) = .Rows(icnt)(fldNames(jcnt))
                                End If
                            Next

                            If Not isNew Then dRow.EndEdit()
                            Dim saveResult As Integer = SaveDataRow(dRow, isNew, False, True)
                            If saveResult > 0 Then
                                saveCnt += 1
                            End If
                        Next
                        gWait.ShowProgressBar("")
                        srcTbl = Nothing
                        ' The count is written through the error-log writer as an informational
                        ' line.
                        gLogs.WriteErrorLog((FormatNumber(saveCnt, 0) + " records added to " + _tableName + " from " + resFile + "."), "", False)
                        result = saveCnt
                    End With
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            result = -1
        Finally
            ' The progress bar is cleared here too, so an exception mid-import does not leave it
            ' showing.
            gWait.ShowProgressBar("")
            srcTbl = Nothing
            fldNames = Nothing
        End Try

        Return result
    End Function

    Private Sub OpenEmailer()
        Dim curFilter As String = If(_cNav IsNot Nothing, _cNav.CurrentFilterText, _sheet.CurrentFilter)
        Dim emailList As ArrayList = New ArrayList
        Dim nameList As ArrayList = New ArrayList
        Dim keyList As ArrayList = New ArrayList
        Dim copyList As ArrayList = New ArrayList
        Dim dlg As dlgEmailer = New dlgEmailer()
        Dim icnt As Integer = 0
        Dim dt As DataTable

        Try
            Dim sqlF = "Main_Email_Address IS NOT NULL AND Main_Email_Address <> '' AND " + mData.FILTER_ACTIVE
            ' The view's filter is ANDed after the email and active conditions, so the emailer
            ' sees only what the user is currently looking at.
            If curFilter.Length > 0 Then
                sqlF = sqlF + " AND " + curFilter
            End If
            dt = ReadTableData(False, 0, sqlF, "", False, False, False)
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    Dim dcnt As Integer = dt.Rows.Count - 1
                    For icnt = 0 To dcnt
                        Dim curAddress As String = dt.Rows(icnt)("Main_Email_Address").ToString
                        If Not emailList.Contains(curAddress) Then
                            emailList.Add(curAddress)
                            nameList.Add(dt.Rows(icnt)(_navigatorFld).ToString)
                            keyList.Add(dt.Rows(icnt)(_keyFld).ToString)
                            ' copyList gets one empty entry per address, keeping all four lists
                            ' the same length.
                            copyList.Add("")
                        End If
                    Next
                End If
                dt = Nothing
            End If
            'show form
            If emailList.Count > 0 Then
                dlg.ShowEmailer(emailList, nameList, keyList, copyList, _tableName, "")
            Else
                MessageBox.Show("There are no Email Addresses in the current data.", "No Email Addresses", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
            emailList.Clear()
            nameList.Clear()
            emailList = Nothing
            nameList = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes next birthday and age for every active contact with a birthday, saving each
    ''' changed row without validation. The prompt lets the user cancel before any change, and a
    ''' summary message is shown only when prompting. Rows whose birthday is not a readable date are
    ''' skipped because the recalculation leaves newBirthDate empty.
    ''' </summary>
    Private Sub RecalculateAllBirthdays(Optional promptUser As Boolean = True)
        Dim sqlF As String = ""
        Dim dt As DataTable = Nothing
        Dim curBirthDate As String = ""
        Dim newBirthDate As String = ""
        Dim curAge As Integer = 0
        Dim resultCnt As Integer = 0
        Dim userResponse As DialogResult

        Try
            If promptUser Then
                userResponse = MessageBox.Show("Do you want to recalculate all 'Next Birthday' and 'Current Age' values?",
                                           "Update?",
                                           MessageBoxButtons.YesNo,
                                           MessageBoxIcon.Question)
                If userResponse = DialogResult.No Then
                    Exit Sub
                End If
            End If

            sqlF = "Contact_Birthday IS NOT NULL AND " + mData.FILTER_ACTIVE
            dt = ReadTableData(False, 0, sqlF, "", False, False, False)
            If dt IsNot Nothing Then
                For Each tRow As DataRow In dt.Rows
                    ' The query already excludes null birthdays, so the real skip for unreadable
                    ' values is the newBirthDate check below.
                    If tRow("Contact_Birthday") IsNot Nothing Then
                        gWait.ShowProgressBar("Recalculating " + tRow("Full_Name").ToString + "...")
                        curBirthDate = tRow("Contact_Birthday").ToString
                        newBirthDate = ""
                        curAge = 0
                        RecalculateBirthdayAndAge(curBirthDate, newBirthDate, curAge)
                        If newBirthDate.Length > 0 Then
                            tRow.BeginEdit()
                            tRow("Contact_Next_Birthday") = newBirthDate
                            tRow("Contact_Age") = curAge
                            tRow.EndEdit()
                            ' SaveDataRowNoChecks skips ValidateInput, so only the two recomputed
                            ' fields change and the copy tag is not cleared.
                            If SaveDataRowNoChecks(tRow, False) Then
                                resultCnt += 1
                            End If
                        End If
                    End If
                Next
                gWait.ShowProgressBar("")
                If promptUser Then
                    Dim userMsg As String = "No Contacts were updated."
                    ' Exactly one update gets singular wording; other counts use the formatted
                    ' number.
                    Select Case resultCnt
                        Case 1
                            userMsg = "One contact record was updated."
                        Case Else
                            userMsg = FormatNumber(resultCnt, 0) + " Contact records have been updated."
                    End Select
                    MessageBox.Show(userMsg, "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, promptUser, "")
        Finally
            dt = Nothing
            gWait.ShowProgressBar("")
        End Try
    End Sub

    ''' <summary>
    ''' Computes the next birthday from today and the current age. Empty or unparsable input leaves
    ''' both outputs as the caller passed them, which callers rely on when they check nextBirthDy's
    ''' length. The next-birthday text uses the short date format of the current culture.
    ''' </summary>
    Private Sub RecalculateBirthdayAndAge(ByRef curBirthDy As String, ByRef nextBirthDy As String, ByRef curAge As Integer)
        Dim bDay As Date
        Dim thisMonth As Integer
        Dim thisDay As Integer
        Dim thisYear As Integer

        Try
            If curBirthDy.Length > 0 Then
                If IsDate(curBirthDy) Then
                    bDay = DateValue(curBirthDy)
                    thisMonth = bDay.Month
                    thisDay = bDay.Day
                    thisYear = Date.Today.Year

                    ' Builds this year's anniversary, then steps it forward a year while it is not
                    ' after today. A birthday falling today therefore yields next year's date.
                    bDay = DateSerial(thisYear, thisMonth, thisDay)

                    'update Next Birthday Display
                    While bDay <= Date.Today
                        bDay = DateAdd(DateInterval.Year, 1, bDay)
                    End While
                    nextBirthDy = bDay.ToShortDateString

                    'update Age at Next Birthday Display
                    bDay = DateValue(curBirthDy)
                    Dim currentDate As Date = Date.Today
                    ' DateDiff by year counts calendar-year boundaries only, so one year is
                    ' subtracted when this year's birthday is still ahead. Born in month 10 with a
                    ' year difference of 34, and today in month 6, gives an age of 33.
                    Dim tempAge As Integer = CInt(DateDiff(DateInterval.Year, bDay, currentDate))
                    If bDay.Month > currentDate.Month Then
                        tempAge = tempAge - 1
                    ElseIf bDay.Month = currentDate.Month Then
                        If bDay.Day > currentDate.Day Then
                            tempAge = tempAge - 1
                        End If
                    End If
                    curAge = tempAge
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates from the form's Contact_Birthday and writes the results back with the "d" and
    ''' "n0" formats. An empty or invalid birthday writes an empty next birthday and an age of "0".
    ''' </summary>
    Private Sub UpdateBirthDates()
        Dim tmpCurBirthday As String = ""
        Dim tmpNextBirthday As String = ""
        Dim tmpNextAge As Integer = 0

        Try
            If _cFlds IsNot Nothing Then
                tmpCurBirthday = _cFlds.GetFieldValue("Contact_Birthday")

                RecalculateBirthdayAndAge(tmpCurBirthday, tmpNextBirthday, tmpNextAge)

                _cFlds.SetFieldValue(tmpNextBirthday, "Contact_Next_Birthday", "d")
                _cFlds.SetFieldValue(tmpNextAge.ToString, "Contact_Age", "n0")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' After the user confirms, it parses the clipboard text into name, company, address and
    ''' contact fields and loads them into the open form for review. It does not save. Nothing
    ''' changes when the user answers No, the clipboard holds no text, or parsing fails. Comments is
    ''' overwritten with the order number line.
    ''' </summary>
    Private Sub AddCustomerFromClipboard()
        Dim tmpClipData As String = ""
        Dim tmpOrderNo As String = ""
        Dim tmpFirstName As String = ""
        Dim tmpMidName As String = ""
        Dim tmpLastName As String = ""
        Dim tmpCompName As String = ""
        Dim tmpAddress As String = ""
        Dim tmpCityName As String = ""
        Dim tmpStateName As String = ""
        Dim tmpZipCode As String = ""
        Dim tmpCountry As String = ""
        Dim tmpPhoneNo As String = ""
        Dim tmpEmail As String = ""

        Try
            Dim userResult As DialogResult = MessageBox.Show("Is the Order information on the Clipboard?",
                                 "Data Ready?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If userResult = DialogResult.Yes Then
                tmpClipData = Clipboard.GetText
                If tmpClipData.Length > 0 Then
                    If gText.ParseAddressFromInfo(tmpOrderNo, tmpFirstName, tmpMidName, tmpLastName,
                                                  tmpCompName, tmpAddress, tmpCityName, tmpStateName,
                                                  tmpZipCode, tmpCountry, tmpEmail, tmpPhoneNo, tmpClipData) Then

                        ' Adds "Customer" to the Contact_Type list before the other fields are
                        ' set, marking the clipboard entry as a customer.
                        _cFlds.AddValueToList("Customer", "Contact_Type", True)
                        _cFlds.SetFieldValue(tmpFirstName, "First_Name", "")
                        _cFlds.SetFieldValue(tmpMidName, "Middle_Name", "")
                        _cFlds.SetFieldValue(tmpLastName, "Last_Name", "")
                        _cFlds.SetFieldValue(tmpCompName, "Company_Name", "")
                        _cFlds.SetFieldValue(tmpAddress, "Address", "")
                        _cFlds.SetFieldValue(tmpCityName, "City_Name", "")
                        _cFlds.SetFieldValue(tmpStateName, "State_Name", "")
                        _cFlds.SetFieldValue(tmpZipCode, "Zip_Code", "")
                        _cFlds.SetFieldValue(tmpCountry, "Country", "")
                        _cFlds.SetFieldValue(tmpEmail, "Main_Email_Address", "")
                        _cFlds.SetFieldValue(tmpPhoneNo, "Phone_1", "")
                        ' Gives "Order No." followed by the parsed number, or "No Order No." when
                        ' none was found, so Comments is never left empty by this import.
                        If tmpOrderNo.Length > 0 Then
                            tmpOrderNo = "Order No." + tmpOrderNo
                        Else
                            tmpOrderNo = "No Order No."
                        End If
                        _cFlds.SetFieldValue(tmpOrderNo, "Comments", "")
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


#End Region

End Class
