Imports System.Diagnostics
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

''' <summary>
''' The portal stand-in (stubs/portal/portal.sh) on a free loopback port with a store folder of its
''' own; http_proxy points at it. Starts a window manager when the display has none: Mono raises
''' Form.Activated (where the login dialog checks the server) only under one.
''' </summary>
Public Class PortalServer
    Implements IDisposable

    ''' <summary>
    ''' Found once per test run by walking up from the assembly folder until a folder holds the
    ''' solution file; the portal script paths in Start and Stop hang off it.
    ''' </summary>
    Public Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    ''' <summary>
    ''' A fresh folder per instance, handed to every Sh command as PORTAL_STORE so the script, its
    ''' log and the openssl output stay apart from other instances; Dispose deletes it.
    ''' </summary>
    Public ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "portal-" & Guid.NewGuid().ToString("N"))
    Public Proxy As String
    ''' <summary>
    ''' Captured at construction so Dispose can put the caller's proxy back; if it was unset this is
    ''' Nothing, and setting Nothing removes the variable again.
    ''' </summary>
    Private ReadOnly oldProxy As String = Environment.GetEnvironmentVariable("http_proxy")
    ''' <summary>
    ''' Only a window manager this instance started itself, so Dispose never kills one the display
    ''' already had.
    ''' </summary>
    Private wm As Process

    Public Sub New()
        Start()
    End Sub

    ''' <summary>Starts openbox unless the display has a window manager.</summary>
    Public Sub EnsureWindowManager()
        ' Nothing means the display already has a live manager; otherwise an older one started
        ' here is no longer registered, so it is killed and replaced.
        Dim started As Process = StartWindowManager()
        If started Is Nothing Then Return
        If wm IsNot Nothing AndAlso Not wm.HasExited Then wm.Kill()
        wm = started
    End Sub

    ''' <summary>openbox, started and ready, when the display has no window manager; else Nothing.</summary>
    Public Shared Function StartWindowManager() As Process
        If HasWindowManager() Then Return Nothing
        ' Polls every 100 ms for up to 10 s until the manager registers itself; the process is
        ' returned even if that never happens in time.
        Dim started As Process = Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False})
        Dim till As Date = Now.AddSeconds(10)
        Do Until HasWindowManager() OrElse Now > till
            Threading.Thread.Sleep(100)
        Loop
        Return started
    End Function

    ''' <summary>The root names the manager's window; a killed manager leaves the name of a window that is gone.</summary>
    Private Shared Function HasWindowManager() As Boolean
        ' The text after the last '#' is the window id the root names, e.g. "0x400001"; if the
        ' property is absent there is no "0x" and the check fails.
        Dim id As String = XProp("-root _NET_SUPPORTING_WM_CHECK").Split("#"c).Last().Trim()
        ' The named window must carry the same property itself, which holds only while that window
        ' still exists.
        Return id.StartsWith("0x") AndAlso XProp("-id " & id & " _NET_SUPPORTING_WM_CHECK").Contains("window id")
    End Function

    Private Shared Function XProp(ByVal args As String) As String
        ' Standard error is redirected so the complaints about a missing property stay out of the
        ' test output; only standard output is read.
        Using p As Process = Process.Start(New ProcessStartInfo("xprop", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Return p.StandardOutput.ReadToEnd()
        End Using
    End Function

    Public Sub Start()
        ' "export http_proxy=http://127.0.0.1:N https_proxy=..."
        Proxy = Sh("bash", """" & Root & "/stubs/portal/portal.sh"" start").Split("="c)(1).Split(" "c)(0)
        SetProxy(Proxy)
    End Sub

    Public Sub [Stop]()
        Sh("bash", """" & Root & "/stubs/portal/portal.sh"" stop")
    End Sub

    ''' <summary>
    ''' Both variables point at the same URL, so plain and TLS requests go through the one proxy.
    ''' </summary>
    Public Shared Sub SetProxy(ByVal url As String)
        Environment.SetEnvironmentVariable("http_proxy", url)
        Environment.SetEnvironmentVariable("https_proxy", url)
    End Sub

    Public ReadOnly Property Log As String
        Get
            Return File.ReadAllText(Path.Combine(Store, "portal.log"))
        End Get
    End Property

    ''' <summary>Runs a command with PORTAL_STORE set; returns its standard output.</summary>
    Public Function Sh(ByVal file As String, ByVal args As String) As String
        Dim psi As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("PORTAL_STORE") = Store
        Using p As Process = Process.Start(psi)
            Dim out As String = p.StandardOutput.ReadToEnd()
            ' Output is read to its end before waiting, then trimmed so callers can split it
            ' directly.
            p.WaitForExit()
            Return out.Trim()
        End Using
    End Function

    Private Shared Function FindRoot(ByVal dir As String) As String
        Do Until File.Exists(Path.Combine(dir, "VelleTix.slnx"))
            ' The trailing '/' is trimmed first, because for "a/b/" GetDirectoryName would give
            ' "a/b" rather than the parent "a".
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is stopped while the store still exists, since the script works in it; the
        ' store is deleted last.
        [Stop]()
        If wm IsNot Nothing AndAlso Not wm.HasExited Then wm.Kill()
        SetProxy(oldProxy)
        Directory.Delete(Store, True)
    End Sub
End Class

''' <summary>
''' A test's own HTTPS proxy answering every request with one fixed text (for login replies the
''' stand-in never gives), with the portal host's certificate that portal.sh made.
''' </summary>
Public Class FixedResponder
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system choose a free port; Url reads back the one it chose.
    ''' </summary>
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly cert As X509Certificate2
    Public Answer As String

    Public Sub New(ByVal portal As PortalServer)
        Dim home As String = Environment.GetEnvironmentVariable("PORTAL_HOME")
        Dim certs As String = Path.Combine(If(home, Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".velletix-portal")), "certs")
        Dim p12 As String = Path.Combine(portal.Store, "portal.p12")
        ' The certificate and key are bundled into PKCS#12 with legacy SHA1/3DES algorithms, so
        ' X509Certificate2 on the next line can load them together with the private key.
        portal.Sh("openssl", "pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:x -in """ & certs & "/portal.crt"" -inkey """ & certs & "/portal.key"" -out """ & p12 & """")
        cert = New X509Certificate2(p12, "x")
        listener.Start()
        ' A background thread, so a test that never disposes this object does not keep the process
        ' alive.
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property Url As String
        Get
            ' The URL is plain http because clients send CONNECT in clear text and only then start
            ' TLS inside the tunnel.
            Return "http://127.0.0.1:" & DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub Serve()
        ' Connections are served one at a time; any exception, including the one accepting throws
        ' after Dispose stops the listener, ends the thread without a trace.
        Try
            Do
                Using c As TcpClient = listener.AcceptTcpClient()
                    Dim s As Stream = c.GetStream()
                    Head(s)
                    Send(s, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    Using ssl As New SslStream(s)
                        ssl.AuthenticateAsServer(cert)
                        Dim h As String = Head(ssl)
                        ' A client that asked for 100-continue waits for this reply before it
                        ' sends the body.
                        If h.Contains("100-continue") Then Send(ssl, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                        ' The 15 characters of "Content-Length:" are skipped, and Val reads the
                        ' number that follows, e.g. " 42" then CR gives 42.
                        Dim len As Integer = CInt(Val(h.Substring(h.IndexOf("Content-Length:", StringComparison.OrdinalIgnoreCase) + 15)))
                        For i As Integer = 1 To len
                            ssl.ReadByte()
                        Next
                        Dim body As Byte() = Encoding.UTF8.GetBytes(Answer)
                        ' Connection: close matches the single reply per connection, after which
                        ' the stream is disposed.
                        Send(ssl, "HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                        ssl.Write(body, 0, body.Length)
                    End Using
                End Using
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function Head(ByVal s As Stream) As String
        Dim sb As New StringBuilder()
        ' Reading one byte at a time stops exactly at the blank line, so no body bytes are taken
        ' from the stream; each byte becomes one character.
        Do Until sb.ToString().EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Exit Do
            sb.Append(ChrW(b))
        Loop
        Return sb.ToString()
    End Function

    Private Shared Sub Send(ByVal s As Stream, ByVal text As String)
        Dim b As Byte() = Encoding.ASCII.GetBytes(text)
        s.Write(b, 0, b.Length)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub
End Class
