''' <summary>
''' Edits the add-in's settings. On load it copies the shared module-level variables into the
''' controls. On save it writes each control to a value under one per-user registry key, then
''' updates the same shared variables so the running add-in uses the new values at once. Closing
''' with DialogResult.OK ends the dialog after a save. Check boxes are stored as the strings "1" and
''' "0", never as registry numbers.
''' </summary>
Public Class FRM_Einstellungen

    ''' <summary>
    ''' This is the same key path that AnzahlEncoding writes the trial counter "Speicherungen" into.
    ''' Saving this form never writes that value, so the counter is left as it is.
    ''' </summary>
    Private Const EINSTELLUNGEN As String = "HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen"

    ''' <summary>
    ''' Shows the values in use.
    ''' </summary>
    Private Sub FRM_Einstellungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The variable may carry the trailing backslash added on load. The registry, however, gets
        ' the text box content exactly as it is when saved.
        txt_Speicherort.Text = SPEICHERORT
        chk_GesamteEMailSpeichern.Checked = GESAMTE_EMAIL_SPEICHERN
        chk_NurPDFAnzeigen.Checked = NUR_PDF_ANHÄNGE_SPEICHERN
        chk_AlleAnlagenSpeichern.Checked = ALLE_ANLAGEN_SPEICHERN
        chk_EmbeddedAnhaengeNichtSpeichern.Checked = EMBEDDED_ANHÄNGE_NICHT_SPEICHERN
        chk_MultiSelectPDFohneAnhangAlsMSGspeichern.Checked = MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN
        chk_DateienZippen.Checked = DATEIEN_ZIPPEN
        chk_DoppelterDateinameAnpassen.Checked = DOPPELTERDATEINAMEANPASSEN
        chk_MeldungenAnzeigen.Checked = MELDUNGENANZEIGEN
        chk_NachSpeichernEMailLoeschen.Checked = NACH_SPEICHERN_EMAIL_LÖSCHEN
        chk_NachSpeichernEMailVerschieben.Checked = NACH_SPEICHERN_EMAIL_VERSCHIEBEN
        txt_NachSpeichernVerschiebenNach.Text = NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH
        txt_FlowwerInstanz.Text = FlowwerInstanz
        txt_FlowwerToken.Text = FlowwerToken
        chk_Button1.Checked = BUTTON_VERHALTEN.Button1
        chk_Button2.Checked = BUTTON_VERHALTEN.Button2
        chk_Button3.Checked = BUTTON_VERHALTEN.Button3
        chk_Button4.Checked = BUTTON_VERHALTEN.Button4
        chk_Button5.Checked = BUTTON_VERHALTEN.Button5
        chk_ButtonE.Checked = BUTTON_VERHALTEN.Einstellungen
        chk_Mail2DiskAktivieren.Checked = Mail2DiskAktivieren
    End Sub

    Private Sub Cmd_Durchsuchen_Click(sender As Object, e As EventArgs) Handles cmd_Durchsuchen.Click
        ' Starts the browser at the current text. If the user cancels, the text box keeps its old
        ' value.
        FolderBrowserDialog1.SelectedPath = txt_Speicherort.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then txt_Speicherort.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' Writes every value in the form that the ribbon's Load reads, and sets the variables as the
    ''' Load would. Mail2DiskAktivieren takes effect at the next start.
    ''' </summary>
    Private Sub Cmd_Speichern_Click(sender As Object, e As EventArgs) Handles cmd_Speichern.Click
        ' The registry is written before any variable changes. If a write throws, the values
        ' already written stay in the registry, the variables keep their old values and the form
        ' stays open.
        Schreiben("EMailSpeichernUnter", txt_Speicherort.Text)
        Schreiben("GesamteEMailSpeichern", chk_GesamteEMailSpeichern.Checked)
        Schreiben("NurPDFAnzeigen", chk_NurPDFAnzeigen.Checked)
        Schreiben("AlleAnlagenSpeichern", chk_AlleAnlagenSpeichern.Checked)
        Schreiben("EmbeddedAnhaengeNichtSpeichern", chk_EmbeddedAnhaengeNichtSpeichern.Checked)
        Schreiben("MultiSelectPDFohneAnhangAlsMSGspeichern", chk_MultiSelectPDFohneAnhangAlsMSGspeichern.Checked)
        Schreiben("DateienZippen", chk_DateienZippen.Checked)
        Schreiben("DoppelterDateinameAnpassen", chk_DoppelterDateinameAnpassen.Checked)
        Schreiben("MeldungenAnzeigen", chk_MeldungenAnzeigen.Checked)
        Schreiben("NachSpeichernEMailLoeschen", chk_NachSpeichernEMailLoeschen.Checked)
        Schreiben("NachSpeichernEMailVerschieben", chk_NachSpeichernEMailVerschieben.Checked)
        Schreiben("NachSpeichernVerschiebenNach", txt_NachSpeichernVerschiebenNach.Text)
        Schreiben("FlowwerInstanz", txt_FlowwerInstanz.Text)
        Schreiben("FlowwerToken", txt_FlowwerToken.Text)
        Schreiben("Button1", chk_Button1.Checked)
        Schreiben("Button2", chk_Button2.Checked)
        Schreiben("Button3", chk_Button3.Checked)
        Schreiben("Button4", chk_Button4.Checked)
        Schreiben("Button5", chk_Button5.Checked)
        Schreiben("ButtonE", chk_ButtonE.Checked)
        Schreiben("Mail2DiskAktivieren", chk_Mail2DiskAktivieren.Checked)

        SPEICHERORT = txt_Speicherort.Text
        ' As in the Load: a trailing backslash is added, and an empty path stays empty.
        If SPEICHERORT <> "" AndAlso Not SPEICHERORT.EndsWith("\") Then SPEICHERORT = SPEICHERORT & "\"
        GESAMTE_EMAIL_SPEICHERN = chk_GesamteEMailSpeichern.Checked
        NUR_PDF_ANHÄNGE_SPEICHERN = chk_NurPDFAnzeigen.Checked
        ALLE_ANLAGEN_SPEICHERN = chk_AlleAnlagenSpeichern.Checked
        ' This setting has no control or registry value of its own. It is always set to the
        ' opposite of the all-attachments check box, so the two never agree after a save.
        NUR_AUSGEWÄHLTE_ANLAGEN_SPEICHERN = Not chk_AlleAnlagenSpeichern.Checked
        EMBEDDED_ANHÄNGE_NICHT_SPEICHERN = chk_EmbeddedAnhaengeNichtSpeichern.Checked
        MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = chk_MultiSelectPDFohneAnhangAlsMSGspeichern.Checked
        DATEIEN_ZIPPEN = chk_DateienZippen.Checked
        DOPPELTERDATEINAMEANPASSEN = chk_DoppelterDateinameAnpassen.Checked
        MELDUNGENANZEIGEN = chk_MeldungenAnzeigen.Checked
        NACH_SPEICHERN_EMAIL_LÖSCHEN = chk_NachSpeichernEMailLoeschen.Checked
        NACH_SPEICHERN_EMAIL_VERSCHIEBEN = chk_NachSpeichernEMailVerschieben.Checked
        ' The target text is stored unparsed. It is split into Inbox-relative folders only when a
        ' mail is moved, so a bad path shows up as a move error and not here.
        NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH = txt_NachSpeichernVerschiebenNach.Text
        FlowwerInstanz = txt_FlowwerInstanz.Text
        FlowwerToken = txt_FlowwerToken.Text
        BUTTON_VERHALTEN.Button1 = chk_Button1.Checked
        BUTTON_VERHALTEN.Button2 = chk_Button2.Checked
        BUTTON_VERHALTEN.Button3 = chk_Button3.Checked
        BUTTON_VERHALTEN.Button4 = chk_Button4.Checked
        BUTTON_VERHALTEN.Button5 = chk_Button5.Checked
        BUTTON_VERHALTEN.Einstellungen = chk_ButtonE.Checked

        ' OK lets a caller of ShowDialog tell a save apart from the window simply being closed.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Schreiben(name As String, wert As String)
        ' SetValue creates the key if it does not exist. Because wert is a String, every value is
        ' stored as text.
        My.Computer.Registry.SetValue(EINSTELLUNGEN, name, wert)
    End Sub

    Private Sub Schreiben(name As String, wert As Boolean)
        ' For example, a checked box is written as "1". Any code that reads these values must
        ' compare against "1" and "0".
        Schreiben(name, If(wert, "1", "0"))
    End Sub

End Class
