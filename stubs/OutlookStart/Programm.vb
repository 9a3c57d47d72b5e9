' The start: opens the Outlook stand-in window over a mailbox folder (default ~/Postfach) with the
' add-in loaded, as Outlook's add-in loader would: in an application domain of its own.
Imports System.IO
Imports System.Windows.Forms

Module Programm

    <STAThread>
    Sub Main(args As String())
        Dim postfach = If(args.Length > 0, args(0), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Postfach"))
        Dim domaene = AppDomain.CreateDomain("Mail2Disk")
        domaene.SetData("Postfach", Path.GetFullPath(postfach))
        domaene.DoCallBack(AddressOf Oeffnen)
    End Sub

    ''' <summary>Runs in the add-in's domain, which has no entry assembly.</summary>
    Private Sub Oeffnen()
        Application.EnableVisualStyles()
        Application.Run(New Hauptfenster(CStr(AppDomain.CurrentDomain.GetData("Postfach")), "Mail2Disk.ThisAddIn, Mail2Disk"))
    End Sub

End Module
