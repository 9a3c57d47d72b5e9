' Stand-in for Outlook's main window (the host's part only). It opens the mailbox, creates the add-in
' with a factory as Outlook's add-in loader does, raises Startup and the ribbon's Load, and shows the
' ribbon, the folder tree and the open folder's mails. A click on the ribbon raises the control's
' event; afterwards the ribbon and the mails are drawn again. Closing raises the ribbon's Close and
' Shutdown.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Outlook
Imports Microsoft.Office.Tools.Ribbon
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Keeps the explorer's open folder and selection in step with the folder tree and mail list, in
''' both directions. Each draw reads CurrentFolder and Selection from the explorer and rebuilds the
''' controls from them, while a choice the user makes in the tree or list is written back to the
''' explorer. The _zeichnet flag is set while code clears and refills the tree or list, so the
''' selection events those rebuilds raise are not taken as user choices.
''' </summary>
Public Class Hauptfenster
    Inherits Form

    Private ReadOnly _explorer As Outlook.Explorer
    Private ReadOnly _menueband As New TabControl With {.Dock = DockStyle.Top, .Height = 190}
    Private ReadOnly _ordner As New TreeView With {.Dock = DockStyle.Left, .Width = 220, .HideSelection = False}
    Private ReadOnly _liste As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = True, .HideSelection = False}
    ''' <summary>
    ''' While this is True, the list's SelectedIndexChanged handler and OrdnerGewaehlt return
    ''' without touching the explorer.
    ''' </summary>
    Private _zeichnet As Boolean

    Public ReadOnly Property AddIn As OutlookAddInBase

    Public Sub New(postfach As String, addInTyp As String)
        Text = "Outlook - " & postfach
        Size = New Size(1100, 650)
        _liste.Columns.Add("Betreff", 420)
        _liste.Columns.Add("Von", 260)
        _liste.Columns.Add("Anhänge", 80)
        Controls.Add(_liste)
        Controls.Add(_ordner)
        Controls.Add(_menueband)
        AddHandler _liste.SelectedIndexChanged, Sub() If Not _zeichnet Then AuswahlUebernehmen()
        AddHandler _ordner.AfterSelect, AddressOf OrdnerGewaehlt
        AddHandler FormClosed, AddressOf Beenden

        Outlook.Application.Open(postfach)
        _explorer = New Outlook.Application().ActiveExplorer()
        ' Type.GetType with True throws if the name does not resolve. The type then needs a
        ' constructor that accepts the Factory and must derive from OutlookAddInBase, or creation
        ' or the cast throws.
        AddIn = DirectCast(Activator.CreateInstance(Type.GetType(addInTyp, True), New Factory()), OutlookAddInBase)
        AddIn.RunStartup()
        For Each ribbon In AddIn.Ribbons
            ribbon.RaiseLoad()
        Next
        Zeichnen()
    End Sub

    ''' <summary>What a click on the ribbon does: raise the control's event, then draw everything again.</summary>
    Public Sub Klicken(ereignis As Action)
        ereignis()
        Zeichnen()
    End Sub

    Private Sub Zeichnen()
        MenuebandZeichnen()
        OrdnerZeichnen()
        MailsZeigen()
    End Sub

    Private Sub MenuebandZeichnen()
        ' The open tab is found again by its label after the rebuild; if several tabs share that
        ' label, the last one added wins, because each match reassigns SelectedTab.
        Dim offen = _menueband.SelectedTab?.Text
        _menueband.TabPages.Clear()
        For Each ribbon In AddIn.Ribbons
            For Each reiter In ribbon.Tabs.Where(Function(t) t.Visible)
                Dim seite As New TabPage(reiter.Label)
                Dim leiste As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}
                For Each gruppe In reiter.Groups.Where(Function(g) g.Visible)
                    Dim inhalt As New List(Of Control)
                    Steuerelemente(inhalt, gruppe.Items)
                    If gruppe.DialogLauncher IsNot Nothing Then
                        Dim g = gruppe
                        inhalt.Add(Knopf("...", True, Sub() g.PerformDialogLauncherClick()))
                    End If
                    leiste.Controls.Add(Gruppenkasten(gruppe.Label, inhalt))
                Next
                seite.Controls.Add(leiste)
                _menueband.TabPages.Add(seite)
                If reiter.Label = offen Then _menueband.SelectedTab = seite
            Next
        Next
    End Sub

    ''' <summary>A group: its controls in columns of up to four rows.</summary>
    Private Function Gruppenkasten(text As String, inhalt As List(Of Control)) As GroupBox
        Dim kasten As New GroupBox With {.Text = text}
        Dim x = 6, y = 18, breite = 0
        For Each c In inhalt
            c.Size = c.PreferredSize
            ' A new column starts when a control would end below y 140. With 23-pixel controls the
            ' rows sit at y 18, 43, 68 and 93; the fifth would end at 118 + 23 = 141, so it moves
            ' to x = previous x + widest + 6 and y 18. The box grows in width with each column,
            ' while its height stays 145.
            If y + c.Height > 140 Then
                x += breite + 6
                y = 18
                breite = 0
            End If
            c.Location = New Point(x, y)
            kasten.Controls.Add(c)
            y += c.Height + 2
            breite = Math.Max(breite, c.Width)
        Next
        kasten.Size = New Size(x + breite + 6, 145)
        Return kasten
    End Function

    Private Sub Steuerelemente(inhalt As List(Of Control), elemente As IEnumerable(Of RibbonControl))
        For Each element In elemente.Where(Function(x) x.Visible)
            If TypeOf element Is RibbonButton Then
                Dim b = DirectCast(element, RibbonButton)
                ' Trim needs a Label that is not Nothing on every visible button; a disabled
                ' button is still drawn, just not clickable.
                inhalt.Add(Knopf(b.Label.Trim(), b.Enabled, AddressOf b.PerformClick))
            ElseIf TypeOf element Is RibbonCheckBox Then
                Dim c = DirectCast(element, RibbonCheckBox)
                ' AutoCheck False stops the WinForms box from toggling itself; the tick changes
                ' only when RibbonCheckBox.PerformClick flips Checked and the redraw copies the
                ' new value.
                Dim box As New CheckBox With {.Text = c.Label, .Checked = c.Checked, .AutoCheck = False, .AutoSize = True, .Enabled = c.Enabled}
                AddHandler box.Click, Sub() BeginInvoke(New Action(Sub() Klicken(AddressOf c.PerformClick)))
                inhalt.Add(box)
            ElseIf TypeOf element Is RibbonBox Then
                ' A RibbonBox's items are laid out flat among the group's other controls,
                ' recursively for nested boxes; edit boxes, galleries, separators and any other
                ' control type are not drawn.
                Steuerelemente(inhalt, DirectCast(element, RibbonBox).Items)
            End If
        Next
    End Sub

    ' The click is handled after the button's own event, as the ribbon is drawn anew.
    Private Function Knopf(text As String, enabled As Boolean, ereignis As Action) As Button
        Dim b As New Button With {.Text = text, .Enabled = enabled, .AutoSize = True}
        AddHandler b.Click, Sub() BeginInvoke(New Action(Sub() Klicken(ereignis)))
        Return b
    End Function

    Private Sub OrdnerZeichnen()
        ' The folder is read before the tree is cleared; setting SelectedNode during the rebuild
        ' raises AfterSelect, which OrdnerGewaehlt ignores while the flag is set.
        Dim offen = _explorer.CurrentFolder
        _zeichnet = True
        _ordner.Nodes.Clear()
        OrdnerZeichnen(_ordner.Nodes, New Outlook.Application().Session.Folders, offen)
        _ordner.ExpandAll()
        _zeichnet = False
    End Sub

    Private Sub OrdnerZeichnen(knoten As TreeNodeCollection, ordner As Outlook.Folders, offen As Outlook.MAPIFolder)
        For Each f In ordner
            Dim k = knoten.Add(f.Name)
            k.Tag = f
            If f.Folders.Count > 0 Then OrdnerZeichnen(k.Nodes, f.Folders, offen)
            ' Folders are matched by FolderPath, so offen must not be Nothing here.
            If f.FolderPath = offen.FolderPath Then _ordner.SelectedNode = k
        Next
    End Sub

    Private Sub OrdnerGewaehlt(sender As Object, e As TreeViewEventArgs)
        If _zeichnet Then Return
        _explorer.CurrentFolder = DirectCast(e.Node.Tag, Outlook.MAPIFolder)
        MailsZeigen()
    End Sub

    ''' <summary>Shows the open folder's mails with the explorer's selection.</summary>
    Private Sub MailsZeigen()
        Dim auswahl = _explorer.Selection
        ' Indexes run from 1 to Count, and each selected item must be a MailItem for the cast;
        ' mails are then matched by their Datei value, not by object identity.
        Dim gewaehlt = Enumerable.Range(1, auswahl.Count).Select(Function(i) DirectCast(auswahl(i), Outlook.MailItem).Datei).ToList()
        _zeichnet = True
        _liste.Items.Clear()
        For Each mail In _explorer.CurrentFolder.Items
            Dim zeile As New ListViewItem({mail.Subject, mail.SenderEmailAddress, mail.Attachments.Count.ToString()}) With {.Tag = mail}
            _liste.Items.Add(zeile)
            zeile.Selected = gewaehlt.Contains(mail.Datei)
        Next
        ' When none of the previously selected mails is in this folder, as after a folder switch,
        ' the first mail is selected; an empty folder leaves nothing selected.
        If _liste.SelectedItems.Count = 0 AndAlso _liste.Items.Count > 0 Then _liste.Items(0).Selected = True
        _zeichnet = False
        ' Runs after the flag is cleared, so the explorer's selection becomes exactly the rows now
        ' selected, including a first row chosen by default.
        AuswahlUebernehmen()
    End Sub

    Private Sub AuswahlUebernehmen()
        _explorer.ClearSelection()
        For Each zeile As ListViewItem In _liste.SelectedItems
            _explorer.AddToSelection(DirectCast(zeile.Tag, Outlook.MailItem))
        Next
    End Sub

    Private Sub Beenden(sender As Object, e As FormClosedEventArgs)
        ' Close reaches every ribbon before the add-in's Shutdown runs.
        For Each ribbon In AddIn.Ribbons
            ribbon.RaiseClose()
        Next
        AddIn.RunShutdown()
    End Sub

End Class
