Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports MimeKit
Imports OutlookStart
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One run of the start over a temporary mailbox: the settings in the registry, the Outlook stand-in
''' window with the add-in loaded, and the add-in's message boxes and dialogs answered from a WinForms
''' timer. Everything runs on one UI thread.
''' </summary>
Friend NotInheritable Class Sitzung
    Implements IDisposable

    Public Const EINSTELLUNGEN As String = "HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen"

    Public ReadOnly Wurzel As String = Path.Combine(Path.GetTempPath(), "m2d-" & Guid.NewGuid().ToString("N"))
    ''' <summary>The storage folder, with a space in its name as a user's folder may have.</summary>
    Public ReadOnly Ablage As String = Path.Combine(Wurzel, "Meine Ablage")
    Public ReadOnly Posteingang As String = Path.Combine(Wurzel, "Postfach", "Postfach", "Posteingang")
    Public ReadOnly Meldungen As New List(Of String)
    Public Fenster As Hauptfenster
    Public Ribbon As Global.Mail2Disk.Mail2Disk
    Private ReadOnly _antworten As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly _gesehen As New HashSet(Of Form)
    Private _uhr As System.Windows.Forms.Timer

    ''' <summary>Settings as "Name=Wert"; the rest as a user would have set them for MAIL2DISK.</summary>
    Public Sub New(ParamArray werte As String())
        Registry.CurrentUser.DeleteSubKeyTree("Software\GARVENIA", False)
        Directory.CreateDirectory(Ablage)
        Directory.CreateDirectory(Posteingang)
        For Each paar In New String() {"EMailSpeichernUnter=" & Ablage, "NurPDFAnzeigen=1", "GesamteEMailSpeichern=0", "MeldungenAnzeigen=1",
                          "Button1=1", "Button2=1", "Button3=1", "Button4=1", "Button5=1", "ButtonE=1"}.Concat(werte)
            Dim teile = paar.Split({"="c}, 2)
            Registry.SetValue(EINSTELLUNGEN, teile(0), teile(1))
        Next
        LizenzDateiLoeschen()
    End Sub

    Public Shared ReadOnly Property LizenzDatei As String
        Get
            Return Path.Combine(Path.GetDirectoryName(New Uri(GetType(Global.Mail2Disk.Mail2Disk).Assembly.CodeBase).LocalPath), "LizenzKey.txt")
        End Get
    End Property

    Public Shared Sub LizenzDateiLoeschen()
        File.Delete(LizenzDatei)
    End Sub

    ''' <summary>Starts Outlook anew: a new process as far as the add-in's shared state goes.</summary>
    Public Sub Starten()
        Schliessen()
        For Each feld In GetType(Global.Mail2Disk.Globals).GetFields(BindingFlags.NonPublic Or BindingFlags.Static)
            feld.SetValue(Nothing, Nothing)
        Next
        If _uhr Is Nothing Then
            _uhr = New System.Windows.Forms.Timer With {.Interval = 20}
            AddHandler _uhr.Tick, AddressOf Antworten
            _uhr.Start()
        End If
        Fenster = New Hauptfenster(Path.Combine(Wurzel, "Postfach"), "Mail2Disk.ThisAddIn, Mail2Disk")
        Fenster.Show()
        Ribbon = DirectCast(Fenster.AddIn.Ribbons(0), Global.Mail2Disk.Mail2Disk)
    End Sub

    ''' <summary>A click on a ribbon control, as the window raises it.</summary>
    Public Sub Klick(steuerelement As Object)
        Fenster.Klicken(Sub() CallByName(steuerelement, "PerformClick", CallType.Method))
    End Sub

    ''' <summary>The next dialog whose text (message, title or type name) holds teil gets this answer.</summary>
    Public Sub Bei(teil As String, antwort As Action(Of Form))
        _antworten.Add(New KeyValuePair(Of String, Action(Of Form))(teil, antwort))
    End Sub

    Public Shared ReadOnly Ja As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    ''' <summary>Pumps messages until bedingung holds (the flowwer handlers are Async).</summary>
    Public Sub WarteBis(bedingung As Func(Of Boolean))
        Dim ende = DateTime.Now.AddSeconds(30)
        While Not bedingung()
            If DateTime.Now > ende Then Throw New TimeoutException(String.Join(" | ", Meldungen))
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Function Dateien() As String()
        Return Directory.GetFiles(Ablage).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray()
    End Function

    Public Function Wert(name As String) As Object
        Return Registry.GetValue(EINSTELLUNGEN, name, Nothing)
    End Function

    ''' <summary>Writes a mail into a folder of the mailbox. Names starting with "inline:" are parts that
    ''' the HTML body references by Content-ID.</summary>
    Public Function Mail(betreff As String, ParamArray anlagen As String()) As String
        Return MailIn(Posteingang, betreff, anlagen)
    End Function

    Public Function MailIn(ordner As String, betreff As String, ParamArray anlagen As String()) As String
        Dim nachricht As New MimeMessage
        nachricht.From.Add(New MailboxAddress("Absender", "absender@example.org"))
        nachricht.To.Add(New MailboxAddress("Empfang", "empfang@example.org"))
        nachricht.Subject = betreff
        Dim rumpf As New BodyBuilder With {.TextBody = "Text"}
        Dim html = "<html><body>Text"
        For Each anlage In anlagen
            Dim name = anlage.Replace("inline:", "")
            Dim inhalt = System.Text.Encoding.ASCII.GetBytes("Inhalt von " & name)
            If anlage.StartsWith("inline:") Then
                Dim teil = rumpf.LinkedResources.Add(name, inhalt)
                teil.ContentId = Utils.MimeUtils.GenerateMessageId()
                html &= "<a href=""cid:" & teil.ContentId & """>" & name & "</a>"
            Else
                rumpf.Attachments.Add(name, inhalt)
            End If
        Next
        rumpf.HtmlBody = html & "</body></html>"
        nachricht.Body = rumpf.ToMessageBody()
        Directory.CreateDirectory(ordner)
        Dim datei = Path.Combine(ordner, Guid.NewGuid().ToString("N") & ".eml")
        nachricht.WriteTo(datei)
        Return datei
    End Function

    Private Sub Antworten(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If f Is Fenster OrElse Not f.Visible OrElse Not _gesehen.Add(f) Then Continue For
            Dim feld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim text = If(feld IsNot Nothing, CStr(feld.GetValue(f)), f.GetType().Name & ": " & f.Text)
            Meldungen.Add(text)
            Dim antwort = _antworten.FirstOrDefault(Function(a) text.Contains(a.Key))
            If antwort.Value IsNot Nothing Then
                _antworten.Remove(antwort)
                ' Outside the tick, so that the timer answers what the answer itself opens.
                f.BeginInvoke(antwort.Value, f)
            ElseIf feld IsNot Nothing Then
                Dim knoepfe = f.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
                f.DialogResult = If(CType(knoepfe.GetValue(f), MessageBoxButtons) = MessageBoxButtons.YesNo, DialogResult.No, DialogResult.OK)
            Else
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Private Sub Schliessen()
        If Fenster IsNot Nothing Then Fenster.Close()
        Fenster = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Schliessen()
        _uhr?.Dispose()
        LizenzDateiLoeschen()
        Directory.Delete(Wurzel, True)
    End Sub

End Class

''' <summary>Runs a test's body on the one UI thread that all windows share.</summary>
Friend Module Ui
    Private ReadOnly _auftraege As New BlockingCollection(Of Action)
    Private ReadOnly _faden As Thread = UiStarten()

    Private Function UiStarten() As Thread
        Dim faden As New Thread(Sub()
                                    Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                                    For Each auftrag In _auftraege.GetConsumingEnumerable()
                                        auftrag()
                                    Next
                                End Sub) With {.IsBackground = True}
        faden.SetApartmentState(ApartmentState.STA)
        faden.Start()
        Return faden
    End Function

    ''' <summary>Runs the body with a new session; its exceptions fail the test.</summary>
    Public Sub MitSitzung(einstellungen As String(), rumpf As Action(Of Sitzung))
        Dim fehler As ExceptionDispatchInfo = Nothing
        Using fertig As New ManualResetEventSlim
            _auftraege.Add(Sub()
                               Try
                                   Using s As New Sitzung(einstellungen)
                                       rumpf(s)
                                   End Using
                               Catch ex As Exception
                                   fehler = ExceptionDispatchInfo.Capture(ex)
                               Finally
                                   fertig.Set()
                               End Try
                           End Sub)
            fertig.Wait()
        End Using
        fehler?.Throw()
    End Sub
End Module
