' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook) over a mailbox that is a folder
' on disk: each folder directly in it is a store, each folder below a mail folder, each .eml file a
' mail (read with MimeKit). The default Inbox is "Posteingang" of the first store.
Imports System.IO
Imports System.Runtime.InteropServices
Imports MimeKit

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderInbox = 6
    End Enum

    Public Enum OlAttachmentType
        olByValue = 1
        olEmbeddeditem = 5
    End Enum

    ''' <summary>Outlook runs once: every New Application attaches to the mailbox the host opened.</summary>
    Public Class Application
        Private Shared _session As [NameSpace]
        Private Shared _explorer As Explorer

        ''' <summary>Opens the mailbox folder; called by the host (the start or a test).</summary>
        Public Shared Sub Open(mailboxFolder As String)
            _session = New [NameSpace](mailboxFolder)
            _explorer = New Explorer With {.CurrentFolder = _session.GetDefaultFolder(OlDefaultFolders.olFolderInbox)}
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return _session
            End Get
        End Property

        Public Function ActiveExplorer() As Explorer
            Return _explorer
        End Function

        ''' <summary>
        ''' The type argument is ignored here; Outlook accepts only "MAPI".
        ''' </summary>
        Public Function GetNamespace(type As String) As [NameSpace]
            Return _session
        End Function
    End Class

    Public Class [NameSpace]
        Private ReadOnly _wurzel As String

        Friend Sub New(mailboxFolder As String)
            _wurzel = mailboxFolder
            If Not Directory.Exists(mailboxFolder) OrElse Directory.GetDirectories(mailboxFolder).Length = 0 Then
                Directory.CreateDirectory(Path.Combine(mailboxFolder, "Postfach", "Posteingang"))
            End If
        End Sub

        ''' <summary>The stores.</summary>
        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(_wurzel, Nothing)
            End Get
        End Property

        Public Function GetDefaultFolder(folderType As OlDefaultFolders) As MAPIFolder
            ' folderType is ignored: every call gives "Posteingang" of the first store, whatever
            ' folder Outlook would give for that type.
            Return Folders(1).Folders("Posteingang")
        End Function
    End Class

    Public Class MAPIFolder
        Friend ReadOnly Pfad As String
        Private ReadOnly _store As MAPIFolder

        Friend Sub New(pfad As String, store As MAPIFolder)
            Me.Pfad = pfad
            _store = store
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(Pfad)
            End Get
        End Property

        ''' <summary>As in Outlook, e.g. "\\Postfach\Posteingang".</summary>
        Public ReadOnly Property FolderPath As String
            Get
                Return "\\" & Pfad.Substring(Path.GetDirectoryName(Store.Pfad).Length + 1).Replace("/", "\")
            End Get
        End Property

        Friend ReadOnly Property Store As MAPIFolder
            Get
                Return If(_store, Me)
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(Pfad, Store)
            End Get
        End Property

        ''' <summary>The mails of this folder, for the host's window.</summary>
        Public ReadOnly Property Items As List(Of MailItem)
            Get
                ' Outlook's Items collection is counted from 1; this List is indexed from 0 and
                ' sorted by file name.
                Return Directory.GetFiles(Pfad, "*.eml").OrderBy(Function(d) d, StringComparer.Ordinal).
                    Select(Function(d) New MailItem(d, Me)).ToList()
            End Get
        End Property
    End Class

    Public Class Folders
        Implements IEnumerable(Of MAPIFolder)
        Private ReadOnly _liste As List(Of MAPIFolder)

        Friend Sub New(pfad As String, store As MAPIFolder)
            _liste = Directory.GetDirectories(pfad).OrderBy(Function(d) d, StringComparer.Ordinal).
                Select(Function(d) New MAPIFolder(d, store)).ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _liste.Count
            End Get
        End Property

        ''' <summary>By name, or by index counted from 1. A folder that is not there throws, as in Outlook.</summary>
        Default Public ReadOnly Property Item(index As Object) As MAPIFolder
            Get
                Dim ordner As MAPIFolder
                If TypeOf index Is String Then
                    ordner = _liste.FirstOrDefault(Function(f) String.Equals(f.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                Else
                    ordner = If(CInt(index) >= 1 AndAlso CInt(index) <= _liste.Count, _liste(CInt(index) - 1), Nothing)
                End If
                If ordner Is Nothing Then Throw New COMException("Der Ordner """ & CStr(index) & """ wurde nicht gefunden.")
                Return ordner
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of MAPIFolder) Implements IEnumerable(Of MAPIFolder).GetEnumerator
            Return _liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Interface _Explorer
        ReadOnly Property Selection As Selection
        Sub SelectAllItems()
    End Interface

    Public Class Explorer
        Implements _Explorer
        Private ReadOnly _auswahl As New List(Of MailItem)
        Private _ordner As MAPIFolder

        ''' <summary>The open folder; opening one clears the selection.</summary>
        Public Property CurrentFolder As MAPIFolder
            Get
                Return _ordner
            End Get
            Set(value As MAPIFolder)
                _ordner = value
                _auswahl.Clear()
            End Set
        End Property

        Public ReadOnly Property Selection As Selection Implements _Explorer.Selection
            Get
                Return New Selection(_auswahl.Cast(Of Object)().ToList())
            End Get
        End Property

        Public Sub SelectAllItems() Implements _Explorer.SelectAllItems
            _auswahl.Clear()
            _auswahl.AddRange(_ordner.Items)
        End Sub

        Public Sub ClearSelection()
            _auswahl.Clear()
        End Sub

        Public Sub AddToSelection(item As MailItem)
            _auswahl.Add(item)
        End Sub
    End Class

    ''' <summary>
    ''' Empty here, unlike Outlook's Inspector with its window and current item.
    ''' </summary>
    Public Class Inspector
    End Class

    Public Class Selection
        Private ReadOnly _liste As List(Of Object)

        Friend Sub New(liste As List(Of Object))
            _liste = liste
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _liste.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                Return _liste(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Interface _MailItem
        ReadOnly Property Subject As String
        ReadOnly Property SenderEmailAddress As String
        ReadOnly Property Attachments As Attachments
        Sub SaveAs(path As String, Optional type As Object = Nothing)
        Function Move(destFldr As MAPIFolder) As Object
        Sub Delete()
    End Interface

    Public Class MailItem
        Implements _MailItem
        Private _ordner As MAPIFolder
        Private _nachricht As MimeMessage

        Friend Sub New(datei As String, ordner As MAPIFolder)
            Me.Datei = datei
            _ordner = ordner
        End Sub

        ''' <summary>The .eml file of the mail.</summary>
        Public ReadOnly Property Datei As String

        Private ReadOnly Property Nachricht As MimeMessage
            Get
                If _nachricht Is Nothing Then _nachricht = MimeMessage.Load(Datei)
                Return _nachricht
            End Get
        End Property

        Public ReadOnly Property Subject As String Implements _MailItem.Subject
            Get
                Return If(Nachricht.Subject, "")
            End Get
        End Property

        Public ReadOnly Property SenderEmailAddress As String Implements _MailItem.SenderEmailAddress
            Get
                Return If(Nachricht.From.Mailboxes.FirstOrDefault()?.Address, "")
            End Get
        End Property

        Public ReadOnly Property Attachments As Attachments Implements _MailItem.Attachments
            Get
                Return New Attachments(Nachricht)
            End Get
        End Property

        ''' <summary>Writes the mail as .MSG (MsgKit's conversion of the .eml), replacing a file that is there.</summary>
        Public Sub SaveAs(path As String, Optional type As Object = Nothing) Implements _MailItem.SaveAs
            ' type is ignored: the file is always .MSG, while Outlook writes the format that type
            ' names, such as text or HTML.
            File.Delete(path)
            MsgKit.Converter.ConvertEmlToMsg(Datei, path)
        End Sub

        ''' <summary>Moves the .eml into the folder; this item is then the moved mail.</summary>
        Public Function Move(destFldr As MAPIFolder) As Object Implements _MailItem.Move
            Dim ziel = System.IO.Path.Combine(destFldr.Pfad, System.IO.Path.GetFileName(Datei))
            Dim n = 1
            While File.Exists(ziel)
                ziel = System.IO.Path.Combine(destFldr.Pfad, System.IO.Path.GetFileNameWithoutExtension(Datei) & "-" & n & ".eml")
                n += 1
            End While
            File.Move(Datei, ziel)
            _Datei = ziel
            _ordner = destFldr
            Return Me
        End Function

        ''' <summary>Moves the mail into the store's "Gelöschte Elemente".</summary>
        Public Sub Delete() Implements _MailItem.Delete
            Dim papierkorb = System.IO.Path.Combine(_ordner.Store.Pfad, "Gelöschte Elemente")
            Directory.CreateDirectory(papierkorb)
            ' A mail already in "Gelöschte Elemente" only gets a "-n" name suffix here, as Move
            ' finds its own file at the target; Outlook removes such a mail for good.
            Move(New MAPIFolder(papierkorb, _ordner.Store))
        End Sub
    End Class

    ''' <summary>The MIME parts of a mail other than its text and HTML body.</summary>
    Public Class Attachments
        Private ReadOnly _liste As New List(Of Attachment)

        Friend Sub New(nachricht As MimeMessage)
            For Each teil In nachricht.BodyParts
                If TypeOf teil Is TextPart AndAlso Not teil.IsAttachment Then Continue For
                _liste.Add(New Attachment(teil, If(nachricht.HtmlBody, "")))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _liste.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(index As Object) As Attachment
            Get
                Return _liste(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Attachment
        Private ReadOnly _teil As MimeEntity
        Private ReadOnly _html As String

        Friend Sub New(teil As MimeEntity, html As String)
            _teil = teil
            _html = html
        End Sub

        Public ReadOnly Property FileName As String
            Get
                If TypeOf _teil Is MessagePart Then Return If(DirectCast(_teil, MessagePart).Message.Subject, "Nachricht") & ".eml"
                Return If(DirectCast(_teil, MimePart).FileName, "Anlage")
            End Get
        End Property

        Public ReadOnly Property Type As OlAttachmentType
            Get
                Return If(TypeOf _teil Is MessagePart, OlAttachmentType.olEmbeddeditem, OlAttachmentType.olByValue)
            End Get
        End Property

        Public ReadOnly Property PropertyAccessor As PropertyAccessor
            Get
                Return New PropertyAccessor(Me)
            End Get
        End Property

        ''' <summary>PR_ATTACH_FLAGS: 4 for a part that the HTML body references by its Content-ID.</summary>
        Friend ReadOnly Property ImHtmlVerwiesen As Boolean
            Get
                Return Not String.IsNullOrEmpty(_teil.ContentId) AndAlso
                    _html.IndexOf("cid:" & _teil.ContentId, StringComparison.OrdinalIgnoreCase) >= 0
            End Get
        End Property

        ''' <summary>Writes the decoded content.</summary>
        Public Sub SaveAsFile(path As String)
            Using ziel = File.Create(path)
                If TypeOf _teil Is MessagePart Then
                    DirectCast(_teil, MessagePart).Message.WriteTo(ziel)
                Else
                    DirectCast(_teil, MimePart).Content.DecodeTo(ziel)
                End If
            End Using
        End Sub
    End Class

    Public Class PropertyAccessor
        Private Const PR_ATTACH_METHOD As String = "http://schemas.microsoft.com/mapi/proptag/0x37050003"
        Private Const PR_ATTACH_FLAGS As String = "http://schemas.microsoft.com/mapi/proptag/0x37140003"
        Private ReadOnly _anlage As Attachment

        Friend Sub New(anlage As Attachment)
            _anlage = anlage
        End Sub

        Public Function GetProperty(schemaName As String) As Object
            Select Case schemaName
                Case PR_ATTACH_METHOD
                    Return If(_anlage.Type = OlAttachmentType.olEmbeddeditem, 5, 1)
                Case PR_ATTACH_FLAGS
                    Return If(_anlage.ImHtmlVerwiesen, 4, 0)
            End Select
            ' Only the two attachment tags above are known; any other, even one Outlook answers,
            ' throws.
            Throw New COMException("Die Eigenschaft " & schemaName & " ist unbekannt.")
        End Function
    End Class

End Namespace
