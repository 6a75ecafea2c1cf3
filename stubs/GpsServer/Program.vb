' Stand-in for the GPS web service (gps.php: getGroupCar, getMeters); answers come from a data file.
' Minimal HTTP/1.1 server on a TcpListener: unlike Mono's HttpListener it accepts a POST with no body and no Content-Length.
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Module Program
    Private Const TimeFormat As String = "yyyyMMddHHmmss"

    Private Class Car
        Public Group As String
        Public Id As String
        Public Plate As String
    End Class

    Private Class Reading
        Public CarId As String
        Public Time As DateTime
        Public Km As Decimal
    End Class

    Private ReadOnly Cars As New List(Of Car)
    Private ReadOnly Readings As New List(Of Reading)

    Function Main(args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: GpsServer.exe <port> [data file]")
            Return 2
        End If
        Dim port As Integer = Integer.Parse(args(0), CultureInfo.InvariantCulture)
        Dim dataPath As String = If(args.Length > 1, args(1),
            Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gps-data.txt"))
        LoadData(dataPath)

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("listening on http://127.0.0.1:" & port & "/")
        Console.Out.Flush()
        ' Stop when standard input closes or reaches its end.
        Dim watcher As New Thread(Sub()
                                      Dim stdin As Stream = Console.OpenStandardInput()
                                      Dim buf(255) As Byte
                                      While stdin.Read(buf, 0, buf.Length) > 0
                                      End While
                                      Environment.Exit(0)
                                  End Sub)
        watcher.IsBackground = True
        watcher.Start()

        While True ' One request per connection, one connection at a time.
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    client.ReceiveTimeout = 10000
                    client.SendTimeout = 10000
                    Serve(client.GetStream())
                Catch ex As Exception
                    Console.Error.WriteLine(ex.Message)
                End Try
            End Using
        End While
        Return 0
    End Function

    Private Sub LoadData(dataFile As String)
        For Each raw As String In File.ReadAllLines(dataFile, Encoding.UTF8)
            Dim line As String = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim f As String() = Array.ConvertAll(line.Split({","c, ControlChars.Tab}), Function(s) s.Trim())
            If f(0) = "car" Then
                Cars.Add(New Car With {.Group = f(1), .Id = f(2), .Plate = f(3)})
            ElseIf f(0) = "km" Then
                Readings.Add(New Reading With {.CarId = f(1),
                    .Time = DateTime.ParseExact(f(2), TimeFormat, CultureInfo.InvariantCulture),
                    .Km = Decimal.Parse(f(3), CultureInfo.InvariantCulture)})
            Else
                Throw New InvalidDataException("bad line in " & dataFile & ": " & raw)
            End If
        Next
    End Sub

    ' Reads the request line and headers up to the blank line, discards a Content-Length body, answers.
    Private Sub Serve(stream As NetworkStream)
        Dim head As New List(Of Byte)
        Dim text As String = ""
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Return ' closed before a whole request arrived
            If head.Count >= 65536 Then Throw New InvalidDataException("request header too large")
            head.Add(CByte(b))
            If b = 10 Then text = Encoding.UTF8.GetString(head.ToArray()).Replace(vbCr, "")
        Loop Until text.EndsWith(vbLf & vbLf)
        Dim lines As String() = text.Split({vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
        ' Only a body announced by Content-Length is skipped. A request with chunked
        ' Transfer-Encoding has its body left unread, unlike an HTTP/1.1 server, which must decode
        ' chunked bodies.
        Dim length As Long = 0
        For Each h As String In lines.Skip(1)
            Dim c As Integer = h.IndexOf(":"c)
            If c > 0 AndAlso h.Substring(0, c).Trim().Equals("Content-Length", StringComparison.OrdinalIgnoreCase) Then length = Long.Parse(h.Substring(c + 1).Trim(), CultureInfo.InvariantCulture)
        Next
        Dim buf(4095) As Byte
        Dim got As Integer = 1
        While length > 0 AndAlso got > 0 ' discard the body
            got = stream.Read(buf, 0, CInt(Math.Min(buf.Length, length)))
            length -= got
        End While
        Dim target As String() = If(lines.Length > 0, lines(0).Split(" "c), New String() {})
        If target.Length < 3 Then
            Reply(stream, "400 Bad Request", "")
            Return
        End If
        Dim url As String = target(1)
        If url.Contains("://") Then url = New Uri(url).PathAndQuery ' absolute-form request target
        Dim qpos As Integer = url.IndexOf("?"c)
        If Not If(qpos < 0, url, url.Substring(0, qpos)).EndsWith("gps.php", StringComparison.Ordinal) Then
            Reply(stream, "404 Not Found", "")
            Return
        End If
        Dim q As New NameValueCollection()
        If qpos >= 0 Then
            For Each part As String In url.Substring(qpos + 1).Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim kv As String() = part.Replace("+", " ").Split({"="c}, 2)
                q.Add(Uri.UnescapeDataString(kv(0)), Uri.UnescapeDataString(If(kv.Length > 1, kv(1), "")))
            Next
        End If
        Reply(stream, "200 OK", Answer(q))
    End Sub

    Private Sub Reply(stream As NetworkStream, status As String, body As String)
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf &
            If(status.StartsWith("200"), "Content-Type: application/json; charset=utf-8" & vbCrLf, "") &
            "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    Private Function Answer(q As NameValueCollection) As String
        Dim code As Integer = 0
        Dim data As New List(Of Dictionary(Of String, Object))
        Select Case q("fun")
            Case "getGroupCar"
                Dim gid As String = If(q("gid"), "")
                For Each c As Car In Cars
                    If gid = "" OrElse c.Group = gid Then
                        data.Add(New Dictionary(Of String, Object) From {{"id", c.Id}, {"carno", c.Plate}})
                    End If
                Next
                code = 1
            Case "getMeters"
                Dim s As DateTime
                Dim e As DateTime
                If DateTime.TryParseExact(q("stime"), TimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, s) AndAlso
                   DateTime.TryParseExact(q("etime"), TimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, e) Then
                    Dim sum As Decimal = 0
                    Dim found As Boolean = False
                    For Each r As Reading In Readings
                        If r.CarId = q("car_id") AndAlso r.Time >= s AndAlso r.Time <= e Then
                            sum += r.Km
                            found = True
                        End If
                    Next
                    If found Then data.Add(New Dictionary(Of String, Object) From {{"mileage", sum}})
                    code = 1
                End If
        End Select
        Return New JavaScriptSerializer().Serialize(
            New Dictionary(Of String, Object) From {{"code", code}, {"data", data}})
    End Function
End Module
