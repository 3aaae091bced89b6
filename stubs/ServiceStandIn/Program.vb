''' <summary>
''' Stand-in for the two SOAP services the program calls (LicenceService and PartnerService10), and
''' for plain web downloads, reached through http_proxy. Start: ServiceStandIn.exe PORT STORE [SECONDS]
''' (PORT 0 takes a free port; the port is printed as the first line; it stops after SECONDS, default
''' 3600). The licence service always refuses, and so does the partner login. The partner's catalogue
''' operations answer from the store folder:
'''   &lt;operation&gt;\&lt;request values joined by _&gt;.xml   the response's inner XML (e.g. downloadBKP\Deutsch_2020.xml)
'''   drawings\&lt;id&gt;.tif or .eps                     downloadDrawing
'''   files\&lt;language&gt;_&lt;year&gt;\&lt;name&gt;               downloadFile, downloadAllFiles
'''   web\&lt;host&gt;\&lt;path&gt;                            any other request
''' </summary>
Module Program

    Const NsLicence As String = "http://www.licensing.example/licenses"
    Const NsPartner As String = "http://www.crbnet.ch/crbox_partner"
    Private Store As String

    Sub Main(args As String())
        Dim port As Integer = CInt(args(0))
        Store = args(1)
        Dim seconds As Integer = If(args.Length > 2, CInt(args(2)), 3600)
        If port = 0 Then
            Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
        End If
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://*:{port}/")
        listener.Start()
        Console.WriteLine(port)
        Console.Out.Flush()
        Dim ende As New Threading.Timer(Sub(state) Environment.Exit(0), Nothing, seconds * 1000, Threading.Timeout.Infinite)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Beantworten(context)
            Catch ex As Exception
                Senden(context, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message))
            End Try
        Loop
    End Sub

    Private Sub Beantworten(context As HttpListenerContext)
        Dim request = context.Request
        Dim pfad As String = request.Url.AbsolutePath
        Dim aktion As String = If(request.Headers("SOAPAction"), "").Trim(""""c)
        If request.HttpMethod <> "POST" OrElse aktion = "" Then
            Dim datei As String = Path.Combine(Store, "web", request.Url.Host, Uri.UnescapeDataString(pfad).TrimStart("/"c))
            If File.Exists(datei) Then
                Senden(context, 200, "application/octet-stream", File.ReadAllBytes(datei))
            Else
                Senden(context, 404, "text/plain", Encoding.UTF8.GetBytes("not found"))
            End If
            Return
        End If
        Dim operation As String = aktion.Substring(aktion.LastIndexOf("/"c) + 1)
        Dim dok As New XmlDocument
        Using reader As New StreamReader(request.InputStream, Encoding.UTF8)
            dok.LoadXml(reader.ReadToEnd())
        End Using
        Dim body As XmlNode = dok.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")(0)
        Dim werte As List(Of XmlElement) = body.FirstChild.ChildNodes.OfType(Of XmlElement).ToList()

        If pfad.EndsWith("LicenceService.asmx", StringComparison.OrdinalIgnoreCase) Then
            Select Case operation
                Case "getLicenceUnlockInfo"
                    Antwort(context, NsLicence, operation, "<getLicenceUnlockInfoResult>100</getLicenceUnlockInfoResult>")
                Case "getSubscribedWorkStations"
                    Antwort(context, NsLicence, operation, "<getSubscribedWorkStationsResult />")
                Case Else
                    Fehler(context, "Die Lizenz wurde nicht gefunden.")
            End Select
        ElseIf pfad.EndsWith("PartnerService10.asmx", StringComparison.OrdinalIgnoreCase) Then
            Antwort(context, NsPartner, operation, Partner(operation, werte))
        Else
            Senden(context, 404, "text/plain", Encoding.UTF8.GetBytes("not found"))
        End If
    End Sub

    ''' <summary>
    ''' The inner XML of the partner service's response to one operation.
    ''' </summary>
    Private Function Partner(operation As String, werte As List(Of XmlElement)) As String
        Dim wert = Function(name As String) werte.Where(Function(w) w.LocalName = name).Select(Function(w) w.InnerText).FirstOrDefault()
        Select Case operation
            Case "loginWithLicenceUnlockInfo"
                Return "<loginWithLicenceUnlockInfoResult>1</loginWithLicenceUnlockInfoResult>"
            Case "logout"
                Return ""
            Case "downloadDrawing"
                Dim sb As New StringBuilder("<downloadDrawingResult>")
                For Each id In werte(0).ChildNodes.OfType(Of XmlElement).Select(Function(e) e.InnerText)
                    For Each art In {New String() {".tif", "image/tiff"}, New String() {".eps", "application/postscript"}}
                        Dim datei As String = Path.Combine(Store, "drawings", Path.GetFileName(id) & art(0))
                        If File.Exists(datei) Then
                            sb.Append($"<Drawing><number>{SecurityElement(id)}</number><mimeType>{art(1)}</mimeType><imgData>{Convert.ToBase64String(File.ReadAllBytes(datei))}</imgData></Drawing>")
                            Exit For
                        End If
                    Next
                Next
                Return sb.Append("</downloadDrawingResult>").ToString()
            Case "downloadFile"
                Dim datei As String = Path.Combine(Store, "files", wert("language") & "_" & wert("year"), Path.GetFileName(wert("fileName")))
                If Not File.Exists(datei) Then Return ""
                Return $"<downloadFileResult>{Convert.ToBase64String(File.ReadAllBytes(datei))}</downloadFileResult>"
            Case "downloadAllFiles"
                Dim ordner As String = Path.Combine(Store, "files", wert("language") & "_" & wert("year"))
                If Not Directory.Exists(ordner) Then Return ""
                Dim sb As New StringBuilder("<downloadAllFilesResult>")
                For Each datei In Directory.GetFiles(ordner).OrderBy(Function(d) d, StringComparer.Ordinal)
                    sb.Append($"<LANLAVIKFile><name>{SecurityElement(Path.GetFileName(datei))}</name><contents>{Convert.ToBase64String(File.ReadAllBytes(datei))}</contents></LANLAVIKFile>")
                Next
                Return sb.Append("</downloadAllFilesResult>").ToString()
        End Select
        Dim schluessel As String = String.Join("_", werte.Select(Function(w) w.InnerText).Where(Function(t) t <> ""))
        If operation.StartsWith("get") AndAlso operation.EndsWith("Versions") Then
            ' The years stored for the matching download operation, e.g. downloadBKP\Deutsch_2020.xml.
            Dim ordner As String = Path.Combine(Store, "download" & operation.Substring(3, operation.Length - 11))
            Dim sb As New StringBuilder($"<{operation}Result>")
            If Directory.Exists(ordner) Then
                For Each datei In Directory.GetFiles(ordner, schluessel & "_*.xml")
                    Dim jahr As String = Path.GetFileNameWithoutExtension(datei).Substring(schluessel.Length + 1)
                    If jahr.All(AddressOf Char.IsDigit) Then sb.Append($"<int>{jahr}</int>")
                Next
            End If
            Return sb.Append($"</{operation}Result>").ToString()
        End If
        Dim gespeichert As String = Path.Combine(Store, operation, schluessel & ".xml")
        Return If(File.Exists(gespeichert), File.ReadAllText(gespeichert), "")
    End Function

    Private Function SecurityElement(text As String) As String
        Return Security.SecurityElement.Escape(text)
    End Function

    Private Sub Antwort(context As HttpListenerContext, ns As String, operation As String, inhalt As String)
        Senden(context, 200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(
            "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            $"<{operation}Response xmlns=""{ns}"">{inhalt}</{operation}Response></soap:Body></soap:Envelope>"))
    End Sub

    Private Sub Fehler(context As HttpListenerContext, text As String)
        Senden(context, 500, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(
            "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            $"<soap:Fault><faultcode>soap:Server</faultcode><faultstring>{text}</faultstring></soap:Fault></soap:Body></soap:Envelope>"))
    End Sub

    Private Sub Senden(context As HttpListenerContext, status As Integer, typ As String, daten As Byte())
        context.Response.StatusCode = status
        context.Response.ContentType = typ
        context.Response.ContentLength64 = daten.Length
        context.Response.OutputStream.Write(daten, 0, daten.Length)
        context.Response.Close()
    End Sub

End Module
