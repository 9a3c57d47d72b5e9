' Stand-in for the flowwer document server's upload API: an HTTPS server (HttpListener; Mono takes
' its certificate from ~/.config/.mono/httplistener/PORT.cer and PORT.pvk, which setup.sh makes).
' POST /api/Public/documents with the header X-CoreDMS-ApiKey and a multipart part "transmittedFile"
' stores the file in UPLOAD_FOLDER/<instance>, the instance being the first label of the Host.
' Usage: FlowwerServer.exe TOKEN UPLOAD_FOLDER [PORT]
Imports System.IO
Imports System.Net
Imports MimeKit

Module Server

    Sub Main(args As String())
        Dim token = args(0)
        Dim ablage = args(1)
        Dim port = If(args.Length > 2, args(2), "443")
        Dim listener As New HttpListener
        listener.Prefixes.Add("https://*:" & port & "/")
        listener.Start()
        Console.WriteLine("flowwer stand-in: port " & port & ", uploads in " & ablage)
        Do
            Dim kontext = listener.GetContext()
            Dim anfrage = kontext.Request
            Dim status As Integer
            Dim datei As String = ""
            Try
                status = Bearbeiten(anfrage, token, ablage, datei)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                status = 400
            End Try
            Console.WriteLine(anfrage.HttpMethod & " " & anfrage.Url.ToString() & " -> " & status & " " & datei)
            kontext.Response.StatusCode = status
            kontext.Response.Close()
        Loop
    End Sub

    Private Function Bearbeiten(anfrage As HttpListenerRequest, token As String, ablage As String, ByRef datei As String) As Integer
        If anfrage.HttpMethod <> "POST" OrElse anfrage.Url.AbsolutePath <> "/api/Public/documents" Then Return 404
        If anfrage.Headers("X-CoreDMS-ApiKey") <> token Then Return 401
        Dim inhalt = TryCast(MimeEntity.Load(ContentType.Parse(anfrage.ContentType), anfrage.InputStream), Multipart)
        Dim teil = inhalt?.OfType(Of MimePart)().FirstOrDefault(Function(p) p.ContentDisposition?.Parameters("name") = "transmittedFile")
        If teil Is Nothing Then Return 400
        Dim ordner = Path.Combine(ablage, anfrage.Url.Host.Split("."c)(0))
        Directory.CreateDirectory(ordner)
        datei = Path.Combine(ordner, Path.GetFileName(If(teil.FileName, "dokument")))
        Using ziel = File.Create(datei)
            teil.Content.DecodeTo(ziel)
        End Using
        Return 200
    End Function

End Module
