' Ribbon button handler that selects every item in the active Outlook explorer. For each mail with
' at least one non-embedded PDF attachment, it saves those PDFs to the configured folder and posts
' each one as multipart form data to the documents endpoint of the configured flowwer instance. It
' then optionally moves or deletes the mail. Settings come from the Variablen module. A per-mail
' error flag blocks the move and delete for that mail and is folded into a run-wide flag for the
' closing summary, while mails without PDFs are only counted and reported at the end.
Imports System.IO
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon


Partial Public Class Mail2Disk
    Inherits RibbonBase

    ''' <summary>
    ''' Runs as Async Sub so each upload is awaited without blocking Outlook. Each loop resumes only
    ''' after its Await, so mails and attachments are handled strictly one after another.
    ''' </summary>
    Private Async Sub CMD_Aktion_Flowwer_AlleSpeichern_Click(sender As Object, e As RibbonControlEventArgs) Handles CMD_Aktion_Flowwer_AlleSpeichern.Click


        ' These three checks run before Outlook is touched: a missing token, a missing instance or
        ' a missing folder ends the handler with a message, and no mail is read, saved or moved.
        If Variablen.FlowwerToken.Length = 0 Then
            MsgBox("Die flowwer API Schnittstelle ist nicht vollständig konfiguriert. Es ist kein Token vorhanden." & vbNewLine & "Bitte vervollständigen Sie Ihre Konfiguration unter Einstellungen", vbInformation, "Konfiguration nicht vollständig")
            Exit Sub
        End If

        If Variablen.FlowwerInstanz.Length = 0 Then
            MsgBox("Die flowwer API Schnittstelle ist nicht vollständig konfiguriert. Es ist keine Instanz vorhanden." & vbNewLine & "Bitte vervollständigen Sie Ihre Konfiguration unter Einstellungen", vbInformation, "Konfiguration nicht vollständig")
            Exit Sub
        End If

        If Not Directory.Exists(Variablen.SPEICHERORT) Then
            MsgBox("Der in den Einstellungen eingestellte temporäre Speicherort ist nicht vorhanden." & vbNewLine & "Bitte korrigieren Sie die Pfad-Angaben in Ihren Einstellungen.", vbInformation, "Konfiguration nicht vollständig")
            Exit Sub
        End If


        ' The wait cursor is reset to the default before each message box and set back where
        ' processing goes on after the message.
        Cursor.Current = Cursors.WaitCursor

        Dim olApp As Outlook.Application
        olApp = New Outlook.Application()


        Dim olSelectedItems As Outlook.Selection = Nothing ' Collection
        Dim olSelectedItem As Object
        Dim olMail As Outlook._MailItem = Nothing

        Dim varAttachments As Outlook.Attachments
        Dim varAttachment As Outlook.Attachment

        ' MessageShowen is the per-mail error flag, set whenever a save, upload, move or delete
        ' failure was reported for the current mail; FehlerImLauf keeps it for the whole run.
        Dim MessageShowen As Boolean = False
        Dim FehlerImLauf As Boolean = False
        ' Counts only mails that finished with no reported error; it feeds the success messages
        ' and the trial counter.
        Dim anzahlBearbeiteterMail As Integer = 0
        Dim explorer As Outlook._Explorer

        ' Counts skipped items: non-mail items, mails whose Attachments cannot be read, mails
        ' without attachments and mails without a non-embedded PDF.
        Dim intNoPDFFile As Integer = 0

        Try
            explorer = olApp.Application.ActiveExplorer()
            ' SelectAllItems replaces the user's selection with all items of the current view
            ' before Selection is read, so the button works on the whole visible folder, not just
            ' the mails the user picked.
            explorer.SelectAllItems()
            olSelectedItems = explorer.Selection 'nur die sichtbaren ausgewählten e-mails, nicht intern beachten!
        Catch ex As Exception
            MsgBox("Es ist ein Fehler aufgetreten bei der Outlook Abfrage" & vbNewLine & "Fehler in:  explorer = olApp.Application.ActiveExplorer()" & vbNewLine & "Fehlermeldung: " & ex.ToString, vbCritical, "Fehler bei der Ausführung")
            Exit Sub
        End Try

        ' Outlook collections are 1-based, hence 1 To Count; with an empty selection the body
        ' never runs.
        For i As Integer = 1 To olSelectedItems.Count
            olSelectedItem = olSelectedItems.Item(i)

            ' Only MailItem passes; other item types, such as meeting requests or reports, become
            ' Nothing and are counted as skipped.
            If TypeOf olSelectedItem Is Outlook.MailItem Then
                olMail = CType(olSelectedItem, Outlook.MailItem)
            Else
                olMail = Nothing
            End If

            Try
                ' The Nothing test sits inside the Try so that non-mail items and a failing
                ' Attachments access take the same skip path.
                If IsNothing(olMail) Then
                    intNoPDFFile += 1
                    Continue For
                End If
                varAttachments = olMail.Attachments
            Catch
                intNoPDFFile += 1
                Continue For
            End Try

            Dim PDFFlag As Boolean = False
            If varAttachments.Count = 0 Then
                intNoPDFFile += 1
                Continue For
            End If

            ' The first pass only decides whether the mail qualifies, so a mail that has only
            ' other file types, or only embedded PDFs, is skipped before anything is saved. For
            ' example, an embedded logo.png plus Rechnung.pdf sets PDFFlag.
            For j As Integer = 1 To varAttachments.Count
                varAttachment = varAttachments.Item(j)

                ' Because And (not AndAlso) is used, IsEmbedded is called for every attachment.
                ' UCase makes the test case-insensitive, so "Rechnung.pdf" becomes "RECHNUNG.PDF"
                ' and matches.
                If Not IsEmbedded(varAttachment) And UCase(varAttachment.FileName).EndsWith(".PDF") Then
                    PDFFlag = True
                End If
            Next j

            If Not PDFFlag Then
                intNoPDFFile += 1
                Continue For
            End If


            ' The second pass saves and uploads every non-embedded PDF of the mail, one at a time.
            For j As Integer = 1 To varAttachments.Count
                varAttachment = varAttachments.Item(j)

                If IsEmbedded(varAttachment) Then Continue For

                ' Only PDF attachments are saved and uploaded, whatever NUR_PDF_ANHÄNGE_SPEICHERN
                ' says, since flowwer processes PDFs only.
                If UCase(varAttachment.FileName).EndsWith(".PDF", StringComparison.OrdinalIgnoreCase) Then


                    ' The folder and the adjusted file name are joined by plain concatenation. The
                    ' saved file stays on disk after the upload, because nothing in this handler
                    ' removes it.
                    Dim Speichername As String = FixFileNameDoppelt(Variablen.SPEICHERORT & FixFileName(varAttachment.FileName))
                    Try
                        varAttachment.SaveAsFile(Speichername)
                    Catch ex As Exception
                        Cursor.Current = Cursors.Default
                        MsgBox("Es ist ein Fehler aufgetreten bei der Outlook Abfrage" & vbNewLine & "Fehler in: currentAttachment.SaveAsFile(Speichername)" & vbNewLine & "Fehlermeldung: " & ex.ToString, vbCritical, "Fehler bei der Ausführung")
                        ' Nothing to upload: the mail stays where it is.
                        MessageShowen = True
                        ' Continue For leaves only this attachment. Further PDFs of the same mail
                        ' are still saved and uploaded, but the set flag keeps the mail from being
                        ' moved or deleted.
                        Continue For
                    End Try

                    Dim DateiUploadName = New FileInfo(Speichername)
                    ' The Using block keeps the file open until PostAsync has finished sending it,
                    ' and it closes the file before the next attachment is handled.
                    Using fileStream = DateiUploadName.OpenRead
                        Dim MultipartFormDataContent As New MultipartFormDataContent

                        ' The API key goes onto the headers of the multipart content, so it
                        ' travels with this request only.
                        MultipartFormDataContent.Headers.Add("X-CoreDMS-ApiKey", Variablen.FlowwerToken)

                        ' The form field is named "transmittedFile", and the file name sent is the
                        ' one on disk, which can differ from the attachment's name after the two
                        ' name adjustments.
                        MultipartFormDataContent.Add(New StreamContent(fileStream), "transmittedFile", DateiUploadName.Name)

                        Dim httpClient = New HttpClient()
                        Dim flowwerAdresse$ = "https://" & Variablen.FlowwerInstanz & ".flowwer2.de/api/Public/documents"
                        Dim httpResponseMessage As HttpResponseMessage
                        Try
                            ' Network failures, and other exceptions raised by the awaited call,
                            ' land in the Catch below rather than in the status check.
                            httpResponseMessage = Await httpClient.PostAsync(flowwerAdresse, MultipartFormDataContent)
                            ' Only status 200 counts as success. Any other code is shown by
                            ' its enum name, for example "Unauthorized" for 401, the mail
                            ' stays where it is, and processing goes on with the next
                            ' attachment.
                            If httpResponseMessage.StatusCode = Net.HttpStatusCode.OK Then
                            Else
                                Cursor.Current = Cursors.Default
                                MsgBox("Upload wurde mit Fehler beendet" & vbNewLine & "Fehlernummer: " & httpResponseMessage.StatusCode.ToString(), vbInformation, "Datei Upload nach flowwer2")
                                Cursor.Current = Cursors.WaitCursor
                                MessageShowen = True
                            End If
                        Catch ex As Exception
                            Cursor.Current = Cursors.Default
                            MsgBox("Es ist ein Fehler aufgetreten bei der Outlook Abfrage" & vbNewLine & "Fehler in: httpResponseMessage As HttpResponseMessage = Await httpClient.PostAsync(flowwerAdresse, MultipartFormDataContent)" & vbNewLine & "Fehlermeldung: " & ex.ToString, vbCritical, "Fehler bei der Ausführung")
                            MessageShowen = True
                        End Try

                    End Using
                End If

            Next j

            ' Release the Attachments object.
            If Marshal.IsComObject(varAttachments) Then Marshal.ReleaseComObject(varAttachments)


            ' Runs only if moving is enabled and no error was reported for this mail; olMail is
            ' never Nothing here, because every skip path continued the loop earlier.
            If Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN And MessageShowen = False Then
                Try
                    Dim folder2bmove As String = Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH
                    ' Up to two leading backslashes are stripped: "\\Postfach\Archiv\Rechnungen"
                    ' becomes "Postfach\Archiv\Rechnungen". An empty setting makes Substring
                    ' throw, which leads to the Catch and its question.
                    If folder2bmove.Substring(0, 1) = "\" Then folder2bmove = folder2bmove.Substring(1, folder2bmove.Length - 1)
                    If folder2bmove.Substring(0, 1) = "\" Then folder2bmove = folder2bmove.Substring(1, folder2bmove.Length - 1)
                    ' The first part must name a top-level folder of the MAPI namespace, and each
                    ' further part names a subfolder of the one before. The example above splits
                    ' into three parts and takes Case 3.
                    Dim arrFolder2Move As String() = folder2bmove.Split("\"c)
                    Dim tgtFolder As Outlook.MAPIFolder = Nothing
                    Dim OrdnerTiefe As Integer = arrFolder2Move.Count
                    Select Case OrdnerTiefe

                        Case 1
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0))
                        Case 2
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1))
                        Case 3
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1)).Folders(arrFolder2Move(2))
                        Case 4
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1)).Folders(arrFolder2Move(2)).Folders(arrFolder2Move(3))
                        Case 5
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1)).Folders(arrFolder2Move(2)).Folders(arrFolder2Move(3)).Folders(arrFolder2Move(4))
                        Case 6
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1)).Folders(arrFolder2Move(2)).Folders(arrFolder2Move(3)).Folders(arrFolder2Move(4)).Folders(arrFolder2Move(5))
                        Case 7
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1)).Folders(arrFolder2Move(2)).Folders(arrFolder2Move(3)).Folders(arrFolder2Move(4)).Folders(arrFolder2Move(5)).Folders(arrFolder2Move(6))
                        Case 8
                            tgtFolder = olApp.GetNamespace("Mapi").Folders(arrFolder2Move(0)).Folders(arrFolder2Move(1)).Folders(arrFolder2Move(2)).Folders(arrFolder2Move(3)).Folders(arrFolder2Move(4)).Folders(arrFolder2Move(5)).Folders(arrFolder2Move(6)).Folders(arrFolder2Move(7))
                    End Select
                    ' With more than eight parts tgtFolder stays Nothing, and Exit Sub ends the
                    ' whole run. No summary is shown and the trial counter is not updated for
                    ' mails already processed.
                    If arrFolder2Move.Count > 8 Then
                        MsgBox("Der Ablageordner für die bearbeitete E-Mail übersteigt die zulässige Ordnertiefe von 8 Unterordnern." & vbNewLine & "Bitte ändern Sie den Ablageort in Ihren Einstellungen" & vbNewLine & "Die Ablage Ihrer E-Mail kann nicht erfolgen. Die Verarbeitung wird an dieser Stelle abgebrochen.", vbCritical, "Ablage nicht möglich")
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    Else
                        ' A folder name that does not exist makes the Folders lookup throw before
                        ' this line, which also ends in the Catch.
                        olMail.Move(tgtFolder) 'durchroutieren auf
                    End If
                Catch
                    ' Yes ends the whole run, with no summary and no trial count. No continues,
                    ' but the set flag then also skips the delete step for this mail.
                    MessageShowen = True
                    Dim antwort As Integer
                    Cursor.Current = Cursors.Default
                    antwort = MsgBox("Beim Verschieben der E-Mail in den Ordner " & Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & " ist ein Fehler aufgetreten. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbNewLine & "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine & "Absender= " & olMail.SenderEmailAddress & vbNewLine & "Betreff= " & olMail.Subject & vbNewLine & vbNewLine & "Soll die Verarbeitung an dieser Stelle abgebrochen werden?", vbCritical + vbYesNo, Variablen.ADDINNAME & " - " & "Fehler In Add-In MAIL2DISK")
                    If antwort = vbYes Then
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.WaitCursor
                    End If
                End Try

            End If

            ' Deleting runs only if no earlier step of this mail reported an error, including a
            ' failed move.
            If Variablen.NACH_SPEICHERN_EMAIL_LÖSCHEN And MessageShowen = False Then
                Try
                    olMail.Delete()
                Catch
                    MessageShowen = True
                    Dim antwort As Integer
                    Cursor.Current = Cursors.Default
                    antwort = MsgBox("Beim Löschen der E-Mail in den Ordner ist ein Fehler aufgetreten. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbNewLine & "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine & "Absender= " & olMail.SenderEmailAddress & vbNewLine & "Betreff= " & olMail.Subject & vbNewLine & vbNewLine & "Soll die Verarbeitung an dieser Stelle abgebrochen werden?", vbCritical + vbYesNo, Variablen.ADDINNAME & " - " & "Fehler In Add-In MAIL2DISK")
                    If antwort = vbYes Then
                        Exit Sub
                    Else
                        Cursor.Current = Cursors.WaitCursor
                    End If
                End Try

            End If

            ' Only mails whose save, upload, move or delete step raised no error are counted.
            If Not MessageShowen Then anzahlBearbeiteterMail += 1

            ' The flag is reset for each mail; FehlerImLauf keeps a failure for the summary.
            If MessageShowen Then FehlerImLauf = True
            MessageShowen = False

        Next i

        ' The end messages and the trial counting both sit inside this check, so with messages
        ' turned off the trial counter is not increased.
        If Variablen.MELDUNGENANZEIGEN Then


            ' The count decides the wording only: 1 gives the singular text, more give the plural
            ' text.
            If intNoPDFFile > 0 Then
                If intNoPDFFile = 1 Then
                    MsgBox(intNoPDFFile.ToString & " E-Mail enthält keinen PDF Anhang. Diese E-Mail wurde nicht bearbeitet und verbleibt an Ihrem Ursprungsort. Bitte prüfen Sie diese E-Mail.", vbInformation, "E-Mail ohne PDF Anhang")
                Else
                    MsgBox(intNoPDFFile.ToString & " E-Mails enthalten keinen PDF Anhang. Diese E-Mails wurden nicht bearbeitet und verbleiben an Ihrem Ursprungsort. Bitte prüfen Sie diese E-Mails.", vbInformation, "E-Mails ohne PDF Anhang")
                End If
            End If

            ' The three success messages cover: neither option set, only move set, and only delete
            ' set. With both options set, or after any error, no success message appears.
            If Not FehlerImLauf And Not Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN And Not Variablen.NACH_SPEICHERN_EMAIL_LÖSCHEN Then
                MsgBox("Es wurden (" & anzahlBearbeiteterMail.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbNewLine & Variablen.SPEICHERORT & vbNewLine & "gespeichert.", vbInformation, Variablen.ADDINNAME & " - " & "Speichern erfolgreich")
            End If

            If Not FehlerImLauf And Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN And Not Variablen.NACH_SPEICHERN_EMAIL_LÖSCHEN Then
                MsgBox("Es wurden (" & anzahlBearbeiteterMail.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbNewLine & Variablen.SPEICHERORT & vbNewLine & "gespeichert und anschließend in den Ordner " & vbNewLine & Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & vbNewLine & "verschoben.", vbInformation, Variablen.ADDINNAME & " - " & "Speichern erfolgreich")
            End If
            If Not FehlerImLauf And Not Variablen.NACH_SPEICHERN_EMAIL_VERSCHIEBEN And Variablen.NACH_SPEICHERN_EMAIL_LÖSCHEN Then
                MsgBox("Es wurden (" & anzahlBearbeiteterMail.ToString & ") E-Mails erfolgreich im Verzeichnis" & vbNewLine & Variablen.SPEICHERORT & vbNewLine & "gespeichert und anschließend gelöscht.", vbInformation, Variablen.ADDINNAME & " - " & "Speichern erfolgreich")
            End If
            ' In trial mode the mails processed in this run are added to the running total, which
            ' is then passed on to AnzahlEncoding.
            If Variablen.TRIAL Then
                Variablen.ANZAHLSPEICHERUNGEN_TRIAL += anzahlBearbeiteterMail
                AnzahlEncoding(Variablen.ANZAHLSPEICHERUNGEN_TRIAL)
            End If
        End If
        Cursor.Current = Cursors.Default

    End Sub


End Class
