Imports System.IO

''' <summary>
''' The default records of a new database, creating and opening databases (from the file
''' dialog and from the remembered list), backup, restore and the backup on close. Every test ends
''' on the database it began with.
''' </summary>
<Collection("App")>
Public Class DatabaseTests
    Private ReadOnly _docs As String = gFiles.MyDocumentsFolder()
    Private Const SAMPLE As String = "Sample - List Of All Fields"

    Public Sub New(app As AppFixture)
        Assert.True(app.Opened)
    End Sub

    <Fact>
    Public Sub FirstStartRestoresTheSampleTemplateThatNewReportsStartFrom()
        Assert.Equal(1, SampleRows(mData.CurrentConnectionString))
        Steps("Please choose a report template.", Pick(SAMPLE & " ("))
        Dim layout As String = gBase.ChooseReportTemplate()
        Dim report As New DataReports.dbATReport
        report.LoadLayout(layout)
        Assert.Equal("Arial", report.FontName)
        Assert.Empty(report.Fields)
    End Sub

    <Fact>
    Public Sub CreatesANewDatabaseWithTablesAndDefaultRecords()
        Dim orig As String = mData.CurrentDatabase
        Dim newDb As String = Path.Combine(_docs, "New Database.sdb")
        Dim main As fMain = MainWindow()
        Steps("Save SQLite Database As", FileName(newDb, "Save"), "Register", "No")
        main.OpenOrCreateDatabase(True)
        Try
            Assert.Equal(newDb, mData.CurrentDatabase)
            Assert.Contains("Inventory", gData.ReadTableNames(mData.CurrentConnectionString).Cast(Of String))
            Assert.Equal(1, SampleRows(mData.CurrentConnectionString))
            Assert.Contains(newDb, gPrefs.PrefDatabaseList.Cast(Of String))
        Finally
            Reopen(orig)
        End Try
    End Sub

    <Fact>
    Public Sub RefusesANewDatabaseInACloudFolder()
        Dim orig As String = mData.CurrentDatabase
        Dim main As fMain = MainWindow()
        Dim cloudDb As String = Path.Combine(Directory.CreateDirectory(Path.Combine(_docs, "OneDrive")).FullName, "Cloud Database.sdb")
        Steps("Save SQLite Database As", FileName(cloudDb, "Save"), "Invalid Database Folder", "OK")
        main.OpenOrCreateDatabase(True)
        Assert.Equal(orig, mData.CurrentDatabase)
        Assert.False(File.Exists(cloudDb))
    End Sub

    <Fact>
    Public Sub OpensADatabaseFromTheListAndFromTheFileDialog()
        Dim orig As String = mData.CurrentDatabase
        Dim other As String = Path.Combine(_docs, "Other Database.sdb")
        mData.CreateSQLiteDatabase(False, "", other, True)
        Dim main As fMain = MainWindow()
        Try
            Steps("Open Database", Pick(other), "Register", "No")
            main.OpenDBFromList()
            Assert.Equal(other, mData.CurrentDatabase)
            Steps("Open SQLite Database", FileName(orig, "Open"), "Register", "No")
            main.OpenOrCreateDatabase(False)
            Assert.Equal(orig.Replace("\", "/"), mData.CurrentDatabase.Replace("\", "/"))
        Finally
            Reopen(orig)
        End Try
    End Sub

    <Fact>
    Public Sub OpeningAFileThatIsNoDatabaseKeepsTheCurrentOne()
        Dim orig As String = mData.CurrentDatabase
        Dim notes As String = Path.Combine(_docs, "Shopping Notes.sdb")
        File.WriteAllText(notes, "shopping list")
        Dim main As fMain = MainWindow()
        Steps("Open SQLite Database", FileName(notes, "Open"), "More Information", "OK", "Connect?", "No")
        main.OpenOrCreateDatabase(False)
        Assert.Equal(orig, mData.CurrentDatabase)
    End Sub

    <Fact>
    Public Sub BacksUpRestoresAndBacksUpOnClose()
        Dim db As String = mData.CurrentDatabase
        Dim folder As String = Directory.CreateDirectory(Path.Combine(_docs, "Database Backups")).FullName
        Dim prefs As String = "Update User Preferences"
        Steps(prefs, Sub(f As dlgPrefs) f.btnBackupFldrBrowse.PerformClick(),
              "Select Folder for Backup", FileName(Path.Combine(folder, "basicInventory_Backup.txt"), "Save"),
              prefs, Sub(f As dlgPrefs) f.btnBackupFldrRestore.PerformClick(),
              "No Databases Found", "OK",
              prefs, Sub(f As dlgPrefs)
                         f.chkAppendDate.Checked = True
                         f.chkBackup1.Checked = True
                         f.btnBackupFldrGo.PerformClick()
                     End Sub,
              "Backup Database?", "Yes", "Backup Complete!", "OK",
              prefs, Sub(f As dlgPrefs) f.btnBackupFldrRestore.PerformClick(),
              "Choose Database to Restore", Pick(folder),
              "Overwrite Current Database?", "No", "Restore Database?", "Yes", "Restore Finished", "OK",
              prefs, Sub(f As dlgPrefs) f.btnOK.PerformClick())
        gPrefs.ShowPreferences(True)   ' Utilities > Backup & Restore

        Dim dated As String = Path.GetFileNameWithoutExtension(db) & "_" & gText.CreateDateStamp("", False, False)
        Assert.Equal({dated & ".sdb"}, Directory.GetFiles(folder, "*.sdb").Select(Function(p) Path.GetFileName(p)))
        ' the copy is restored beside the current database under its name without the date
        Dim restored As String = Path.Combine(Path.GetDirectoryName(db), Path.GetFileNameWithoutExtension(db) & "_01.sdb")
        Assert.True(mData.ValidateIsAppDatabase(mData.CreateConnectionString(restored), False), restored)

        Dim main As fMain = MainWindow()
        main.FeaturesLoaded = False  ' closing Utilities reads the backup settings again
        Assert.True(main._backupToFolder)
        gBase.BackupDatabase(False, False)  ' as fMain's Closing does with it
        Assert.True(File.Exists(Path.Combine(folder, dated & "_01.sdb")))
    End Sub

    <Fact>
    Public Sub RestoringTheDefaultRecordsAgainUpdatesThemInPlace()
        Dim conn As String = mData.CurrentConnectionString
        Assert.Contains("System_Reports", gData.ReadTableNames(gResource.ExtractResourceFile()).Cast(Of String))
        gData.ExecuteUpdateQuery(conn, "UPDATE System_Reports SET Report_Category = 'Mine' WHERE Report_Title = '" & SAMPLE & "'", False, False)
        Assert.Equal(1, gResource.RestoreTableData(gBase._tblSysReports))
        Assert.Equal(1, SampleRows(conn))
        Assert.Equal("Templates", gData.ReadDataTable(conn, "SELECT Report_Category FROM System_Reports WHERE Report_Title = '" & SAMPLE & "'", "").Rows(0)(0))
    End Sub

#Region " Helpers "
    Private Shared Function SampleRows(conn As String) As Integer
        Return gData.ReadDataTable(conn, "SELECT KeyID FROM System_Reports WHERE Menu_Table = 'System_Settings' AND Report_Title = '" & SAMPLE & "' AND Report_Template IS NOT NULL", "").Rows.Count
    End Function

    ''' <summary>
    ''' The program's main window (My.Forms.fMain, which the test project can't name). The first time,
    ''' it is shown as the program starts it: its Load opens the page, which asks for a licence key.
    ''' </summary>
    Private Shared Function MainWindow() As fMain
        Dim forms As Object = GetType(fMain).Assembly.GetType("baseTalvelia.My.MyProject").GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim main As fMain = forms.fMain
        If Not main._isloaded Then
            Steps("Register", "No")
            main.Show()
        End If
        Return main
    End Function

    ''' <summary>
    ''' Back on the given database, as the program reopens its current one.
    ''' </summary>
    Private Shared Sub Reopen(db As String)
        mData.CurrentDatabase = db
        gBase.RestartApplication(False)
    End Sub

    ''' <summary>
    ''' Acts on the next windows in order, as a user would: each step is a window title (its start)
    ''' and either a button text to click or an action on that window, run on the window's thread
    ''' once it is the top window. The action is given again until the window closes or another
    ''' opens on it. A step waits up to 30 s; when one times out, the open dialogs are closed.
    ''' </summary>
    Private Shared Sub Steps(ParamArray items() As Object)
        Dim top As Func(Of Form) = Function()
                                       Try
                                           Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                       Catch ex As InvalidOperationException
                                           Return Nothing
                                       End Try
                                   End Function
        Dim runner As New Threading.Thread(
            Sub()
                For i As Integer = 0 To items.Length - 1 Step 2
                    Dim title As String = items(i), act As Object = items(i + 1)
                    Dim until As Date = Date.Now.AddSeconds(30)
                    Dim win As Form = Nothing
                    Do While Date.Now < until
                        Threading.Thread.Sleep(300)
                        Dim topWin As Form = top()
                        If win Is Nothing AndAlso topWin IsNot Nothing AndAlso topWin.Text.StartsWith(title) Then win = topWin
                        If win Is Nothing Then Continue Do
                        If topWin IsNot win Then Exit Do
                        Dim started As Boolean = False
                        win.BeginInvoke(New MethodInvoker(
                            Sub()
                                started = True
                                If TypeOf act Is String Then FindButton(win, act)?.PerformClick() Else CType(act, [Delegate]).DynamicInvoke(win)
                            End Sub))
                        Do Until started Or Date.Now > until : Threading.Thread.Sleep(100) : Loop
                    Loop
                    If Date.Now >= until Then
                        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
                            f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                        Next
                        Exit For
                    End If
                Next
            End Sub) With {.IsBackground = True}
        runner.Start()
    End Sub

    Private Shared Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Visible AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Types a full path into a file dialog's name box and clicks its Open or Save button.
    ''' </summary>
    Private Shared Function FileName(filePath As String, button As String) As Action(Of Form)
        Return Sub(dlg As Form)
                   Dim all As New List(Of Control)
                   Dim walk As Action(Of Control) = Sub(c As Control)
                                                        all.Add(c)
                                                        For Each child As Control In c.Controls : walk(child) : Next
                                                    End Sub
                   walk(dlg)
                   all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = filePath
                   FindButton(dlg, button)?.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Chooses the first item of a list dialog that starts with the given text and continues.
    ''' </summary>
    Private Shared Function Pick(itemStart As String) As Action(Of dlgListbox)
        Return Sub(dlg As dlgListbox)
                   dlg.ListBox1.SelectedItem = dlg.ListBox1.Items.Cast(Of String).First(Function(s) s.StartsWith(itemStart))
                   dlg.btnOK.PerformClick()
               End Sub
    End Function
#End Region
End Class
