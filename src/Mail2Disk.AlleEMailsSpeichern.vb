' Ribbon handlers that save every item of the active Outlook folder to disk, either as whole MSG
' messages or as their attachments, optionally zipped, and then optionally move or delete each
' saved mail. AlleEMailsSpeichern takes no parameters and reads only shared settings. Three
' buttons temporarily override the shared mode flags, call it, and restore the flags afterwards.
' Each save button here first checks the trial counter, which AnzahlEncoding stores encrypted in
' the registry after a run and AnzahlDecoding turns back into a number. ButtonVerhaltenAnpassen
' copies the shared settings into the ribbon controls, and the checkbox Click handlers copy them
' back the other way.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Outlook
Imports Microsoft.Office.Tools.Ribbon
Imports System.Management

Partial Public Class Mail2Disk
    Inherits RibbonBase

    ''' <summary>
    ''' This is the gate shared by the save buttons. With TRIAL set and 30 or more counted saves, no
    ''' mail is saved, and the user may open the licensing dialog instead. Even if licensing
    ''' succeeds there, saving only happens on a later click. Otherwise the worker runs with the
    ''' settings as they stand.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button3.Click
        If TRIAL = True And ANZAHLSPEICHERUNGEN_TRIAL >= 30 Then
            Dim msgboxer As Integer = MsgBox("Ihre Trial Version ist abgelaufen." _
               & "Sie haben 30 oder mehr Speichervorgänge durchgeführt." & vbCrLf & "Möchten Sie den Dialog zur Freischaltung öffnen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, ADDINNAME & " - TRIAL Version abgelaufen")
            If msgboxer = DialogResult.No Then
            Else
                Try
                    Dim tryer As New FRM_Lizenzierung
                    tryer.ShowDialog()
                    ' Whether licensing succeeded is read from TRIAL after the modal dialog
                    ' closes. Only then are Button1 disabled and hidden. Any exception from the
                    ' dialog is swallowed by the empty Catch.
                    If TRIAL = True Then
                    Else
                        Button1.Enabled = False
                        Button1.Visible = False
                    End If
                Catch
                End Try

            End If
        Else
            AlleEMailsSpeichern()
        End If

    End Sub
    Public Sub AlleEMailsSpeichern()

        '''Selektierte E-Mails speichern
        Dim msgboxer As Integer
        ' Three guard clauses run in this order before any Outlook object is touched: an empty
        ' target, a missing or unreadable target folder, and no save mode chosen. Each one offers
        ' the settings dialog and then returns without saving, even if the dialog fixes the
        ' setting, so the user must start the run again.
        If SPEICHERORT = "" Then
            msgboxer = MsgBox("Es wurde noch kein Speicherort für Ihre E-Mail/Anhänge definiert. Bitte definieren Sie einen Speicherort unter 'Einstellungen'." & vbCrLf &
                              "Sollen das Einstellungsfenster jetzt geöffnet werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ADDINNAME & " - Fehlende Einstellungen")
            If msgboxer = MsgBoxResult.Yes Then
                Dim Einstellungen_Oeffnen As New FRM_Einstellungen
                Einstellungen_Oeffnen.ShowDialog()
            End If
            Exit Sub
        End If
        If Directory.Exists(SPEICHERORT) = False Then
            msgboxer = MsgBox("Der angegebene Speicherort für Ihre E-Mail/Anhänge existiert nicht oder Sie haben keinen Zugriff. Bitte definieren Sie einen Speicherort unter 'Einstellungen'." & vbCrLf &
                              "Sollen das Einstellungsfenster jetzt geöffnet werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ADDINNAME & " - Fehlende Einstellungen")
            If msgboxer = MsgBoxResult.Yes Then
                Dim Einstellungen_Oeffnen As New FRM_Einstellungen
                Einstellungen_Oeffnen.ShowDialog()
            End If
            Exit Sub

        End If
        If NUR_PDF_ANHÄNGE_SPEICHERN = False And GESAMTE_EMAIL_SPEICHERN = False Then
            msgboxer = MsgBox("Sie haben noch keine Einstellungen getroffen wie Ihre E-Mail abgespeichert werden soll. Bitte definieren ob Sie nur PDF Anhänge oder die gesamte E-Mail speichern möchten unter 'Einstellungen'." & vbCrLf &
                              "Sollen das Einstellungsfenster jetzt geöffnet werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ADDINNAME & " - Fehlende Einstellungen")
            If msgboxer = MsgBoxResult.Yes Then
                Dim Einstellungen_Oeffnen As New FRM_Einstellungen
                Einstellungen_Oeffnen.ShowDialog()
            End If
            Exit Sub
        End If


        ' The wait cursor is dropped before every error prompt and set again when the user chooses
        ' to continue.
        Cursor.Current = Cursors.WaitCursor

        ' The run works through this Application's ActiveExplorer, so it covers the folder shown
        ' in the foreground Outlook window.
        Dim myOutlookApp As Outlook.Application = New Outlook.Application

        Dim currentmail As Outlook._MailItem = Nothing
        Dim MailAnzahl As Integer = 0
        Dim TmpVerzeichnis As String = ""

        ' fehlerbeimSpeichern covers only the current item and is reset at the end of each pass.
        ' fehlerImLauf stays True once any item has failed, and it decides whether a summary is
        ' shown.
        Dim fehlerbeimSpeichern As Boolean = False
        Dim fehlerImLauf As Boolean = False


        Dim mailSelection As Outlook.Selection
        Dim oExplorer As Outlook._Explorer
        Dim myMail As Object
        Dim etwasGespeichert As Boolean

        oExplorer = myOutlookApp.Application.ActiveExplorer()
        ' SelectAllItems widens the selection to every item in the explorer's current folder view,
        ' so the loop covers the whole folder, not only what the user had highlighted.
        oExplorer.SelectAllItems()
        mailSelection = oExplorer.Selection

        'E-Mail durchlaufen die markiert sind/Anhänge holen und in angegebenes Verzeichnis verschieben
        For countM = 1 To mailSelection.Count
            ' Reset per item. It decides whether this mail is moved or deleted and, in attachment
            ' mode, whether a zip or the MSG fallback follows.
            etwasGespeichert = False
            myMail = mailSelection.Item(countM)
            ' Items of any other Outlook type are skipped without an error and never set
            ' MailAnzahl.
            If TypeOf myMail Is Outlook._MailItem Then currentmail = myMail Else Continue For

            If GESAMTE_EMAIL_SPEICHERN = True Then
                Dim EMailDateiname As String
' Jump target for the fallback at the end of the attachment branch. A mail whose attachments gave
' nothing to save comes back here and is stored as MSG instead.
EMailAlsMsgSpeichern:
                Try
                    ' In zip mode the MSG is written into a fresh temporary folder, which is then
                    ' zipped as a whole with includeBaseDirectory False, so the archive holds just
                    ' the MSG at its root. The zip takes the MSG name with .Zip in place of .MSG;
                    ' for example, Rechnung.MSG ends up inside Rechnung.Zip.
                    If DATEIEN_ZIPPEN = True Then
                        TmpVerzeichnis = ErzeugeTempInTempPfad()
                        EMailDateiname = FixFileNameDoppelt(FixFileName(currentmail.Subject) & ".MSG")
                        'EMail als MSG Speichern in temppfad
                        currentmail.SaveAs(TmpVerzeichnis & EMailDateiname)
                        'E-Mail zippen
                        ZipFile.CreateFromDirectory(TmpVerzeichnis, FixFileNameDoppelt(SPEICHERORT & Path.GetFileNameWithoutExtension(EMailDateiname) & ".Zip"), CompressionLevel.Optimal, False)
                        ' Failing to remove the temporary folder is not treated as a save error,
                        ' since the zip has already been written.
                        Try
                            Directory.Delete(TmpVerzeichnis, True)
                        Catch

                        End Try
                    Else
                        ' The path is built by plain concatenation with no separator added, so
                        ' SPEICHERORT must end with one for the file to land inside that folder.
                        ' The same holds for the zip and attachment paths.
                        EMailDateiname = FixFileNameDoppelt(SPEICHERORT & FixFileName(currentmail.Subject) & ".MSG")
                        'EMail als MSG Speichern in Zielpfad
                        currentmail.SaveAs(EMailDateiname)
                    End If
                    etwasGespeichert = True
                Catch
                    ' Any failure in this branch, from SaveAs or from the zip step, marks the item
                    ' as failed, which later blocks its move and delete. Answering Yes ends the
                    ' whole run at once, skipping the summary and the trial counter update.
                    fehlerbeimSpeichern = True
                    Cursor.Current = Cursors.Default
                    msgboxer = MsgBox("Beim Speichern der E-Mail im MSG Format ist ein Fehler aufgetreten. Die Funktion 'mailItem.saveAs' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbCrLf & vbCrLf & "Soll die Verarbeitung an dieser Stelle abgebrochen werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
                    If msgboxer = MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.WaitCursor
                    End If

                End Try

            Else
                Try
                    If DATEIEN_ZIPPEN = True Then
                        ' In zip mode all saved attachments of one mail share one temporary
                        ' folder. They therefore end up in a single archive named after the mail's
                        ' subject.
                        TmpVerzeichnis = ErzeugeTempInTempPfad()
                    End If
                    Dim Anlagen As Outlook.Attachments = currentmail.Attachments

                    For xi = 1 To (Anlagen.Count)
                        Dim currentAttachment As Outlook.Attachment = Anlagen.Item(xi)
                        ' Attachments that IsEmbedded reports as embedded are never saved, in
                        ' either mode.
                        If Not IsEmbedded(currentAttachment) Then
                            If NUR_PDF_ANHÄNGE_SPEICHERN = True Then
                                ' Upper-casing makes the match case-insensitive: "scan.pdf" and
                                ' "SCAN.PDF" both pass, while "scan.pdf.lnk" does not.
                                If UCase(currentAttachment.FileName).EndsWith(".PDF") Then
                                    Dim Anhangspfad As String
                                    If DATEIEN_ZIPPEN = True Then
                                        ' FixFileNameDoppelt runs on the full target path, whether
                                        ' that path is in the temporary folder or in SPEICHERORT.
                                        Anhangspfad = FixFileNameDoppelt(TmpVerzeichnis & FixFileName(currentAttachment.FileName))
                                    Else
                                        Anhangspfad = FixFileNameDoppelt(SPEICHERORT & FixFileName(currentAttachment.FileName))
                                    End If
                                    currentAttachment.SaveAsFile(Anhangspfad)
                                    ' etwasGespeichert decides between the zip and the MSG fallback
                                    ' below.
                                    etwasGespeichert = True
                                End If
                            Else
                                ' Without the PDF filter, every non-embedded attachment is saved,
                                ' whatever its type.
                                Dim Anhangspfad As String
                                If DATEIEN_ZIPPEN = True Then
                                    Anhangspfad = FixFileNameDoppelt(TmpVerzeichnis & FixFileName(currentAttachment.FileName))
                                Else
                                    Anhangspfad = FixFileNameDoppelt(SPEICHERORT & FixFileName(currentAttachment.FileName))
                                End If
                                currentAttachment.SaveAsFile(Anhangspfad)
                                etwasGespeichert = True

                            End If
                        End If
                        ' Each attachment's COM reference is released as soon as it is handled, so
                        ' Outlook objects do not pile up across a large folder.
                        If Marshal.IsComObject(currentAttachment) Then Marshal.ReleaseComObject(currentAttachment)
                    Next

                    If Marshal.IsComObject(Anlagen) Then Marshal.ReleaseComObject(Anlagen)
                    ' The temporary folder of a mail with nothing saved is removed here, before
                    ' the fallback. When zipping is on, the fallback creates a new temporary
                    ' folder for the MSG.
                    If etwasGespeichert = False And DATEIEN_ZIPPEN = True Then Directory.Delete(TmpVerzeichnis, True)
                    If etwasGespeichert = True And DATEIEN_ZIPPEN = True Then
                        'Alle Anlagen zippen wenn mind eine ist da
                        ZipFile.CreateFromDirectory(TmpVerzeichnis, FixFileNameDoppelt(SPEICHERORT & FixFileName(currentmail.Subject) & ".Zip"), CompressionLevel.Optimal, False)
                        Try
                            Directory.Delete(TmpVerzeichnis, True)
                        Catch

                        End Try
                    ElseIf MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = True And etwasGespeichert = False Then
                        ' Only reached when no attachment was saved. GESAMTE_EMAIL_SPEICHERN is
                        ' not rechecked at the label, so the mail is stored as MSG (zipped if
                        ' zipping is on) and etwasGespeichert becomes True, which lets move and
                        ' delete follow.
                        GoTo EMailAlsMsgSpeichern
                    End If
                Catch
                    ' The prompt reads the sender and subject from the current mail. Answering Yes
                    ' ends the run without a summary and without a trial counter update.
                    fehlerbeimSpeichern = True
                    Cursor.Current = Cursors.Default
                    msgboxer = MsgBox("Beim Speichern der Anlagen ist ein Fehler aufgetreten. Die Funktion 'currentAttachment.saveAsFile' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbCrLf &
                                      "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbCrLf &
                                      "Absender= " & currentmail.SenderEmailAddress & vbCrLf &
                                      "Betreff= " & currentmail.Subject & vbCrLf & vbCrLf &
                                      "Soll die Verarbeitung an dieser Stelle abgebrochen werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
                    If msgboxer = MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.WaitCursor
                    End If
                End Try
            End If

            ' A mail from which nothing was saved is neither moved nor deleted.
            If NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True And Not fehlerbeimSpeichern And etwasGespeichert Then
                Try
                    ' The target path is resolved below the default Inbox as in Cmd_Ausführen_Click:
                    ' element 0 of TiefeDerOrdnerErmitteln stands for the Inbox, each further one is a
                    ' subfolder. A missing name, no element or more than 6 throw and are reported below.
                    Dim Inbox As Outlook.MAPIFolder = myOutlookApp.Application.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                    Dim teile_destfolder As List(Of String) = TiefeDerOrdnerErmitteln(NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH)
                    If teile_destfolder.Count = 0 Or teile_destfolder.Count > 6 Then Throw New IO.DirectoryNotFoundException(NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH)
                    Dim VerschiebungsfolderPfad As Outlook.MAPIFolder = Inbox
                    ' With the names Inbox, Kunden and Archiv, the loop first takes
                    ' Inbox.Folders("Kunden") and then that folder's Folders("Archiv"). Skip(1)
                    ' drops the element that stands for the Inbox itself.
                    For Each Ordner In teile_destfolder.Skip(1)
                        VerschiebungsfolderPfad = VerschiebungsfolderPfad.Folders(Ordner)
                    Next
                    currentmail.Move(VerschiebungsfolderPfad)

                Catch
                    ' A failed move sets fehlerbeimSpeichern, so the delete step for this mail is
                    ' skipped as well.
                    fehlerbeimSpeichern = True
                    Cursor.Current = Cursors.Default
                    msgboxer = MsgBox("Beim Verschieben der E-Mail in den Ordner " & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & " ist ein Fehler aufgetreten. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbCrLf &
                              "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbCrLf &
                              "Absender= " & currentmail.SenderEmailAddress & vbCrLf &
                              "Betreff= " & currentmail.Subject & vbCrLf & vbCrLf &
                              "Soll die Verarbeitung an dieser Stelle abgebrochen werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                    If msgboxer = MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.WaitCursor
                    End If
                End Try

            End If
            ' Runs after the move step, and only if something was saved and neither the save nor
            ' the move failed for this mail.
            If NACH_SPEICHERN_EMAIL_LÖSCHEN = True And Not fehlerbeimSpeichern And etwasGespeichert Then
                Try
                    currentmail.Delete()

                Catch
                    ' A failed delete counts like a failed save: it leaves MailAnzahl unchanged
                    ' for this item and suppresses the summary message.
                    fehlerbeimSpeichern = True
                    Cursor.Current = Cursors.Default
                    msgboxer = MsgBox("Beim Löschen der E-Mail in den Ordner ist ein Fehler aufgetreten. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbCrLf &
                              "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbCrLf &
                              "Absender= " & currentmail.SenderEmailAddress & vbCrLf &
                              "Betreff= " & currentmail.Subject & vbCrLf & vbCrLf &
                              "Soll die Verarbeitung an dieser Stelle abgebrochen werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                    If msgboxer = MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.WaitCursor
                    End If
                End Try

            End If
            If Not fehlerbeimSpeichern Then
                ' MailAnzahl takes the item's position in the selection, not a running count. With
                ' five items where the third fails and the rest succeed, it ends at 5; positions
                ' of skipped non-mail items before it are included too.
                MailAnzahl = countM
            End If
            ' Reset per item so that one failed mail never blocks moving or deleting the next one;
            ' fehlerImLauf keeps the failure for the success message.
            If fehlerbeimSpeichern Then fehlerImLauf = True
            fehlerbeimSpeichern = False
        Next

        '''Meldung anzeigen, alles geklappt das Verzeichnis
        If MELDUNGENANZEIGEN = True Then
            ' Summaries appear only when no item failed. There is one message each for save only,
            ' save and move, and save and delete, so with both move and delete switched on none of
            ' them appears. The OkCancel answer is ignored.
            If fehlerImLauf = False And NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_LÖSCHEN = False Then
                MsgBox("Es wurden (" & MailAnzahl.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbCrLf & SPEICHERORT & vbCrLf & "gespeichert.", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, ADDINNAME & " - Speichern erfolgreich")
            End If
            If fehlerImLauf = False And NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True And NACH_SPEICHERN_EMAIL_LÖSCHEN = False Then
                MsgBox("Es wurden (" & MailAnzahl.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbCrLf & SPEICHERORT & vbCrLf & "gespeichert und anschließend in den Ordner " & vbCrLf & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & vbCrLf & "verschoben.", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, ADDINNAME & " - Speichern erfolgreich")
            End If
            If fehlerImLauf = False And NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_LÖSCHEN = True Then
                MsgBox("Es wurden (" & MailAnzahl.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbCrLf & SPEICHERORT & vbCrLf & "gespeichert und anschließend gelöscht.", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, ADDINNAME & " - Speichern erfolgreich")
            End If
            ' The trial counter grows by MailAnzahl and is written back encrypted. This sits
            ' inside the MELDUNGENANZEIGEN block, so it only happens when messages are shown.
            If TRIAL = True Then
                ANZAHLSPEICHERUNGEN_TRIAL += MailAnzahl
                AnzahlEncoding(ANZAHLSPEICHERUNGEN_TRIAL)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the BUTTON_VERHALTEN flags to the ribbon, then copies the shared settings into the
    ''' checkboxes. The flag names are shifted against the controls: Button1 drives cmd_Ausführen,
    ''' Button2 drives Button3, Button3 drives Button5, Button4 drives Button4, and Button5 drives
    ''' Button6. The Einstellungen flag shows or hides all six checkboxes together.
    ''' </summary>
    Public Sub ButtonVerhaltenAnpassen()
        Cursor.Current = Cursors.WaitCursor
        If BUTTON_VERHALTEN.Button1 = False Then
            cmd_Ausführen.Visible = False
        Else
            cmd_Ausführen.Visible = True
        End If
        If BUTTON_VERHALTEN.Button2 = False Then
            Button3.Visible = False
        Else
            Button3.Visible = True
        End If
        If BUTTON_VERHALTEN.Button3 = False Then
            Button5.Visible = False
        Else
            Button5.Visible = True
        End If
        If BUTTON_VERHALTEN.Button4 = False Then
            Button4.Visible = False
        Else
            Button4.Visible = True
        End If
        If BUTTON_VERHALTEN.Button5 = False Then
            Button6.Visible = False
        Else
            Button6.Visible = True
        End If
        If BUTTON_VERHALTEN.Einstellungen = False Then
            Chk_gesamteEMailspeichern.Visible = False
            Chk_NurPDFAnzeigen.Visible = False
            Chk_Zippen.Visible = False
            Chk_DoppelterDateinameAnpassen.Visible = False
            Chk_MeldungenAnzeigen.Visible = False
            Chk_NachSpeichernLöschen.Visible = False
        Else
            Chk_gesamteEMailspeichern.Visible = True
            Chk_NurPDFAnzeigen.Visible = True
            Chk_Zippen.Visible = True
            Chk_DoppelterDateinameAnpassen.Visible = True
            Chk_MeldungenAnzeigen.Visible = True
            Chk_NachSpeichernLöschen.Visible = True
        End If
        ' From here on, checkbox states are set from the shared settings, the opposite direction
        ' to the Click handlers below. Chk_NachSpeichernLöschen mirrors
        ' NACH_SPEICHERN_EMAIL_LÖSCHEN.
        If GESAMTE_EMAIL_SPEICHERN = True Then
            Chk_gesamteEMailspeichern.Checked = True
        Else
            Chk_gesamteEMailspeichern.Checked = False
        End If
        If NUR_PDF_ANHÄNGE_SPEICHERN = True Then
            Chk_NurPDFAnzeigen.Checked = True
        Else
            Chk_NurPDFAnzeigen.Checked = False
        End If
        If NACH_SPEICHERN_EMAIL_LÖSCHEN = True Then
            Chk_NachSpeichernLöschen.Checked = True
        Else
            Chk_NachSpeichernLöschen.Checked = False
        End If
        If DATEIEN_ZIPPEN = True Then
            Chk_Zippen.Checked = True
        Else
            Chk_Zippen.Checked = False
        End If
        If DOPPELTERDATEINAMEANPASSEN = True Then
            Chk_DoppelterDateinameAnpassen.Checked = True
        Else
            Chk_DoppelterDateinameAnpassen.Checked = False
        End If
        If MELDUNGENANZEIGEN = True Then
            Chk_MeldungenAnzeigen.Checked = True
        Else
            Chk_MeldungenAnzeigen.Checked = False
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Saves every mail of the folder as MSG. The three mode flags are stored, forced to whole-mail
    ''' mode without the fallback, and restored once AlleEMailsSpeichern returns, including after an
    ''' early return from a guard or an aborted run. Zip, move and delete settings stay as
    ''' configured.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button4.Click
        If TRIAL = True And ANZAHLSPEICHERUNGEN_TRIAL >= 30 Then
            Dim msgboxer As Integer = MsgBox("Ihre Trial Version ist abgelaufen." _
               & "Sie haben 30 oder mehr Speichervorgänge durchgeführt." & vbCrLf & "Möchten Sie den Dialog zur Freischaltung öffnen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, ADDINNAME & " - TRIAL Version abgelaufen")
            If msgboxer = DialogResult.No Then
            Else
                Try
                    Dim tryer As New FRM_Lizenzierung
                    tryer.ShowDialog()
                    If TRIAL = True Then
                    Else
                        Button1.Enabled = False
                        Button1.Visible = False
                    End If
                Catch
                End Try

            End If
        Else
            Dim boolnurpdf As Boolean = NUR_PDF_ANHÄNGE_SPEICHERN
            Dim boolgesamteemail As Boolean = GESAMTE_EMAIL_SPEICHERN
            Dim boolmultiselectpdfohneAnhangAlsMsgspeichern As Boolean = MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN
            ' Because the shared flags are set before the call, the worker's "no save mode" guard
            ' never fires for this button.
            NUR_PDF_ANHÄNGE_SPEICHERN = False
            GESAMTE_EMAIL_SPEICHERN = True
            MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = False

            AlleEMailsSpeichern()

            NUR_PDF_ANHÄNGE_SPEICHERN = boolnurpdf
            GESAMTE_EMAIL_SPEICHERN = boolgesamteemail
            MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = boolmultiselectpdfohneAnhangAlsMsgspeichern
        End If
    End Sub

    ''' <summary>
    ''' Saves PDF attachments only, with the MSG fallback off. Mails without a PDF are therefore
    ''' left untouched and are neither moved nor deleted.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button5.Click
        If TRIAL = True And ANZAHLSPEICHERUNGEN_TRIAL >= 30 Then
            Dim msgboxer As Integer = MsgBox("Ihre Trial Version ist abgelaufen." _
               & "Sie haben 30 oder mehr Speichervorgänge durchgeführt." & vbCrLf & "Möchten Sie den Dialog zur Freischaltung öffnen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, ADDINNAME & " - TRIAL Version abgelaufen")
            If msgboxer = DialogResult.No Then
            Else
                Try
                    Dim tryer As New FRM_Lizenzierung
                    tryer.ShowDialog()
                    If TRIAL = True Then
                    Else
                        Button1.Enabled = False
                        Button1.Visible = False
                    End If
                Catch
                End Try

            End If
        Else
            Dim boolnurpdf As Boolean = NUR_PDF_ANHÄNGE_SPEICHERN
            Dim boolgesamteemail As Boolean = GESAMTE_EMAIL_SPEICHERN
            Dim boolmultiselectpdfohneAnhangAlsMsgspeichern As Boolean = MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN
            NUR_PDF_ANHÄNGE_SPEICHERN = True
            GESAMTE_EMAIL_SPEICHERN = False
            MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = False

            AlleEMailsSpeichern()

            NUR_PDF_ANHÄNGE_SPEICHERN = boolnurpdf
            GESAMTE_EMAIL_SPEICHERN = boolgesamteemail
            MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = boolmultiselectpdfohneAnhangAlsMsgspeichern
        End If
    End Sub

    ''' <summary>
    ''' Same as Button5_Click except that the fallback is on. A mail with no saveable PDF is stored
    ''' as MSG instead, and is then moved or deleted like any other saved mail.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button6.Click
        If TRIAL = True And ANZAHLSPEICHERUNGEN_TRIAL >= 30 Then
            Dim msgboxer As Integer = MsgBox("Ihre Trial Version ist abgelaufen." _
               & "Sie haben 30 oder mehr Speichervorgänge durchgeführt." & vbCrLf & "Möchten Sie den Dialog zur Freischaltung öffnen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, ADDINNAME & " - TRIAL Version abgelaufen")
            If msgboxer = DialogResult.No Then
            Else
                Try
                    Dim tryer As New FRM_Lizenzierung
                    tryer.ShowDialog()
                    If TRIAL = True Then
                    Else
                        Button1.Enabled = False
                        Button1.Visible = False
                    End If
                Catch
                End Try

            End If
        Else
            Dim boolnurpdf As Boolean = NUR_PDF_ANHÄNGE_SPEICHERN
            Dim boolgesamteemail As Boolean = GESAMTE_EMAIL_SPEICHERN
            Dim boolmultiselectpdfohneAnhangAlsMsgspeichern As Boolean = MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN

            NUR_PDF_ANHÄNGE_SPEICHERN = True
            GESAMTE_EMAIL_SPEICHERN = False
            MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = True

            AlleEMailsSpeichern()

            NUR_PDF_ANHÄNGE_SPEICHERN = boolnurpdf
            GESAMTE_EMAIL_SPEICHERN = boolgesamteemail
            MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = boolmultiselectpdfohneAnhangAlsMsgspeichern
        End If
    End Sub


    ''' <summary>
    ''' Stores the trial save count encrypted. The number is turned into its decimal text, encrypted
    ''' by Simple3Des with the fixed key below, and written as the value Speicherungen under the
    ''' add-in's settings key in HKEY_CURRENT_USER, replacing the earlier value. AnzahlDecoding with
    ''' the same key reverses this, so encoding 12 and then decoding the stored text gives 12.
    ''' </summary>
    Public Sub AnzahlEncoding(ByVal Zahl As Integer)

        Dim secretMessage As String = Zahl.ToString

        Dim secretKey As String = "<TRIAL_COUNTER_KEY>"

        ' Create a new instance of the Simple3DES class,
        ' and pass it the secret key
        Dim tripleDES As New Simple3Des(secretKey)

        ' Attempt to encrypt the the secret message
        Dim cipherText As String = tripleDES.EncryptData(secretMessage)

        My.Computer.Registry.SetValue(
            "HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen",
            "Speicherungen", cipherText)

    End Sub

    ''' <summary>
    ''' Returns 0 when decryption throws a CryptographicException, so unreadable stored text resets
    ''' the counter to zero. Text that decrypts but is not a whole number makes ToInt32 throw, and
    ''' that exception reaches the caller.
    ''' </summary>
    Public Function AnzahlDecoding(ByVal cipherText As String) As Integer
        Dim secretMessage As Integer = 0

        ' Get the secret key
        Dim secretKey As String = "<TRIAL_COUNTER_KEY>"

        ' Create a new instance of the Simple3DES class,
        ' and pass it the secret key
        Dim tripleDES As New Simple3Des(secretKey)

        ' Attempt to decrypt the cipher text
        Try
            Dim plainText As String = tripleDES.DecryptData(cipherText)
            secretMessage = System.Convert.ToInt32(plainText)
        Catch eek As System.Security.Cryptography.CryptographicException
        End Try
        Return secretMessage
    End Function

    Private Sub Mail2Disk_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Close

    End Sub

    ''' <summary>
    ''' Each checkbox Click handler copies the new Checked state into its shared setting. The next
    ''' save run reads that setting directly, with no further step needed.
    ''' </summary>
    Private Sub Chk_MeldungenAnzeigen_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Chk_MeldungenAnzeigen.Click
        If Chk_MeldungenAnzeigen.Checked = True Then
            MELDUNGENANZEIGEN = True
        Else
            MELDUNGENANZEIGEN = False
        End If
    End Sub

    Private Sub Chk_DoppelterDateinameAnpassen_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Chk_DoppelterDateinameAnpassen.Click
        If Chk_DoppelterDateinameAnpassen.Checked = True Then
            DOPPELTERDATEINAMEANPASSEN = True
        Else
            DOPPELTERDATEINAMEANPASSEN = False
        End If
    End Sub

    Private Sub Chk_gesamteEMailspeichern_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Chk_gesamteEMailspeichern.Click
        If Chk_gesamteEMailspeichern.Checked = True Then
            GESAMTE_EMAIL_SPEICHERN = True
        Else
            GESAMTE_EMAIL_SPEICHERN = False
        End If
    End Sub

    Private Sub Chk_NurPDFAnzeigen_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Chk_NurPDFAnzeigen.Click
        If Chk_NurPDFAnzeigen.Checked = True Then
            NUR_PDF_ANHÄNGE_SPEICHERN = True
        Else
            NUR_PDF_ANHÄNGE_SPEICHERN = False
        End If
    End Sub


End Class
