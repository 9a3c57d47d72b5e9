''' <summary>
''' Holds process-wide settings and state as public module fields that the handlers read directly:
''' flowwer instance and token, the save folder, what happens to a mail after saving, whether
''' messages are shown, and a trial counter with a fixed limit of 30. ButtonSichtbarType groups
''' seven Boolean flags, held in BUTTON_VERHALTEN. Fields without an initializer start as False,
''' Nothing or 0 until assigned.
''' </summary>
Module Variablen

    Public Structure ButtonSichtbarType
        Public Button1 As Boolean
        Public Button2 As Boolean
        Public Button3 As Boolean
        Public Button4 As Boolean
        Public Button5 As Boolean
        Public Button6 As Boolean
        Public Einstellungen As Boolean
    End Structure

    Public ADDINNAME As String = My.Application.Info.AssemblyName
    Public DEBUG As Boolean = True
    Public Mail2DiskAktivieren As Boolean = False
    Public TRIAL As Boolean
    Public MELDUNGENANZEIGEN As Boolean
    Public SPEICHERORT As String

    Public GESAMTE_EMAIL_SPEICHERN As Boolean
    Public ALLE_ANLAGEN_SPEICHERN As Boolean
    Public NUR_AUSGEWÄHLTE_ANLAGEN_SPEICHERN As Boolean
    Public NACH_SPEICHERN_EMAIL_VERSCHIEBEN As Boolean
    Public NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH As String
    Public NACH_SPEICHERN_EMAIL_LÖSCHEN As Boolean
    Public NUR_PDF_ANHÄNGE_SPEICHERN As Boolean
    Public EMBEDDED_ANHÄNGE_NICHT_SPEICHERN As Boolean
    Public DOPPELTERDATEINAMEANPASSEN As Boolean
    Public DATEIEN_ZIPPEN As Boolean
    Public MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN As Boolean

    Public BUTTON_VERHALTEN As ButtonSichtbarType


    Public ANZAHLSPEICHERUNGEN_TRIAL As Integer = 0
    Public Const ANZAHLSPEICHERUNGEN_TRIAL_MAX As Integer = 30

    Public DATEIZÄHLER As Integer = 0

    Public FTP_User As String
    Public FTP_Passwort As String

    Public FlowwerInstanz As String
    Public FlowwerToken As String

End Module
