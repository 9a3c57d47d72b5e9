' The start: opens the Outlook stand-in window over a mailbox folder (default ~/Postfach) with the
' add-in loaded, as Outlook's add-in loader would.
Imports System.IO
Imports System.Windows.Forms

Module Programm

    <STAThread>
    Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim postfach = If(args.Length > 0, args(0), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Postfach"))
        Application.Run(New Hauptfenster(Path.GetFullPath(postfach), "Mail2Disk.ThisAddIn, Mail2Disk"))
    End Sub

End Module
