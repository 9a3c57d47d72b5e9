' Ribbon event handlers for an Outlook add-in. Two checkboxes copy their state into shared flags,
' and three buttons open the settings, about and licensing dialogs. The main handler checks the
' flowwer configuration, takes the first selected Outlook item, and saves each of its non-embedded
' PDF attachments under SPEICHERORT. It then posts each saved file as a multipart form to the
' configured flowwer instance, and afterwards may move the mail to a configured folder, delete it,
' or both. A local failure flag, EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN, is set by any failing save,
' upload or move and blocks every later move, delete and success count.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class Mail2Disk
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase


    ''' <summary>
    ''' Copies the checkbox state into the shared flag NACH_SPEICHERN_EMAIL_LÖSCHEN, which the
    ''' flowwer handler reads when deciding whether to delete the mail after a run with no errors.
    ''' </summary>
    Private Sub Chk_NachSpeichernLöschen_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Chk_NachSpeichernLöschen.Click
        If Chk_NachSpeichernLöschen.Checked = True Then
            NACH_SPEICHERN_EMAIL_LÖSCHEN = True
        Else
            NACH_SPEICHERN_EMAIL_LÖSCHEN = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the checkbox state into the shared flag DATEIEN_ZIPPEN; the flowwer handler in this
    ''' file does not read it.
    ''' </summary>
    Private Sub Chk_Zippen_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Chk_Zippen.Click
        If Chk_Zippen.Checked = True Then
            DATEIEN_ZIPPEN = True
        Else
            DATEIEN_ZIPPEN = False
        End If
    End Sub


    ''' <summary>
    ''' Shows the settings dialog modally. Once it closes, or even if it threw, cmd_Ausführen is
    ''' hidden and ButtonVerhaltenAnpassen runs, so those two steps follow every click.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button12.Click     'Einstellungen
        Try
            Dim dlgEinst As New FRM_Einstellungen()
            dlgEinst.ShowDialog()
        Catch
            MsgBox("Die Funktion 'Button12_Click' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", vbCritical, ADDINNAME & " - Fehler")
        End Try
        cmd_Ausführen.Visible = False
        ButtonVerhaltenAnpassen()
    End Sub
    ''' <summary>
    ''' Declared WithEvents so the two handlers below can bind to it with Handles. The flowwer
    ''' upload further down goes through HttpClient and not through this field.
    ''' </summary>
    Private WithEvents Upload As System.Net.WebClient

    ''' <summary>
    ''' Fires when an upload started through the Upload field finishes, and shows one information
    ''' box.
    ''' </summary>
    Private Sub Upload_UploadFileCompleted(ByVal sender As Object, ByVal e As System.Net.UploadFileCompletedEventArgs) Handles Upload.UploadFileCompleted
        MsgBox("Upload-Vorgang ordnungsgemäß beendet!", MsgBoxStyle.Information)
    End Sub

    Private Sub Upload_UploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs) Handles Upload.UploadProgressChanged
    End Sub
    ''' <summary>
    ''' Shows the about dialog modally; any exception it raises ends in a generic error box.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button7.Click     'Über
        Try
            Dim dlgabout As New FRM_Ueber()
            dlgabout.ShowDialog()
        Catch
            MsgBox("Die Funktion 'Button1_Click' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", vbCritical, ADDINNAME & " - Fehler")
        End Try
    End Sub

    ''' <summary>
    ''' TRIAL is read only after the licensing dialog returns, so a change made while the dialog was
    ''' open takes effect at once. When TRIAL is False, Button1 is disabled and hidden, and nothing
    ''' here shows it again.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button8.Click      'Lizenzverwaltung
        Try
            Dim dlgLizenz As New FRM_Lizenzierung()
            dlgLizenz.ShowDialog()
            If TRIAL = False Then
                Button1.Enabled = False
                Button1.Visible = False
            End If
        Catch

            MsgBox("Die Funktion 'Button1_Click_1' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", vbCritical, ADDINNAME & " - Fehler")
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub, so control goes back to Outlook at the first Await and the rest resumes later.
    ''' Token, instance and storage directory are checked in that order, and any gap ends the click
    ''' with a message before Outlook is touched.
    ''' </summary>
    Private Async Sub CMD_Aktion_Flowwer_Speichern_Click(sender As Object, e As RibbonControlEventArgs) Handles CMD_Aktion_Flowwer_Speichern.Click
        If FlowwerToken.Length = 0 Then
            MsgBox("Die flowwer API Schnittstelle ist nicht vollständig konfiguriert. Es ist kein Token vorhanden." & vbCrLf & "Bitte vervollständigen Sie Ihre Konfiguration unter Einstellungen", MsgBoxStyle.Information, "Konfiguration nicht vollständig")
        Else
            If FlowwerInstanz.Length = 0 Then
                MsgBox("Die flowwer API Schnittstelle ist nicht vollständig konfiguriert. Es ist keine Instanz vorhanden." & vbCrLf & "Bitte vervollständigen Sie Ihre Konfiguration unter Einstellungen", MsgBoxStyle.Information, "Konfiguration nicht vollständig")
            Else
                If Not System.IO.Directory.Exists(SPEICHERORT) Then
                    MsgBox("Der in den Einstellungen eingestellte temporäre Speicherort ist nicht vorhanden." & vbCrLf & "Bitte korrigieren Sie die Pfad-Angaben in Ihren Einstellungen.", MsgBoxStyle.Information, "Konfiguration nicht vollständig")
                Else
                    Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    ' Used both to reach the active explorer and, later, to walk the MAPI folder
                    ' tree when moving the mail.
                    Dim olApp As Outlook.Application = New Outlook.Application
                    Dim explorer As Outlook._Explorer
                    Dim selection As Outlook.Selection = Nothing
                    Dim selectedItem As Outlook._MailItem = Nothing
                    ' Failure flag for the whole run. Any failed save, upload, depth check or move
                    ' sets it, and while it is True the move, delete, success messages and trial
                    ' count are all skipped.
                    Dim EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN As Boolean = False
                    ' Number of mails reported as handled. It stays 0 unless the run ends with the
                    ' failure flag False.
                    Dim EX_Zaehler As Integer = 0
                    Try
                        explorer = olApp.Application.ActiveExplorer()
                        selection = explorer.Selection
                        If selection.Count <= 0 Then
                            MsgBox("Es wurde keine Mail ausgewählt." & vbCrLf & "Bitte wählen Sie zuerest eine E-Mail aus.", MsgBoxStyle.Information, "Keine Auswahl getroffen.")
                            Exit Sub
                        End If
                    Catch ex As Exception
                        MsgBox("Es ist ein Fehler aufgetreten bei der Outlook Abfrage" & vbCrLf & "Fehler in:  explorer = olApp.Application.ActiveExplorer()" & vbCrLf & "Fehlermeldung: " & ex.ToString, vbCritical, "Fehler bei der Ausführung")
                        Exit Sub
                    End Try
                    ' Only the first selected item is handled (the selection is 1-based). Any
                    ' other selected items are ignored, and an item that is not a MailItem leaves
                    ' selectedItem as Nothing.
                    Dim objItem As Object = selection.Item(1)
                    If TypeOf objItem Is Outlook._MailItem Then
                        selectedItem = CType(objItem, Outlook._MailItem)
                    End If

                    Dim EX_Zaehler_Verarbeitung As Integer = 0
                    Dim Anhaenge As Outlook.Attachments
                    '---------------------Check ob die E-Mail auch einen PDF Anhang hat
                    Try
                        ' A non-mail selection gets the same "no PDF attachment" message as a mail
                        ' without PDFs.
                        If IsNothing(selectedItem) Then
                            MsgBox("Die selektierte E-Mail verfügt über keinen PDF-Anhang oder ist nicht vom Type 'Mail' und kann nicht verarbeitet werden." & vbCrLf & "Diese E-Mail kann nicht ohne Anhang an den Flowwer gesendet werden. Flowwer kann nur PDF Anhänge verarbeiten.", MsgBoxStyle.Information, "E-Mail ohne PDF-Anhang.")
                            Exit Sub
                        End If
                        Anhaenge = selectedItem.Attachments
                    Catch
                        MsgBox("Die selektierte E-Mail verfügt über keinen PDF-Anhang oder ist nicht vom Type 'Mail' und kann nicht verarbeitet werden." & vbCrLf & "Diese E-Mail kann nicht ohne Anhang an den Flowwer gesendet werden. Flowwer kann nur PDF Anhänge verarbeiten.", MsgBoxStyle.Information, "E-Mail ohne PDF-Anhang.")
                        Exit Sub
                    End Try
                    ' A mail with no attachments at all ends here, before any file is written.
                    If Anhaenge.Count < 1 Then
                        MsgBox("Die selektierte E-Mail verfügt über keinen Anhang." & vbCrLf & "Diese E-Mail kann nicht ohne Anhang an den Flowwer gesendet werden.", MsgBoxStyle.Information, "E-Mail ohne Anhang.")
                        Exit Sub
                    End If
                    If IsNothing(selectedItem) Then
                        MsgBox("Die selektierte E-Mail konnte nicht zugewiesen werden." & vbCrLf & "Das Objekt hat den Wert NULL.", MsgBoxStyle.Information, "E-Mail kann nicht verarbeitet werden.")
                        Exit Sub
                    End If

                    Dim PDF_Enthalten As Boolean = False
                    ' First pass only decides whether any PDF exists. An attachment counts when
                    ' IsEmbedded returns False and its upper-cased name ends in ".PDF", so
                    ' "Rechnung.pdf" matches but "scan.pdf.zip" does not.
                    For i = 1 To Anhaenge.Count
                        Dim EX_CurrentAttachment As Outlook.Attachment = Anhaenge.Item(i)
                        If Not IsEmbedded(EX_CurrentAttachment) And UCase(EX_CurrentAttachment.FileName).EndsWith(".PDF") Then
                            PDF_Enthalten = True
                        End If
                    Next
                    '-----------------------------------------------------------------------------
                    If PDF_Enthalten = False Then
                        MsgBox("Die selektierte E-Mail verfügt über keinen PDF-Anhang." & vbCrLf & "Diese E-Mail kann nicht ohne Anhang an den Flowwer gesendet werden. Flowwer kann nur PDF Anhänge verarbeiten.", MsgBoxStyle.Information, "E-Mail ohne PDF-Anhang.")
                        Exit Sub
                    End If

                    ' Second pass repeats the same filter and handles each PDF on its own: save,
                    ' upload, close the stream. A failure on one attachment sets the flag, but the
                    ' loop still goes on to the next one.
                    For Aktueller_Anhang = 1 To Anhaenge.Count
                        Dim currentAttachment As Outlook.Attachment = Anhaenge.Item(Aktueller_Anhang)
                        If IsEmbedded(currentAttachment) Then Continue For
                        ' Only PDF attachments are uploaded, whatever NUR_PDF_ANHÄNGE_SPEICHERN says,
                        ' since flowwer processes PDFs only.
                        If UCase(currentAttachment.FileName).EndsWith(".PDF", StringComparison.OrdinalIgnoreCase) = False Then Continue For
                        ' The path is built by plain concatenation, so SPEICHERORT must end with a
                        ' path separator for the file to land inside that directory.
                        Dim Speichername As String = FixFileNameDoppelt(SPEICHERORT & FixFileName(currentAttachment.FileName))
                        Try
                            ' If saving fails, that attachment is not uploaded, and the flag keeps
                            ' the mail from being moved or deleted.
                            currentAttachment.SaveAsFile(Speichername)
                        Catch ex As Exception
                            Windows.Forms.Cursor.Current = Cursors.Default
                            MsgBox("Es ist ein Fehler aufgetreten bei der Outlook Abfrage" & vbCrLf & "Fehler in: currentAttachment.SaveAsFile(Speichername)" & vbCrLf & "Fehlermeldung: " & ex.ToString, vbCritical, "Fehler bei der Ausführung")
                            ' Nothing to upload: the mail stays where it is.
                            EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
                            Continue For
                        End Try

                        ' The saved file is opened again from disk. Its stream feeds the multipart
                        ' content and is closed in the Finally below, after the awaited POST has
                        ' finished or failed.
                        Dim FileInfo As New System.IO.FileInfo(Speichername)
                        Dim fileStream = FileInfo.OpenRead

                        Try
                            Dim MultipartFormDataContent = New System.Net.Http.MultipartFormDataContent
                            ' The API key travels as a header on the multipart content itself, so
                            ' it is sent with the POST body headers.
                            MultipartFormDataContent.Headers.Add("X-CoreDMS-ApiKey", FlowwerToken)

                            ' The form field is "transmittedFile", and the file name sent is the
                            ' name on disk, which may differ from the attachment name after
                            ' FixFileName and FixFileNameDoppelt.
                            MultipartFormDataContent.Add(New System.Net.Http.StreamContent(fileStream), "transmittedFile", FileInfo.Name)
                            ' A new client is created for each attachment.
                            Dim httpClient = New System.Net.Http.HttpClient
                            Dim flowwerAdresse As String = "https://" & FlowwerInstanz & ".flowwer2.de/api/Public/documents"
                            Try
                                ' Only status 200 counts as success. Any other code, including
                                ' other 2xx codes, is reported as an upload error, and the mail
                                ' then stays where it is.
                                Dim httpResponseMessage As Net.Http.HttpResponseMessage = Await httpClient.PostAsync(flowwerAdresse, MultipartFormDataContent)
                                If httpResponseMessage.StatusCode = Net.HttpStatusCode.OK Then
                                    ' The success box appears only when Chk_MeldungenAnzeigen is
                                    ' checked. The cursor is reset around the box and set back to
                                    ' waiting afterwards because more attachments may follow.
                                    If Chk_MeldungenAnzeigen.Checked = True Then
                                        Windows.Forms.Cursor.Current = Cursors.Default
                                        MsgBox("Upload wurde erfolgreich beendet", MsgBoxStyle.Information, "Datei Upload nach flowwer2")
                                        Windows.Forms.Cursor.Current = Cursors.WaitCursor
                                    End If
                                Else
                                    Windows.Forms.Cursor.Current = Cursors.Default
                                    ' StatusCode.ToString gives the enum name for known codes, so
                                    ' a 401 shows as "Unauthorized" rather than the number.
                                    MsgBox("Upload wurde mit Fehler beendet" & vbCrLf & "Fehlernummer: " & httpResponseMessage.StatusCode.ToString(), MsgBoxStyle.Information, "Datei Upload nach flowwer2")
                                    Windows.Forms.Cursor.Current = Cursors.WaitCursor
                                    EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
                                End If
                            Catch ex As Exception
                                Windows.Forms.Cursor.Current = Cursors.Default
                                ' Exceptions from PostAsync, such as a failed connection, are
                                ' treated like a bad status: a message is shown and the flag is
                                ' set.
                                MsgBox("Es ist ein Fehler aufgetreten bei der Outlook Abfrage" & vbCrLf & "Fehler in: httpResponseMessage As HttpResponseMessage = Await httpClient.PostAsync(flowwerAdresse, MultipartFormDataContent)" & vbCrLf & "Fehlermeldung: " & ex.ToString, vbCritical, "Fehler bei der Ausführung")
                                EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
                            End Try
                        Finally
                            ' The stream is closed only here, so the saved file stays open until
                            ' the upload has ended. The copy under SPEICHERORT is kept on disk.
                            If fileStream IsNot Nothing Then
                                fileStream.Dispose()
                            End If
                        End Try
                    Next
                    ' Releases the Attachments COM wrapper once both passes are done, so Anhaenge
                    ' must not be used after this line.
                    If Runtime.InteropServices.Marshal.IsComObject(Anhaenge) Then Runtime.InteropServices.Marshal.ReleaseComObject(Anhaenge)
                    ' The move runs only when moving is enabled in the settings and every save and
                    ' upload succeeded.
                    If NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True And EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False Then
                        Try
                            Dim MailFolder As String = NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH
                            ' Strips up to two leading backslashes, e.g.
                            ' "\\Postfach\Posteingang\Erledigt" becomes
                            ' "Postfach\Posteingang\Erledigt". On an empty string, Substring
                            ' throws, and the Catch below treats that as a failed move.
                            If MailFolder.Substring(0, 1) = "\" Then
                                MailFolder = MailFolder.Substring(1, MailFolder.Length - 1)
                            End If
                            If MailFolder.Substring(0, 1) = "\" Then
                                MailFolder = MailFolder.Substring(1, MailFolder.Length - 1)
                            End If

                            ' The first element names a top-level MAPI folder and each later one a
                            ' subfolder. "Postfach\Posteingang\Erledigt" gives three entries, so
                            ' Case 3 walks
                            ' Folders("Postfach").Folders("Posteingang").Folders("Erledigt"). A
                            ' name that does not exist throws and lands in the Catch.
                            Dim foldernamearray() As String = MailFolder.Split("\"c)

                            Dim ZielOrdner As Outlook.MAPIFolder = Nothing
                            Dim uebergebeneOrdnerTiefe = foldernamearray.Count

                            Select Case uebergebeneOrdnerTiefe
                                Case 1
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0))
                                Case 2
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1))
                                Case 3
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1)).Folders.Item(foldernamearray(2))
                                Case 4

                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1)).Folders.Item(foldernamearray(2)).Folders.Item(foldernamearray(3))
                                Case 5
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1)).Folders.Item(foldernamearray(2)).Folders.Item(foldernamearray(3)).Folders.Item(foldernamearray(4))
                                Case 6
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1)).Folders.Item(foldernamearray(2)).Folders.Item(foldernamearray(3)).Folders.Item(foldernamearray(4)).Folders.Item(foldernamearray(5))
                                Case 7
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1)).Folders.Item(foldernamearray(2)).Folders.Item(foldernamearray(3)).Folders.Item(foldernamearray(4)).Folders.Item(foldernamearray(5)).Folders.Item(foldernamearray(6))
                                Case 8
                                    ZielOrdner = olApp.GetNamespace("Mapi").Folders.Item(foldernamearray(0)).Folders.Item(foldernamearray(1)).Folders.Item(foldernamearray(2)).Folders.Item(foldernamearray(3)).Folders.Item(foldernamearray(4)).Folders.Item(foldernamearray(5)).Folders.Item(foldernamearray(6)).Folders.Item(foldernamearray(7))
                            End Select
                            ' Split always returns at least one element, so depths 1 to 8 each hit
                            ' a Case. Deeper paths match none, leave ZielOrdner as Nothing and are
                            ' refused here, and Exit Try skips the Move.
                            If foldernamearray.Count > 8 Then
                                MsgBox("Der Ablageordner für die bearbeitete E-Mail übersteigt die zulässige Ordnertiefe von 8 Unterordnern." & vbCrLf & "Bitte ändern Sie den Ablageort in Ihren Einstellungen" & vbCrLf & "Die Ablage Ihrer E-Mail kann nicht erfolgen", MsgBoxStyle.Critical, "Ablage nicht möglich")
                                EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
                                Exit Try
                            End If
                            selectedItem.Move(ZielOrdner)

                        Catch ex As Exception
                            ' A failed move sets the flag, so the delete is skipped and EX_Zaehler
                            ' stays 0. Answering Yes ends the click at once, which also skips the
                            ' messages and trial count below.
                            EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
                            Windows.Forms.Cursor.Current = Cursors.Default
                            Dim msg As String
                            msg = "Beim Verschieben der E-Mail in den Ordner " & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & " ist ein Fehler aufgetreten. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet."
                            msg = msg & vbCrLf & "Bei der folgenden E-Mail ist der Fehler aufgetreten"
                            msg = msg & vbCrLf & "Absender= " & selectedItem.SenderEmailAddress
                            msg = msg & vbCrLf & "Betreff= " & selectedItem.Subject
                            msg = msg & "Fehlertext des Systems: " & vbCrLf & ex.Message
                            msg = msg & vbCrLf & "Soll die Verarbeitung an dieser Stelle abgebrochen werden?"
                            Dim Meldung As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                            If Meldung = MsgBoxResult.Yes Then
                                Exit Sub
                            End If
                            Windows.Forms.Cursor.Current = Cursors.WaitCursor
                        End Try
                    End If
                    ' The delete runs only if no earlier step (save, upload, move) set the failure
                    ' flag.
                    If NACH_SPEICHERN_EMAIL_LÖSCHEN = True And EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False Then
                        Try
                            ' Reached only when deleting is enabled and no earlier step set the
                            ' flag, so a mail is never deleted after a failed upload or move.
                            selectedItem.Delete()
                        Catch
                            ' A failed delete is handled like a failed move: the flag is set, and
                            ' the user chooses whether to stop here or continue to the summary.
                            EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
                            Windows.Forms.Cursor.Current = Cursors.Default
                            Dim msg As String
                            msg = "Beim Löschen der E-Mail in den Ordner ist ein Fehler aufgetreten. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet."
                            msg = msg & vbCrLf & "Bei der folgenden E-Mail ist der Fehler aufgetreten"
                            msg = msg & vbCrLf & "Absender= " & selectedItem.SenderEmailAddress
                            msg = msg & vbCrLf & "Betreff= " & selectedItem.Subject
                            msg = msg & vbCrLf & vbCrLf & "Soll die Verarbeitung an dieser Stelle abgebrochen werden?"
                            Dim Meldung As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                            If Meldung = MsgBoxResult.Yes Then
                                Exit Sub
                            End If
                            Windows.Forms.Cursor.Current = Cursors.WaitCursor
                        End Try
                    End If
                    ' Only one mail is handled per click, so this counter reaches 1 at most.
                    EX_Zaehler_Verarbeitung = EX_Zaehler_Verarbeitung + 1
                    ' Only one mail is handled per click. EX_Zaehler is 1 when no step failed, and 0
                    ' otherwise.
                    If EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False Then EX_Zaehler = EX_Zaehler_Verarbeitung
                    ' Exactly one of the three success boxes matches when at most one of move and
                    ' delete is enabled. When both are enabled, none matches and no summary
                    ' appears. The OK/Cancel answer is not read.
                    If MELDUNGENANZEIGEN = True Then
                        If EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_LÖSCHEN = False Then
                            MsgBox("Es wurden (" & EX_Zaehler.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbCrLf & SPEICHERORT & vbCrLf & "gespeichert.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, ADDINNAME & " - Speichern erfolgreich")
                        End If
                        If EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True And NACH_SPEICHERN_EMAIL_LÖSCHEN = False Then
                            MsgBox("Es wurden (" & EX_Zaehler.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbCrLf & SPEICHERORT & vbCrLf & "gespeichert und anschließend in den Ordner " & vbCrLf & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & vbCrLf & "verschoben.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, ADDINNAME & " - Speichern erfolgreich")
                        End If
                        If EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False And NACH_SPEICHERN_EMAIL_LÖSCHEN = True Then
                            MsgBox("Es wurden (" & EX_Zaehler.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbCrLf & SPEICHERORT & vbCrLf & "gespeichert und anschließend gelöscht.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, ADDINNAME & " - Speichern erfolgreich")
                        End If
                        'Erhöhen des Trialcounters
                        If TRIAL = True Then
                            ' The trial counter grows by EX_Zaehler, so a run with any failure
                            ' adds 0. Because this sits inside the MELDUNGENANZEIGEN block, the
                            ' counter only advances when messages are enabled.
                            ANZAHLSPEICHERUNGEN_TRIAL = ANZAHLSPEICHERUNGEN_TRIAL + EX_Zaehler
                            ' AnzahlEncoding receives the updated total after each counted run.
                            AnzahlEncoding(ANZAHLSPEICHERUNGEN_TRIAL)
                        End If
                    End If
                    EX_NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False
                    ' Restores the normal cursor, which was set to waiting before the Outlook
                    ' calls and uploads began.
                    Windows.Forms.Cursor.Current = Cursors.Default
                End If
            End If
        End If
    End Sub
End Class
