' Saves the first mail selected in Outlook to the folder SPEICHERORT, either as a whole .MSG file
' or as its attachments, optionally packed into one .Zip, and then optionally moves or deletes the
' mail. Cmd_Ausführen_Click drives the run: it checks the trial counter and the settings, saves,
' moves or deletes, reports, and adds the number of written files to the trial counter. Every name
' passes first through FixFileName, which cleans one file name, and then FixFileNameDoppelt, which
' avoids existing files. Zipping goes through a fresh folder from ErzeugeTempInTempPfad, and
' TiefeDerOrdnerErmitteln turns the configured target path into Inbox subfolder names. Shared
' state lives in module-level settings and the counters DATEIZÄHLER and ANZAHLSPEICHERUNGEN_TRIAL;
' the other handlers open the settings, about and license dialogs.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Ribbon
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Public Class Mail2Disk
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Runs guard checks in a fixed order (trial limit, storage folder set, folder exists, save
    ''' mode chosen), each of which can end the handler early. Then it saves in one of two modes,
    ''' runs the move and delete steps, shows messages and updates the trial counter.
    ''' </summary>
    Private Sub Cmd_Ausführen_Click(sender As Object, e As RibbonControlEventArgs) Handles cmd_Ausführen.Click
        Dim notif As Integer
        Dim CBItem As Object
        Dim eMlItem As Outlook._MailItem
        ' Becomes True as soon as at least one file has been written; it decides whether move and
        ' delete run and whether the no-attachment offer appears instead.
        Dim getSpeichernEmail As Boolean = False
        ' Counts the written files (the mail itself or each saved attachment); it is shown in the
        ' success messages and added to the trial counter at the end.
        Dim anzahlDateien As Integer = 0
        Dim datei, pathnichtzippen As String
        ' Set by any failing save, move or delete step. It blocks the later move and delete and
        ' suppresses the success message.
        Dim return_error As Boolean = False '2022.02.23

        '<Lizensierung Überprüfen>
        If TRIAL = True And ANZAHLSPEICHERUNGEN_TRIAL >= 30 Then
            notif = MsgBox("Ihre Trial Version ist abgelaufen." &
                           "Sie haben 30 oder mehr Speichervorgänge durchgeführt." & vbNewLine &
                           "Möchten Sie den Dialog zur Freischaltung öffnen?",
                            MsgBoxStyle.Information Or MsgBoxStyle.YesNo,
                            ADDINNAME & " - TRIAL Version abgelaufen")

            ' Answering No ends the click without saving anything.
            If notif = vbNo Then Exit Sub

            Try
                Dim dlgLizenz As New FRM_Lizenzierung
                dlgLizenz.ShowDialog()
                ' The license dialog may clear TRIAL; only then is the license button hidden, the
                ' same way as in Button1_Click_1.
                If TRIAL = False Then
                    Me.Button1.Enabled = False
                    Me.Button1.Visible = False
                End If
            Catch
            End Try
            ' Returns even after a successful activation, so nothing is saved on this click and
            ' the user has to click again.
            Exit Sub
        End If
        '</Lizensierung Überprüfen>

        If SPEICHERORT = "" Then
            ' Like the two checks below, this opens the settings dialog on Yes and then exits;
            ' saving does not resume after the dialog closes.
            notif = MsgBox("Es wurde noch kein Speicherort für Ihre E-Mail/Anhänge definiert. Bitte definieren Sie einen Speicherort unter 'Einstellungen'." & vbNewLine &
                           "Sollen das Einstellungsfenster jetzt geöffnet werden?",
                            MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                            ADDINNAME & " - Fehlende Einstellungen")

            If notif = vbYes Then
                Dim dlgEinst = New FRM_Einstellungen
                dlgEinst.ShowDialog()
            End If
            Exit Sub
        End If

        ' Directory.Exists also returns False for a path that exists but cannot be accessed, which
        ' is why the message names both cases.
        If Not System.IO.Directory.Exists(SPEICHERORT) Then
            notif = MsgBox("Der angegebene Speicherort für Ihre E-Mail/Anhänge existiert nicht oder Sie haben keinen Zugriff. Bitte definieren Sie einen Speicherort unter 'Einstellungen'." & vbNewLine &
                           "Sollen das Einstellungsfenster jetzt geöffnet werden?",
                            MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                            ADDINNAME & " - Fehlende Einstellungen")

            If notif = vbYes Then
                Dim dlgEinst = New FRM_Einstellungen
                dlgEinst.ShowDialog()
            End If
            Exit Sub
        End If

        ' At least one mode must be set. If both are True, the whole-mail branch wins because
        ' GESAMTE_EMAIL_SPEICHERN is tested first below.
        If NUR_PDF_ANHÄNGE_SPEICHERN = False And GESAMTE_EMAIL_SPEICHERN = False Then
            notif = MsgBox("Sie haben noch keine Einstellungen getroffen wie Ihre E-Mail abgespeichert werden soll. Bitte definieren ob Sie nur PDF Anhänge oder die gesamte E-Mail speichern möchten unter 'Einstellungen'." & vbNewLine &
                           "Sollen das Einstellungsfenster jetzt geöffnet werden?",
                            MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                            ADDINNAME & " - Fehlende Einstellungen")

            If notif = vbYes Then
                Dim dlgEinst = New FRM_Einstellungen
                dlgEinst.ShowDialog()
            End If
            Exit Sub
        End If

        ' The wait cursor is reset to default before the no-selection message and after the save
        ' and move steps.
        Cursor.Current = Cursors.WaitCursor

        Dim oApp As New Microsoft.Office.Interop.Outlook.Application
        Dim oExplorer As Outlook._Explorer = oApp.Application.ActiveExplorer
        '03.09.2021
        Dim oMailItems As Outlook.Selection = oExplorer.Selection

        ' Selection is 1-based and only the first item is used; further selected items are
        ' ignored.
        If oMailItems.Count > 0 Then CBItem = oMailItems.Item(1)
        ' Any selected item that is not a mail, such as a meeting request, leaves eMlItem unset
        ' and ends up in the no-selection message.
        If TypeOf CBItem Is Outlook._MailItem Then eMlItem = CBItem
        If eMlItem Is Nothing Then
            Cursor.Current = Cursors.Default
            MsgBox("Es wurde keine E-Mail ausgewählt." & vbNewLine & "Bitte wählen Sie zuerst eine E-Mail aus.", MsgBoxStyle.Information, ADDINNAME & " - Keine Auswahl")
            Exit Sub
        End If

        If GESAMTE_EMAIL_SPEICHERN = True Then
' Jump target for the GoTo below when the user accepts the offer to save the whole mail after no
' attachment was written.
Cmd_Ausführen_Click_Alle:
            Try
                '2022.01.18
                If DATEIEN_ZIPPEN Then
                    ' In zip mode the .MSG is written into a fresh temporary folder; that folder's
                    ' contents are zipped into SPEICHERORT, and the folder is then removed.
                    pathnichtzippen = ErzeugeTempInTempPfad()
                    ' Only a bare file name is built here; the temporary folder is new, so there
                    ' is nothing in it to collide with.
                    datei = FixFileNameDoppelt(FixFileName(eMlItem.Subject) & ".MSG")
                    eMlItem.SaveAs(pathnichtzippen & datei)
                    ' SPEICHERORT is joined without a separator, so it has to end with a
                    ' backslash. ZipFile.CreateFromDirectory throws if the archive already exists,
                    ' which FixFileNameDoppelt avoids only when DOPPELTERDATEINAMEANPASSEN is on.
                    IO.Compression.ZipFile.CreateFromDirectory(pathnichtzippen, (FixFileNameDoppelt(SPEICHERORT & System.IO.Path.GetFileNameWithoutExtension(datei) & ".Zip")), IO.Compression.CompressionLevel.Optimal, False)
                    Try
                        ' A failure while deleting the temporary folder is ignored, so the mail
                        ' still counts as saved.
                        System.IO.Directory.Delete(pathnichtzippen, True)
                    Catch

                    End Try
                Else
                    ' Example: the subject "Re: Angebot" becomes "Re_ Angebot" in FixFileName, and
                    ' with DOPPELTERDATEINAMEANPASSEN on it becomes "Re_Angebot.MSG" in
                    ' SPEICHERORT.
                    datei = FixFileNameDoppelt(SPEICHERORT & FixFileName(eMlItem.Subject) & ".MSG")
                    eMlItem.SaveAs(datei)
                End If
                getSpeichernEmail = True
                anzahlDateien = anzahlDateien + 1
            Catch
                ' The error flag stops the move and delete steps from running on a mail that was
                ' not saved.
                return_error = True
                MsgBox("Beim Speichern der E-Mail im MSG Format ist ein Fehler aufgetreten. Die Funktion 'mailItem.saveAs' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbNewLine &
                        "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine &
                        "Absender= " & eMlItem.SenderEmailAddress & vbNewLine & "Betreff= " & eMlItem.Subject,
                        MsgBoxStyle.Critical,
                        ADDINNAME & " - Fehler in Add-In MAIL2DISK")

            End Try
        Else

            Try
                ' In attachment mode with zipping, every attachment is first collected in one
                ' temporary folder so that they all end up in a single archive.
                If DATEIEN_ZIPPEN Then pathnichtzippen = ErzeugeTempInTempPfad()
                Dim oAT As Outlook.Attachments = eMlItem.Attachments
                Dim lngCount As Integer = oAT.Count
                ' The Attachments collection is 1-based, so the loop runs from 1 to Count.
                For lngi = 1 To lngCount
                    Dim oAttachment As Outlook.Attachment
                    oAttachment = oAT.Item(lngi)
                    ' Attachments that IsEmbedded reports are skipped entirely and not counted.
                    If IsEmbedded(oAttachment) = False Then
                        If NUR_PDF_ANHÄNGE_SPEICHERN Then
                            ' The upper-case comparison makes ".pdf", ".Pdf" and ".PDF" all match;
                            ' for example, "Rechnung.pdf" is compared as "RECHNUNG.PDF".
                            If UCase(oAttachment.FileName).EndsWith(".PDF") Then
                                If DATEIEN_ZIPPEN Then
                                    ' Two attachments with the same name would overwrite each
                                    ' other in the temporary folder; FixFileNameDoppelt gives the
                                    ' second one a time-stamp suffix when that setting is on.
                                    datei = FixFileNameDoppelt(pathnichtzippen & FixFileName(oAttachment.FileName))
                                Else
                                    datei = FixFileNameDoppelt(SPEICHERORT & FixFileName(oAttachment.FileName))
                                End If
                                oAttachment.SaveAsFile(datei)
                                getSpeichernEmail = True
                                anzahlDateien = anzahlDateien + 1
                            End If
                        Else
                            If DATEIEN_ZIPPEN Then
                                datei = FixFileNameDoppelt(pathnichtzippen & FixFileName(oAttachment.FileName))
                            Else
                                datei = FixFileNameDoppelt(SPEICHERORT & FixFileName(oAttachment.FileName))
                            End If
                            oAttachment.SaveAsFile(datei)
                            getSpeichernEmail = True
                            anzahlDateien = anzahlDateien + 1
                        End If
                    End If
                    ' Each attachment's COM reference is released in the loop instead of waiting
                    ' for garbage collection to free it.
                    If Marshal.IsComObject(oAttachment) Then Marshal.ReleaseComObject(oAttachment)
                Next
                If Marshal.IsComObject(oAT) Then Marshal.ReleaseComObject(oAT)
                ' If nothing was written, the temporary folder is empty; it is removed and no
                ' archive is created.
                If getSpeichernEmail = False And DATEIEN_ZIPPEN = True Then IO.Directory.Delete(pathnichtzippen, True)
                If getSpeichernEmail = True And DATEIEN_ZIPPEN = True Then
                    ' The archive is named after the mail subject and uses the default compression
                    ' level.
                    IO.Compression.ZipFile.CreateFromDirectory(pathnichtzippen, FixFileNameDoppelt(SPEICHERORT & FixFileName(eMlItem.Subject) & ".Zip"))
                    IO.Directory.Delete(pathnichtzippen, True)
                End If

            Catch
                ' The error flag blocks the move and delete steps, and because getSpeichernEmail
                ' may still be False, the no-attachment offer can follow.
                return_error = True
                MsgBox("Beim Speichern der Anlagen ist ein Fehler aufgetreten. Die Funktion 'currentAttachment.saveAsFile' hat einen Fehler verursacht. Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbNewLine &
                        "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine &
                        "Absender= " & eMlItem.SenderEmailAddress & vbNewLine & "Betreff= " & eMlItem.Subject,
                        MsgBoxStyle.Critical,
                        ADDINNAME & " - Fehler in Add-In MAIL2DISK")
            End Try

        End If

        ' Moving and deleting run whenever something was saved. The success messages and the offer
        ' to save the whole mail run only when MELDUNGENANZEIGEN is True.
        If MELDUNGENANZEIGEN = True Or getSpeichernEmail = True Then
            ' The Else branch, the offer to save the whole mail, is reached only when no file was
            ' written and MELDUNGENANZEIGEN is True.
            If getSpeichernEmail = True Then
                If NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True And return_error = False Then
                    '2022.01.24
                    Try
                        Dim destFolder1 As Outlook.MAPIFolder
                        Dim eMailFolder As Outlook.MAPIFolder

                        ' The target path is resolved relative to the default Inbox, and the first
                        ' segment of the path is never looked up.
                        destFolder1 = oApp.Application.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox)
                        ' Example: "\\Mailbox\Inbox\Kunden\A" gives the list "Inbox", "Kunden",
                        ' "A". The count is 3, so Case 3 moves the mail to
                        ' Inbox.Folders("Kunden").Folders("A").
                        Dim teile_destfolder As List(Of String) = TiefeDerOrdnerErmitteln(NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH)
                        ' A count of 1 means the Inbox itself. Counts up to 6 are supported; 0
                        ' comes from an empty path.
                        Select Case teile_destfolder.Count
                            Case 0
                                Cursor.Current = Cursors.Default
                                MsgBox("Der angegebene Ordner " & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & " Wurde nicht gefunden. Die E-Mail kann nicht verschoben werden." & vbNewLine &
                                      "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine &
                                      "Absender= " & eMlItem.SenderEmailAddress & vbNewLine & "Betreff= " & eMlItem.Subject, MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                                Exit Sub
                            Case 1
                                eMailFolder = destFolder1
                                eMlItem.Move(eMailFolder)
                            Case 2
                                ' Entries from index 1 on are subfolder names below the Inbox. A
                                ' name that does not exist makes Folders() throw, which lands in
                                ' the Catch below.
                                eMailFolder = destFolder1.Folders(teile_destfolder(1))
                                eMlItem.Move(eMailFolder)
                            Case 3
                                eMailFolder = destFolder1.Folders(teile_destfolder(1)).Folders(teile_destfolder(2))
                                eMlItem.Move(eMailFolder)
                            Case 4
                                eMailFolder = destFolder1.Folders(teile_destfolder(1)).Folders(teile_destfolder(2)).Folders(teile_destfolder(3))
                                eMlItem.Move(eMailFolder)
                            Case 5
                                eMailFolder = destFolder1.Folders(teile_destfolder(1)).Folders(teile_destfolder(2)).Folders(teile_destfolder(3)).Folders(teile_destfolder(4))
                                eMlItem.Move(eMailFolder)
                            Case 6
                                eMailFolder = destFolder1.Folders(teile_destfolder(1)).Folders(teile_destfolder(2)).Folders(teile_destfolder(3)).Folders(teile_destfolder(4)).Folders(teile_destfolder(5))
                                eMlItem.Move(eMailFolder)
                            Case Else
                                Cursor.Current = Cursors.Default
                                MsgBox("Der angegebene Ordner " & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & " Wurde nicht gefunden. Eventuell ist die Ordner Tiefe zu hoch. Die E-Mail kann nicht verschoben werden." & vbNewLine &
                                      "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine &
                                      "Absender= " & eMlItem.SenderEmailAddress & vbNewLine & "Betreff= " & eMlItem.Subject, MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                                Exit Sub
                        End Select
                    Catch
                        ' Setting the error flag here also keeps the delete step below from
                        ' running after a failed move.
                        return_error = True
                        MsgBox("Beim Verschieben der E-Mail in den Ordner " & NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH & " ist ein Fehler aufgetreten." &
                               " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbNewLine &
                               "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine &
                               "Absender= " & eMlItem.SenderEmailAddress & vbNewLine & "Betreff= " & eMlItem.Subject,
                               MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                    End Try
                End If

                ' Deletion runs only if the save and any move before it succeeded.
                If NACH_SPEICHERN_EMAIL_LÖSCHEN = True And return_error = False Then
                    '2022.01.21
                    Try
                        eMlItem.Delete()
                    Catch
                        return_error = True
                        MsgBox("Beim Löschen der E-Mail in den Ordner ist ein Fehler aufgetreten." &
                               " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet." & vbNewLine &
                               "Bei der folgenden E-Mail ist der Fehler aufgetreten" & vbNewLine &
                               "Absender= " & eMlItem.SenderEmailAddress & vbNewLine & "Betreff= " & eMlItem.Subject,
                               MsgBoxStyle.Critical, ADDINNAME & " - Fehler In Add-In MAIL2DISK")
                    End Try
                End If

                Cursor.Current = Cursors.Default

                ' This empty branch skips every success message when MELDUNGENANZEIGEN is False.
                If MELDUNGENANZEIGEN = False Then
                ElseIf GESAMTE_EMAIL_SPEICHERN = True Then
                    If DATEIEN_ZIPPEN = True Then
                        ' The OK/Cancel result of these messages is not evaluated; both buttons
                        ' just close the message.
                        If return_error = False Then MsgBox("Ihre E-Mail wurde erfolgreich im .ZIP Format im Verzeichnis" & vbNewLine &
                                                              SPEICHERORT & vbNewLine &
                                                              "gespeichert.",
                                                              MsgBoxStyle.Information Or MsgBoxStyle.OkCancel,
                                                              ADDINNAME & " - Speichern erfolgreich")
                    Else
                        If return_error = False Then MsgBox("Ihre E-Mails (" & anzahlDateien.ToString & ") wurden erfolgreich im .MSG Format im Verzeichnis" & vbNewLine &
                                                              SPEICHERORT & vbNewLine &
                                                              "gespeichert.",
                                                              MsgBoxStyle.Information Or MsgBoxStyle.OkCancel,
                                                              ADDINNAME & " - Speichern erfolgreich")
                    End If

                Else
                    ' The count chooses between the singular and plural wording; zipping chooses
                    ' whether the text mentions the .ZIP format.
                    If anzahlDateien = 1 Then
                        If DATEIEN_ZIPPEN = True Then
                            If return_error = False Then MsgBox("Ihre Anlage wurde erfolgreich  im .ZIP Format im Verzeichnis " & vbNewLine &
                                                                  SPEICHERORT & vbNewLine &
                                                                  "gespeichert.",
                                                                  MsgBoxStyle.Information Or MsgBoxStyle.OkCancel,
                                                                  ADDINNAME & " - Speichern erfolgreich")
                        Else
                            If return_error = False Then MsgBox("Ihre Anlage wurde erfolgreich im Verzeichnis" & vbNewLine &
                                                                  SPEICHERORT & vbNewLine &
                                                                  "gespeichert.",
                                                                  MsgBoxStyle.Information Or MsgBoxStyle.OkCancel,
                                                                  ADDINNAME & " - Speichern erfolgreich")
                        End If
                    Else
                        If DATEIEN_ZIPPEN = True Then
                            If return_error = False Then MsgBox("Ihre Anlagen (" & anzahlDateien.ToString & ") wurden erfolgreich im .ZIP Format im Verzeichnis" & vbNewLine &
                                                                  SPEICHERORT & vbNewLine &
                                                                  "gespeichert.",
                                                                  MsgBoxStyle.Information Or MsgBoxStyle.OkCancel,
                                                                  ADDINNAME & " - Speichern erfolgreich")
                        Else
                            If return_error = False Then MsgBox("Ihre Anlagen (" & anzahlDateien.ToString & ") wurden erfolgreich im Verzeichnis" & vbNewLine &
                                                                  SPEICHERORT & vbNewLine &
                                                                  "gespeichert.",
                                                                  MsgBoxStyle.Information Or MsgBoxStyle.OkCancel,
                                                                  ADDINNAME & " - Speichern erfolgreich")
                        End If
                    End If
                End If

            Else
                ' Reached when no file was written, for example when there is no attachment, all
                ' attachments were skipped as embedded, or there was no PDF in PDF-only mode.
                notif = MsgBox("Diese E-Mail enthält keine Anlage, möchten Sie die gesamte E-Mail im .MSG Format speichern?",
                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                ADDINNAME & " - E-Mail enthält keine Anlage")

                If notif = vbYes Then
                    ' The jump re-enters the whole-mail save. Afterwards control flows through the
                    ' move, delete and message steps again, this time with getSpeichernEmail set.
                    GoTo Cmd_Ausführen_Click_Alle
                End If
            End If
        End If

        If TRIAL = True Then
            ' The number of files written on this click is added to the trial total, and
            ' AnzahlEncoding is passed the new total.
            ANZAHLSPEICHERUNGEN_TRIAL = ANZAHLSPEICHERUNGEN_TRIAL + anzahlDateien
            AnzahlEncoding(ANZAHLSPEICHERUNGEN_TRIAL)
        End If

    End Sub

    ''' <summary>
    ''' Splits a backslash path into segments and returns all of them except the first; the caller
    ''' uses the count to decide how deep to descend below the Inbox. An empty string turns into
    ''' "\", whose only segment is skipped, so the list is empty.
    ''' </summary>
    Private Function TiefeDerOrdnerErmitteln(S As String) As List(Of String)
        Dim liste_destfolder As New List(Of String)
        Dim i1 As Integer
        Dim Wert As String = S
        Dim ersterTeil As Boolean = True
        Dim nDepth As Integer

        ' The trailing backslash makes sure the last segment is also ended by a separator and gets
        ' captured.
        If Not Wert.EndsWith("\") Then
            Wert = Wert & "\"
        End If

        If Wert.StartsWith("\\") Then
            ' Removing the leading "\\" makes the first segment, which is skipped, the top-level
            ' name rather than an empty string.
            Wert = Microsoft.VisualBasic.Right(Wert, Len(Wert) - 2)
        End If

        ' At most 16 separators are processed, so at most 15 names are returned.
        For nDepth = 0 To 15
            i1 = InStr(Wert, "\")

            If Not i1 = 0 Then
                ' The first segment is consumed but not added, so the list starts at the level
                ' below it.
                If Not ersterTeil Then
                    liste_destfolder.Add(Microsoft.VisualBasic.Left(Wert, i1 - 1))
                Else
                    ersterTeil = False
                End If

                ' Cuts off the segment just read together with its backslash, so the next InStr
                ' finds the following one.
                Wert = Microsoft.VisualBasic.Right(Wert, Len(Wert) - i1)
            Else
                Exit For
            End If
        Next

        Return liste_destfolder

    End Function

    ''' <summary>
    ''' Returns True for attachments that should not be saved. When EMBEDDED_ANHÄNGE_NICHT_SPEICHERN
    ''' is False, every attachment counts as saveable.
    ''' </summary>
    Function IsEmbedded(ByVal attachment As Microsoft.Office.Interop.Outlook.Attachment) As Boolean
        Dim sPR_ATTACH_METHOD As String
        Dim sPR_ATTACH_FLAGS As String
        Dim nAttachMethod As Integer
        Dim nAttachFlags As Integer

        Try
            ' When the setting is off, every attachment is saved.
            If EMBEDDED_ANHÄNGE_NICHT_SPEICHERN = False Then
                Return False
            End If

            ' Any attachment not stored by value, such as a link or reference, is skipped.
            If Not attachment.Type = Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue Then
                Return True
            End If

            sPR_ATTACH_METHOD = "http://schemas.microsoft.com/mapi/proptag/0x37050003"
            ' The PropertyAccessor reads the numeric MAPI property named by this tag string.
            nAttachMethod = attachment.PropertyAccessor.GetProperty(sPR_ATTACH_METHOD)

            ' An attach method of 6 marks the attachment as one to skip.
            If nAttachMethod = 6 Then
                Return True
            End If

            sPR_ATTACH_FLAGS = "http://schemas.microsoft.com/mapi/proptag/0x37140003"
            nAttachFlags = attachment.PropertyAccessor.GetProperty(sPR_ATTACH_FLAGS)

            ' The check compares the raw value of the attach-flags property with 4.
            If nAttachFlags = 4 Then
                Return True
            End If
        Catch
            ' After a failure the message is shown and execution falls through to Return False, so
            ' the attachment is saved anyway.
            MsgBox("Die Funktion 'isEmbedded' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Cleans a single file name, not a full path: the backslash is one of the invalid characters,
    ''' so callers apply it before joining SPEICHERORT. Example: with zipping on, "Über: Prüfung?"
    ''' becomes "Über_ Prüfung_" and then "Ueber_ Pruefung_".
    ''' </summary>
    Private Function FixFileName(ByVal pFileName As String) As String

        Dim returnvalue = pFileName

        Try
            '2022.01.21
            Dim invalidChars = IO.Path.GetInvalidFileNameChars()
            ' IndexOfAny skips the replacement pass when there is nothing to replace. A Nothing
            ' name throws here, and the Catch then returns it unchanged.
            If pFileName.IndexOfAny(invalidChars) >= 0 Then
                pFileName = invalidChars.Aggregate(pFileName, Function(current, invalidChar) _
                                                                  current.Replace(invalidChar, "_"c))
            End If

            If DATEIEN_ZIPPEN = True Then
                ' The umlaut and ß replacements apply only to names that go into a zip, whether as
                ' entries or as the archive name.
                pFileName = Replace(pFileName, "Ä", "Ae")
                pFileName = Replace(pFileName, "Ü", "Ue")
                pFileName = Replace(pFileName, "Ö", "Oe")
                pFileName = Replace(pFileName, "ö", "oe")
                pFileName = Replace(pFileName, "ü", "ue")
                pFileName = Replace(pFileName, "ä", "ae")
                pFileName = Replace(pFileName, "ß", "ss")
            End If
            returnvalue = pFileName
        Catch
            MsgBox("Die Funktion 'FixFileName' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Information, ADDINNAME & " - Fehler")
            ' returnvalue is updated only after every step has succeeded, so a failure returns the
            ' original input.
            Return returnvalue
        End Try
        Return returnvalue
    End Function

    ''' <summary>
    ''' With DOPPELTERDATEINAMEANPASSEN off, the path is returned unchanged. With it on, spaces are
    ''' removed from the name, and if that file exists a suffix made of "-", the current time stamp
    ''' and the running DATEIZÄHLER is added before the extension.
    ''' </summary>
    Private Function FixFileNameDoppelt(ByVal pfilename As String) As String
        Dim returnvalue = pfilename
        Dim pfad, filebase, extension As String

        Try
            If DOPPELTERDATEINAMEANPASSEN = True Then
                '2022.01.21
                ' Spaces are removed from the file name after the last backslash; the folder part
                ' stays as it is. The result can therefore differ from the input even when there is
                ' no duplicate.
                pfilename = Microsoft.VisualBasic.Left(pfilename, InStrRev(pfilename, "\")) & Replace(Mid(pfilename, InStrRev(pfilename, "\") + 1), " ", "")
                If Not System.IO.File.Exists(pfilename) Then
                    Return pfilename
                Else '25.02.2022
                    ' The name is split apart so the suffix can go between the base name and the
                    ' extension.
                    pfad = System.IO.Path.GetDirectoryName(pfilename)
                    filebase = System.IO.Path.GetFileNameWithoutExtension(pfilename)
                    extension = System.IO.Path.GetExtension(pfilename)
                    ' GetDirectoryName drops the trailing backslash except at a drive root such as
                    ' "C:\", so the separator is added only when it is missing.
                    If Not pfad.EndsWith("\") Then pfad = pfad & "\"

1:
                    ' The text of Now depends on the current culture. Dashes are removed, colons
                    ' and dots become dashes and the space becomes an underscore. Example:
                    ' "Rechnung.pdf" with counter 7 becomes "Rechnung-<stamp>7.pdf".
                    pfilename = pfad & filebase & "-" & Replace(Replace(Replace(Replace(Now, "-", ""), ":", "-"), ".", "-"), " ", "_") & DATEIZÄHLER.ToString() & extension
                    ' The shared counter grows on every attempt, so names stay distinct even
                    ' within the same second.
                    DATEIZÄHLER = DATEIZÄHLER + 1
                    ' If even the suffixed name exists, the loop tries again with the next counter
                    ' value until it finds a free name.
                    If System.IO.File.Exists(pfilename) Then GoTo 1
                    Return pfilename
                End If
            End If
        Catch
            ' On failure the original input is returned, without the space removal.
            MsgBox("Die Funktion 'FixFileNameDoppelt' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
        End Try
        Return returnvalue

    End Function

    ''' <summary>
    ''' Opens the settings dialog modally. ButtonVerhaltenAnpassen runs after it closes, even if
    ''' opening the dialog failed.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        Try
            Dim dlgEinst = New FRM_Einstellungen
            dlgEinst.ShowDialog()
        Catch
            MsgBox("Die Funktion 'Button2_Click' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
        End Try

        ' cmd_Ausführen is hidden first, and ButtonVerhaltenAnpassen is called afterwards with
        ' that state.
        cmd_Ausführen.Visible = False
        ButtonVerhaltenAnpassen()

    End Sub
    ''' <summary>
    ''' Although named Button1_Click, this handles cmd_Ueber and opens the about dialog.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs) Handles cmd_Ueber.Click
        Try
            Dim dlgabout = New FRM_Ueber
            dlgabout.ShowDialog()
        Catch
            MsgBox("Die Funktion 'Button1_Click' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
        End Try
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click
        Try
            Dim dlgLizenz = New FRM_Lizenzierung
            dlgLizenz.ShowDialog()
            ' The license button is hidden once activation has cleared TRIAL.
            If TRIAL = False Then
                Me.Button1.Enabled = False
                Me.Button1.Visible = False
            End If
        Catch
            MsgBox("Die Funktion 'Button1_Click_1' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
        End Try
    End Sub

    ''' <summary>
    ''' Zips a whole folder with the default compression level, without including the folder itself;
    ''' ZipFile.CreateFromDirectory throws if zipPath already exists.
    ''' </summary>
    Public Sub DateiZippen(ByVal startPath As String, ByVal zipPath As String)
        IO.Compression.ZipFile.CreateFromDirectory(startPath, zipPath)
    End Sub

    ''' <summary>
    ''' Creates a new, empty folder with a random name under the user's temp path and returns its
    ''' path with a trailing backslash, so callers can append file names directly.
    ''' </summary>
    Private Function ErzeugeTempInTempPfad() As String
        Dim path1, path2 As String
        path1 = System.IO.Path.GetTempPath
        If Not path1.EndsWith("\") Then path1 = path1 & "\"

        ' GetRandomFileName only produces a random name and creates nothing; the folder is made by
        ' CreateDirectory below.
        path2 = System.IO.Path.GetRandomFileName()
        If Not path2.EndsWith("\") Then path2 = path2 & "\"

        System.IO.Directory.CreateDirectory(path1 & path2)

        Return path1 & path2

    End Function

    ''' <summary>
    ''' Same dialog as Button2, but cmd_Ausführen is not hidden before ButtonVerhaltenAnpassen
    ''' runs.
    ''' </summary>
    Private Sub Group2_DialogLauncherClick(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles GroupDISKEinstellungen.DialogLauncherClick
        Try
            Dim dlgEinst = New FRM_Einstellungen
            dlgEinst.ShowDialog()
        Catch
            MsgBox("Die Funktion 'Group2_DialogLauncherClick' hat einen Fehler verursacht." &
                    " Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", MsgBoxStyle.Critical, ADDINNAME & " - Fehler")
        End Try

        ' Runs after the dialog closes, even if opening it failed.
        ButtonVerhaltenAnpassen()

    End Sub

End Class
