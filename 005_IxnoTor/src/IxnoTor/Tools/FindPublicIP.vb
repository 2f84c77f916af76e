' Finds the machine's public IP address as text by asking web services, optionally forcing the
' lookup over IPv4 or IPv6. GetPublicIP tries one service and falls back to a second, whose HTML
' reply is cut down to the address; any failure in either lookup becomes Nothing. GetWebResponse
' does the HTTP work. With no preference it lets the OS choose the route; otherwise it resolves
' the host itself, connects to an address of the requested family and follows redirects by calling
' itself with the same preference.
Imports System.Net
Imports System.Net.Sockets

Namespace IxnoTor.Tools

    Public Class FindPublicIP

        ''' <summary>
        ''' Attempt to find out our public IP
        ''' </summary>
        Public Shared Function GetPublicIP(ipPreference As FindIPMode) As String

            ' With two arguments, If calls the fallback only when the first result is Nothing, so
            ' an empty string from the first service is returned as it is. "---" marks that both
            ' lookups failed.
            Dim ip As String = If(FindPublicIPrhd(ipPreference), FindPublicIPdyndns(ipPreference))
            If ip Is Nothing Then
                ip = "---"
            End If
            Return ip

        End Function

        Private Shared Function FindPublicIPrhd(ipPreference As FindIPMode) As String
            Try
                Return GetWebResponse("https://vendor.example/lantetix/getip.php", ipPreference)
            Catch
                Return Nothing
            End Try
        End Function

        Private Shared Function FindPublicIPdyndns(ipPreference As FindIPMode) As String
            Try
                Return GetWebResponse("http://checkip.dyndns.org", ipPreference).Split(":"c)(1).Substring(1).Split("<"c)(0)
            Catch
                Return Nothing
            End Try
        End Function

        Private Shared Function GetWebResponse(url As String, ipPreference As FindIPMode) As String

            ' NoIPPreference returns here, so the forced-family path below runs only for ForceIPv4 or
            ' ForceIPv6.
            If ipPreference = FindIPMode.NoIPPreference Then
                ' Let the OS pick a IP address to use for the web lookup
                Using wr As HttpWebResponse = DirectCast(DirectCast(WebRequest.Create(url), HttpWebRequest).GetResponse(), HttpWebResponse)
                    Using sr As New IO.StreamReader(wr.GetResponseStream())
                        Return sr.ReadToEnd().Trim()
                    End Using
                End Using
            End If

            ' Force using IPv6 or IPv4

            Dim parsedUrl = New Uri(url)
            ' The host, path and scheme are kept so the request can target a raw IP address while
            ' still asking for the original host.
            Dim host = parsedUrl.Host
            Dim pathAndQuery = parsedUrl.PathAndQuery
            Dim scheme = parsedUrl.Scheme
            Dim requestedAddressFamily = If(ipPreference = FindIPMode.ForceIPv6, AddressFamily.InterNetworkV6, AddressFamily.InterNetwork)

            ' Look for one of the desired addresses in the DNS record
            For Each ipAddress As IPAddress In System.Net.Dns.GetHostAddresses(host)
                ' Only the first address of the requested family is used, since the body either
                ' returns or throws for it.
                If ipAddress.AddressFamily = requestedAddressFamily Then
                    Dim req As HttpWebRequest

                    ' Found it, now force making a web request through this IP address
                    If ipPreference = FindIPMode.ForceIPv6 Then
                        req = DirectCast(WebRequest.Create(
                        String.Format("{0}://[{1}]{2}", scheme, ipAddress, pathAndQuery)),
                        HttpWebRequest)
                    Else
                        req = DirectCast(WebRequest.Create(
                        String.Format("{0}://{1}{2}", scheme, ipAddress, pathAndQuery)),
                        HttpWebRequest)
                    End If

                    ' Redirects are followed by hand below so the next request also uses the
                    ' forced family. Host puts back the original name the server expects, and
                    ' Timeout is in milliseconds.
                    req.AllowAutoRedirect = False
                    req.Host = host
                    req.Timeout = 3000

                    Using wr As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)

                        ' Status codes 300, 301, 302, 303 and 307 count as redirects. The Location
                        ' URL goes back through this method, so its host is resolved again under
                        ' the same family rule.
                        If New HttpStatusCode() {
                            System.Net.HttpStatusCode.Ambiguous,
                            System.Net.HttpStatusCode.MovedPermanently,
                            System.Net.HttpStatusCode.Found,
                            System.Net.HttpStatusCode.RedirectMethod,
                            System.Net.HttpStatusCode.RedirectKeepVerb}.Contains(wr.StatusCode()) Then
                            Return GetWebResponse(wr.GetResponseHeader("Location"), ipPreference)
                        End If

                        Using sr As New IO.StreamReader(wr.GetResponseStream())
                            Return sr.ReadToEnd().Trim()
                        End Using
                    End Using

                End If
            Next

            ' Reached only when DNS returns no address of the requested family.
            Return Nothing
        End Function

    End Class

End Namespace
