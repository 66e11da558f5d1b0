' Stand-in for the web services that smsParser asks at fixed URLs, which these machines can't
' reach: an HTTP proxy on 127.0.0.1 that answers as the Google, Nominatim, Bing, Yahoo and
' GeoCodeFarm reverse geocoders and as the servers that receive new cities, streets and barangays
' (a line "id|name" each in the --record file). Each answer is computed from the request: the
' nearest place in the places file (by great-circle distance, within 2 km) in the shape that the
' program's parser for that service reads; nothing near gives the service's no-result answer.
' https requests arrive as CONNECT and are answered under a certificate for the host, signed by an
' authority that this program makes at start and writes to --ca-out.
' Usage: geocoder [--port 8888] [--places places.csv] [--ca-out ca.crt] [--record uploads.txt]
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Module Program
    Private Class Place
        Public Street, Barangay, City As String
        Public Latitude, Longitude As Double
    End Class

    Private places As New List(Of Place)
    Private serverCertificate As X509Certificate2
    Private recordPath As String
    Private ReadOnly recordLock As New Object

    Sub Main(args As String())
        Dim port As Integer = 8888
        Dim placesPath As String = Path.Combine(AppContext.BaseDirectory, "places.csv")
        Dim caOut As String = "ca.crt"
        recordPath = "uploads.txt"
        For i As Integer = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--places" : placesPath = args(i + 1)
                Case "--ca-out" : caOut = args(i + 1)
                Case "--record" : recordPath = args(i + 1)
            End Select
        Next
        For Each line In File.ReadAllLines(placesPath).Skip(1)
            Dim f As String() = line.Split(","c)
            If f.Length < 5 Then Continue For
            places.Add(New Place With {.Street = f(0), .Barangay = f(1), .City = f(2),
                .Latitude = Double.Parse(f(3), CultureInfo.InvariantCulture), .Longitude = Double.Parse(f(4), CultureInfo.InvariantCulture)})
        Next
        serverCertificate = MakeCertificate(caOut, {"maps.googleapis.com", "www.geocode.farm"})

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("geocoder stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' A certificate authority, written to caOut as PEM, and a server certificate for the hosts
    ''' signed by it.
    ''' </summary>
    Private Function MakeCertificate(ByVal caOut As String, ByVal hosts As String()) As X509Certificate2
        Dim caKey As RSA = RSA.Create(2048)
        Dim caRequest As New CertificateRequest("CN=smsParser geocoder stand-in authority", caKey, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
        caRequest.CertificateExtensions.Add(New X509BasicConstraintsExtension(True, False, 0, True))
        caRequest.CertificateExtensions.Add(New X509KeyUsageExtension(X509KeyUsageFlags.KeyCertSign Or X509KeyUsageFlags.CrlSign, True))
        caRequest.CertificateExtensions.Add(New X509SubjectKeyIdentifierExtension(caRequest.PublicKey, False))
        Dim ca As X509Certificate2 = caRequest.CreateSelfSigned(DateTimeOffset.UtcNow.AddDays(-1), DateTimeOffset.UtcNow.AddYears(5))
        File.WriteAllText(caOut, ca.ExportCertificatePem() & vbLf)

        Dim key As RSA = RSA.Create(2048)
        Dim request As New CertificateRequest("CN=" & hosts(0), key, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
        Dim names As New SubjectAlternativeNameBuilder
        For Each host In hosts
            names.AddDnsName(host)
        Next
        request.CertificateExtensions.Add(names.Build())
        request.CertificateExtensions.Add(New X509BasicConstraintsExtension(False, False, 0, False))
        request.CertificateExtensions.Add(New X509KeyUsageExtension(X509KeyUsageFlags.DigitalSignature Or X509KeyUsageFlags.KeyEncipherment, True))
        request.CertificateExtensions.Add(New X509EnhancedKeyUsageExtension(New OidCollection From {New Oid("1.3.6.1.5.5.7.3.1")}, False))
        request.CertificateExtensions.Add(X509AuthorityKeyIdentifierExtension.CreateFromCertificate(ca, True, False))
        Dim serial As Byte() = RandomNumberGenerator.GetBytes(8)
        serial(0) = serial(0) And &H7F
        Using signed As X509Certificate2 = request.Create(ca, DateTimeOffset.UtcNow.AddDays(-1), DateTimeOffset.UtcNow.AddYears(1), serial)
            Return X509CertificateLoader.LoadPkcs12(signed.CopyWithPrivateKey(key).Export(X509ContentType.Pkcs12), Nothing)
        End Using
    End Function

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As Stream = client.GetStream()
                Dim requestLine As String = ReadHead(stream)
                Dim parts As String() = requestLine.Split(" "c)
                Dim url As String = parts(1)
                If parts(0) = "CONNECT" Then
                    Dim host As String = url.Split(":"c)(0)
                    Dim ok As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    stream.Write(ok, 0, ok.Length)
                    Dim tls As New SslStream(stream)
                    tls.AuthenticateAsServer(serverCertificate)
                    stream = tls
                    url = "https://" & host & ReadHead(stream).Split(" "c)(1)
                End If
                Dim status As String = "200 OK"
                Dim body As String = Answer(New Uri(url))
                If body Is Nothing Then
                    status = "404 Not Found"
                    body = "not found"
                End If
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
                ' Each connection carries one request and is then closed, whatever the client
                ' asked for, while a real HTTP/1.1 server keeps a connection open for further
                ' requests unless told otherwise.
                Dim head As String = "HTTP/1.1 " & status & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                    "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                Dim headBytes As Byte() = Encoding.ASCII.GetBytes(head)
                stream.Write(headBytes, 0, headBytes.Length)
                stream.Write(bytes, 0, bytes.Length)
                stream.Flush()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a request's head and returns its first line.
    ''' </summary>
    Private Function ReadHead(ByVal stream As Stream) As String
        Dim head As New StringBuilder
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Exit Do
            head.Append(ChrW(b))
            If head.Length >= 4 AndAlso head.ToString(head.Length - 4, 4) = vbCrLf & vbCrLf Then Exit Do
        Loop
        Return head.ToString().Split({vbCrLf}, StringSplitOptions.None)(0)
    End Function

    Private Function Query(ByVal uri As Uri) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair In uri.Query.TrimStart("?"c).Split("&"c)
            Dim kv As String() = pair.Split({"="c}, 2)
            If kv.Length = 2 Then result(kv(0)) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
        Next
        Return result
    End Function

    Private Function Answer(ByVal uri As Uri) As String
        Dim q As Dictionary(Of String, String) = Query(uri)
        Dim host As String = uri.Host.ToLowerInvariant()
        Dim path As String = uri.AbsolutePath
        ' Any key parameter is ignored here, while the real Geocoding API refuses a request
        ' without a valid key with the status REQUEST_DENIED.
        If host = "maps.googleapis.com" AndAlso path.StartsWith("/maps/api/geocode/xml") Then
            Dim ll As String() = q("latlng").Split(","c)
            Return Google(Nearest(ll(0), ll(1)))
        ElseIf host = "nominatim.openstreetmap.org" AndAlso path.StartsWith("/reverse") Then
            Return Nominatim(Nearest(q("lat"), q("lon")))
        ElseIf host = "dev.virtualearth.net" AndAlso path.StartsWith("/REST/v1/Locations/") Then
            ' The key parameter is ignored here, while the real Bing Maps REST service refuses a
            ' request without a valid key instead of giving a location.
            Dim ll As String() = Uri.UnescapeDataString(path.Substring("/REST/v1/Locations/".Length)).Split(","c)
            Return Bing(Nearest(ll(0), ll(1)))
        ElseIf host = "where.yahooapis.com" AndAlso path.StartsWith("/geocode") Then
            Dim ll As String() = q("q").Split(","c)
            Return Yahoo(Nearest(ll(0), ll(1)))
        ElseIf host = "www.geocode.farm" AndAlso path.StartsWith("/v3/xml/reverse") Then
            Return GeoCodeFarm(Nearest(q("lat"), q("lon")))
        ElseIf (host = "tracking.example" AndAlso path.StartsWith("/root/city.php")) OrElse
            (host = "places.example" AndAlso (path.StartsWith("/upstreet.php") OrElse path.StartsWith("/upbrgy.php"))) Then
            Dim name As String = If(q.ContainsKey("city"), q("city"), If(q.ContainsKey("street"), q("street"), q("brgy")))
            SyncLock recordLock
                File.AppendAllText(recordPath, q("id") & "|" & name & vbLf)
            End SyncLock
            Return "OK"
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The place nearest to the position, by great-circle distance, or Nothing when none is
    ''' within 2 km.
    ''' </summary>
    Private Function Nearest(ByVal strLat As String, ByVal strLon As String) As Place
        Dim lat As Double = Double.Parse(strLat.Trim(), CultureInfo.InvariantCulture)
        Dim lon As Double = Double.Parse(strLon.Trim(), CultureInfo.InvariantCulture)
        Dim best As Place = Nothing
        Dim bestKm As Double = 2
        For Each p In places
            Dim dLat As Double = (p.Latitude - lat) * Math.PI / 180
            Dim dLon As Double = (p.Longitude - lon) * Math.PI / 180
            Dim a As Double = Math.Sin(dLat / 2) ^ 2 + Math.Cos(lat * Math.PI / 180) * Math.Cos(p.Latitude * Math.PI / 180) * Math.Sin(dLon / 2) ^ 2
            Dim km As Double = 6371 * 2 * Math.Asin(Math.Sqrt(a))
            If km <= bestKm Then
                best = p
                bestKm = km
            End If
        Next
        Return best
    End Function

    Private Function Esc(ByVal s As String) As String
        Return SecurityElement.Escape(s)
    End Function

    Private Function Google(ByVal p As Place) As String
        ' Gives at most one result, while the real Google reverse geocoder lists several results
        ' for one position, from the most precise address out to wider areas such as the locality
        ' and the country.
        If p Is Nothing Then Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<GeocodeResponse><status>ZERO_RESULTS</status></GeocodeResponse>"
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<GeocodeResponse><status>OK</status><result><type>street_address</type>" &
            "<formatted_address>" & Esc(p.Street & ", " & p.Barangay & ", " & p.City) & "</formatted_address>" &
            "<address_component><long_name>" & Esc(p.Street) & "</long_name><short_name>" & Esc(p.Street) & "</short_name><type>route</type></address_component>" &
            "<address_component><long_name>" & Esc(p.Barangay) & "</long_name><short_name>" & Esc(p.Barangay) & "</short_name><type>neighborhood</type><type>political</type></address_component>" &
            "<address_component><long_name>" & Esc(p.City) & "</long_name><short_name>" & Esc(p.City) & "</short_name><type>locality</type><type>political</type></address_component>" &
            "<address_component><long_name>Philippines</long_name><short_name>PH</short_name><type>country</type><type>political</type></address_component>" &
            "<geometry><location><lat>" & p.Latitude.ToString(CultureInfo.InvariantCulture) & "</lat><lng>" & p.Longitude.ToString(CultureInfo.InvariantCulture) & "</lng></location></geometry>" &
            "</result></GeocodeResponse>"
    End Function

    Private Function Nominatim(ByVal p As Place) As String
        If p Is Nothing Then Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<reversegeocode><error>Unable to geocode</error></reversegeocode>"
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<reversegeocode><result>" & Esc(p.Street & ", " & p.Barangay & ", " & p.City & ", Philippines") & "</result>" &
            "<addressparts><road>" & Esc(p.Street) & "</road><suburb>" & Esc(p.Barangay) & "</suburb><city>" & Esc(p.City) & "</city>" &
            "<country>Philippines</country><country_code>ph</country_code></addressparts></reversegeocode>"
    End Function

    Private Function Bing(ByVal p As Place) As String
        Dim resources As String = "<Resources />"
        If p IsNot Nothing Then
            resources = "<Resources><Location><Name>" & Esc(p.Street & ", " & p.City & ", Philippines") & "</Name>" &
                "<Address><AddressLine>" & Esc(p.Street) & "</AddressLine><Locality>" & Esc(p.City) & "</Locality><CountryRegion>Philippines</CountryRegion></Address></Location></Resources>"
        End If
        Return "<?xml version=""1.0"" encoding=""utf-8""?><Response><StatusCode>200</StatusCode><ResourceSets><ResourceSet>" &
            "<EstimatedTotal>" & If(p Is Nothing, 0, 1) & "</EstimatedTotal>" & resources & "</ResourceSet></ResourceSets></Response>"
    End Function

    Private Function Yahoo(ByVal p As Place) As String
        If p Is Nothing Then Return "<?xml version=""1.0"" encoding=""UTF-8""?><ResultSet><Error>0</Error><Found>0</Found></ResultSet>"
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><ResultSet><Error>0</Error><Found>1</Found><Result>" &
            "<street>" & Esc(p.Street) & "</street><neighborhood>" & Esc(p.Barangay) & "</neighborhood><city>" & Esc(p.City) & "</city>" &
            "<country>Philippines</country></Result></ResultSet>"
    End Function

    Private Function GeoCodeFarm(ByVal p As Place) As String
        If p Is Nothing Then Return "<?xml version=""1.0"" encoding=""UTF-8""?><geocoding_results><STATUS><status>ZERO_RESULTS</status></STATUS></geocoding_results>"
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><geocoding_results><STATUS><access>FREE_USER</access><status>SUCCESS</status></STATUS>" &
            "<RESULTS><result><ADDRESS><formatted_address>" & Esc(p.Street & ", " & p.Barangay & ", " & p.City) & "</formatted_address>" &
            "<street_name>" & Esc(p.Street) & "</street_name><neighborhood>" & Esc(p.Barangay) & "</neighborhood><locality>" & Esc(p.City) & "</locality>" &
            "</ADDRESS></result></RESULTS></geocoding_results>"
    End Function
End Module
