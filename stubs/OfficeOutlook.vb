' Stand-in for Microsoft Outlook's automation server (ProgId Outlook.Application), which CreateObject finds
' by its ProgId under Mono. It is a stand-in, not Outlook: the one mail store is the folder
' <user profile>/Documents/<program>/Outlook (basicInventory/Outlook for the program), each mail folder is a
' subfolder (Inbox, Outbox, ...) and each item an .eml file (MIME text with headers). A new item that is
' sent or displayed lands in Outbox; the explorer shows the Inbox with all its items selected.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.Outlook

    <ProgId("Outlook.Application")>
    Public Class Application
        Public ReadOnly Session As New OutlookNamespace

        Public Function GetNamespace(Type As String) As OutlookNamespace
            Return Session
        End Function

        ''' <summary>ItemType 0 (olMailItem): a new, unsent mail item.</summary>
        Public Function CreateItem(ItemType As Integer) As MailItem
            Return New MailItem
        End Function

        ''' <summary>A new, unsent item with the headers, text and attachments of an .eml file.</summary>
        Public Function CreateItemFromTemplate(TemplatePath As String, Optional InFolder As Object = Nothing) As MailItem
            Return New MailItem(TemplatePath, Nothing)
        End Function

        Public ReadOnly Property ActiveExplorer As Explorer
            Get
                Return New Explorer With {.Selection = Session.Store.Folders("Inbox").Items}
            End Get
        End Property
    End Class

    Public Class Explorer
        Public Selection As OutlookList
    End Class

    Public Class Recipient
        Public Name As String
    End Class

    Public Class OutlookNamespace
        Friend Shared ReadOnly StoreFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile),
                                                                    "Documents", GetType(OutlookNamespace).Assembly.GetName.Name, "Outlook")
        ''' <summary>The store's top folder is named after the user, the one account.</summary>
        Friend ReadOnly Store As New MAPIFolder(StoreFolder, Environment.UserName)
        Public ReadOnly CurrentUser As New Recipient With {.Name = Environment.UserName}

        Friend Sub New()
            Directory.CreateDirectory(Path.Combine(StoreFolder, "Inbox"))
        End Sub

        Public ReadOnly Property Folders As OutlookList
            Get
                Dim stores As New OutlookList
                stores.Entries.Add(Store)
                Return stores
            End Get
        End Property

        ''' <summary>The store needs no profile or password.</summary>
        Public Sub Logon()
        End Sub

        ''' <summary>The EntryID of an item is the path of its file.</summary>
        Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing) As MailItem
            Return New MailItem(EntryIDItem, New MAPIFolder(Path.GetDirectoryName(EntryIDItem)))
        End Function

        ''' <summary>There is no folder dialog: the store's top folder is picked, so a search covers each mail folder.</summary>
        Public Function PickFolder() As MAPIFolder
            Return Store
        End Function
    End Class

    ''' <summary>A 1-based Outlook collection (Folders, Items, Selection, Attachments); a text index finds a folder by name.</summary>
    Public Class OutlookList
        Implements IEnumerable
        Friend ReadOnly Entries As New List(Of Object)
        Friend Adder As Func(Of Object, Object)

        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                If TypeOf index Is String Then Return Entries.FirstOrDefault(Function(e) String.Equals(CStr(e.Name), CStr(index), StringComparison.OrdinalIgnoreCase))
                Return Entries(CInt(index) - 1)
            End Get
        End Property

        Public Function Add(Source As Object) As Object
            Dim entry As Object = Adder(Source)
            Entries.Add(entry)
            Return entry
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entries.GetEnumerator
        End Function
    End Class

    Public Class MAPIFolder
        Friend ReadOnly FolderPath As String
        Public ReadOnly Name As String
        Private _items As OutlookList

        Friend Sub New(folderPath As String, Optional folderName As String = Nothing)
            Me.FolderPath = folderPath
            Name = If(folderName, Path.GetFileName(folderPath))
        End Sub

        Public ReadOnly Property Folders As OutlookList
            Get
                Dim subFolders As New OutlookList With {.Adder = Function(newName) New MAPIFolder(Directory.CreateDirectory(Path.Combine(FolderPath, CStr(newName))).FullName)}
                subFolders.Entries.AddRange(Directory.GetDirectories(FolderPath).OrderBy(Function(d) d).Select(Function(d) New MAPIFolder(d)))
                Return subFolders
            End Get
        End Property

        ''' <summary>The .eml files of the folder in name order, which is the order they were written in.</summary>
        Public ReadOnly Property Items As OutlookList
            Get
                If _items Is Nothing Then
                    _items = New OutlookList
                    _items.Entries.AddRange(Directory.GetFiles(FolderPath, "*.eml").OrderBy(Function(f) f).Select(Function(f) New MailItem(f, Me)))
                End If
                Return _items
            End Get
        End Property
    End Class

    Public Class MailItem
        Public [To] As String = "", CC As String = "", BCC As String = "", Subject As String = "", Body As String = "", HTMLBody As String = ""
        Public SentOnBehalfOfName As String = "", SenderName As String = "", SenderEmailAddress As String = ""
        Public ReadOnly SenderEmailType As String = "SMTP"
        Public ReadOnly [Class] As Integer = 43 'olMail
        ''' <summary>0 low, 1 normal, 2 high.</summary>
        Public Importance As Integer = 1
        Public UnRead As Boolean
        Public ReceivedTime As Date
        Public ReadOnly Parent As MAPIFolder
        Public ReadOnly Attachments As New OutlookList With {.Adder = Function(filePath) New Attachment(Path.GetFileName(CStr(filePath)), File.ReadAllBytes(CStr(filePath)))}
        Private ReadOnly _fileName As String

        Public Sub New()
        End Sub

        ''' <summary>Reads an .eml file; it is the stored item when a folder is given, else a new item made from it.</summary>
        Friend Sub New(fileName As String, folder As MAPIFolder)
            Parent = folder
            If folder IsNot Nothing Then _fileName = fileName
            Dim headers As Dictionary(Of String, String) = Nothing
            Dim content As String = Nothing
            SplitEntity(File.ReadAllText(fileName), headers, content)
            [To] = HeaderValue(headers, "To")
            CC = HeaderValue(headers, "Cc")
            BCC = HeaderValue(headers, "Bcc")
            Subject = HeaderValue(headers, "Subject")
            Dim sender As Match = Regex.Match(HeaderValue(headers, "From"), "^\s*""?(.*?)""?\s*<(.+?)>")
            SenderEmailAddress = If(sender.Success, sender.Groups(2).Value, HeaderValue(headers, "From"))
            SenderName = If(sender.Success AndAlso sender.Groups(1).Value.Length > 0, sender.Groups(1).Value, SenderEmailAddress)
            Importance = Array.IndexOf({"low", "normal", "high"}, HeaderValue(headers, "Importance").ToLower)
            If Importance < 0 Then Importance = 1
            UnRead = HeaderValue(headers, "X-Unread") = "1"
            Dim sent As DateTimeOffset
            If DateTimeOffset.TryParse(Regex.Replace(HeaderValue(headers, "Date"), "\(.*?\)", "").Trim, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, sent) Then
                ReceivedTime = sent.LocalDateTime
            Else
                ReceivedTime = File.GetLastWriteTime(fileName)
            End If
            ReadEntity(headers, content)
            ' Like Outlook, an HTML-only message also has its text as Body.
            If Body.Length = 0 Then Body = WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(Regex.Replace(HTMLBody, "<(head|style|script)\b.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline), "<(br|/p|/div|/tr|/h\d|/li)\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase), "<[^>]*>", "")).Trim
        End Sub

        Public ReadOnly Property EntryID As String
            Get
                Return _fileName
            End Get
        End Property

        ''' <summary>Writes the item as a new .eml file in Outbox.</summary>
        Public Sub Send()
            If SenderName.Length = 0 Then SenderName = If(SentOnBehalfOfName.Length > 0, SentOnBehalfOfName, Environment.UserName)
            ReceivedTime = Date.Now
            Write(Path.Combine(OutlookNamespace.StoreFolder, "Outbox", ReceivedTime.ToString("yyyyMMdd-HHmmss-fff-") & Guid.NewGuid.ToString("N").Substring(0, 8) & ".eml"))
        End Sub

        ''' <summary>There is no message window: a new item is sent as the user would send it; a stored item opens in the desktop's mail viewer.</summary>
        Public Sub Display(Optional Modal As Object = Nothing)
            If _fileName Is Nothing Then
                Send()
            Else
                Process.Start(_fileName)
            End If
        End Sub

        ''' <summary>Moves the file into the folder and returns the item there (its EntryID changes).</summary>
        Public Function Move(DestFldr As MAPIFolder) As MailItem
            Dim target As String = Path.Combine(DestFldr.FolderPath, Path.GetFileName(_fileName))
            Write(target)
            File.Delete(_fileName)
            Return New MailItem(target, DestFldr)
        End Function

        Private Sub Write(fileName As String)
            Dim boundary As String = "=_" & Guid.NewGuid.ToString("N")
            Dim mail As New StringBuilder
            mail.Append("From: " & If(SenderEmailAddress.Length > 0 AndAlso SenderEmailAddress <> SenderName, SenderName & " <" & SenderEmailAddress & ">", SenderName) & vbCrLf)
            mail.Append("To: " & [To] & vbCrLf & "Cc: " & CC & vbCrLf & "Bcc: " & BCC & vbCrLf & "Subject: " & Subject & vbCrLf)
            mail.Append("Date: " & New DateTimeOffset(ReceivedTime).ToString("r") & vbCrLf)
            mail.Append("Importance: " & {"low", "normal", "high"}(Importance) & vbCrLf & "X-Unread: " & If(UnRead, "1", "0") & vbCrLf)
            mail.Append("MIME-Version: 1.0" & vbCrLf & "Content-Type: multipart/mixed; boundary=""" & boundary & """" & vbCrLf & vbCrLf)
            mail.Append("--" & boundary & vbCrLf & "Content-Type: text/" & If(HTMLBody.Length > 0, "html", "plain") & "; charset=utf-8" & vbCrLf)
            mail.Append("Content-Transfer-Encoding: 8bit" & vbCrLf & vbCrLf & If(HTMLBody.Length > 0, HTMLBody, Body) & vbCrLf)
            For Each attached As Attachment In Attachments
                mail.Append("--" & boundary & vbCrLf & "Content-Type: application/octet-stream; name=""" & attached.FileName & """" & vbCrLf)
                mail.Append("Content-Disposition: attachment; filename=""" & attached.FileName & """" & vbCrLf & "Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
                mail.Append(Convert.ToBase64String(attached.Data, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
            Next
            mail.Append("--" & boundary & "--" & vbCrLf)
            Directory.CreateDirectory(Path.GetDirectoryName(fileName))
            File.WriteAllText(fileName, mail.ToString)
        End Sub

        Private Shared Function HeaderValue(headers As Dictionary(Of String, String), name As String) As String
            Dim value As String = ""
            headers.TryGetValue(name, value)
            Return If(value, "")
        End Function

        ''' <summary>Splits a MIME entity into its headers (folded lines joined) and its content.</summary>
        Private Shared Sub SplitEntity(text As String, ByRef headers As Dictionary(Of String, String), ByRef content As String)
            Dim parts As Match = Regex.Match(text, "^(.*?)(?:\r?\n\r?\n|$)(.*)$", RegexOptions.Singleline)
            headers = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each header As Match In Regex.Matches(Regex.Replace(parts.Groups(1).Value, "\r?\n[ \t]+", " "), "^([^:\r\n]+):[ \t]*(.*?)\r?$", RegexOptions.Multiline)
                headers(header.Groups(1).Value) = header.Groups(2).Value
            Next
            content = parts.Groups(2).Value
        End Sub

        ''' <summary>A multipart entity is read part by part; a named part is an attachment, a text part the Body or HTMLBody.</summary>
        Private Sub ReadEntity(headers As Dictionary(Of String, String), content As String)
            Dim contentType As String = HeaderValue(headers, "Content-Type")
            Dim boundary As Match = Regex.Match(contentType, "boundary=""?([^"";]+)""?", RegexOptions.IgnoreCase)
            If boundary.Success Then
                For Each part As String In content.Split({"--" & boundary.Groups(1).Value}, StringSplitOptions.None).Skip(1)
                    If part.StartsWith("--") Then Exit For
                    Dim partHeaders As Dictionary(Of String, String) = Nothing
                    Dim partContent As String = Nothing
                    SplitEntity(part.TrimStart(ControlChars.Cr, ControlChars.Lf), partHeaders, partContent)
                    ReadEntity(partHeaders, partContent)
                Next
                Return
            End If
            Dim data As Byte() = If(HeaderValue(headers, "Content-Transfer-Encoding").ToLower = "base64", Convert.FromBase64String(content), Encoding.UTF8.GetBytes(content.TrimEnd(ControlChars.Cr, ControlChars.Lf)))
            Dim name As Match = Regex.Match(HeaderValue(headers, "Content-Disposition") & ";" & contentType, "name=""?([^"";]+)""?", RegexOptions.IgnoreCase)
            If name.Success Then
                Attachments.Entries.Add(New Attachment(name.Groups(1).Value, data))
            ElseIf contentType.ToLower.Contains("text/html") Then
                HTMLBody = Encoding.UTF8.GetString(data)
            Else
                Body = Encoding.UTF8.GetString(data)
            End If
        End Sub
    End Class

    Public Class Attachment
        Public ReadOnly FileName As String
        Friend ReadOnly Data As Byte()

        Friend Sub New(name As String, content As Byte())
            FileName = name
            Data = content
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return New Application
            End Get
        End Property

        Public Sub SaveAsFile(Path As String)
            File.WriteAllBytes(Path, Data)
        End Sub
    End Class

End Namespace
