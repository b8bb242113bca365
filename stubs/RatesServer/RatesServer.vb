' Stand-in for the maker's rates web server, which File > Update Currency Rates asks for its table.
' It listens on 127.0.0.1 at the port given and answers GET /appweb/sc-info/search.asp?typeid=1, whatever
' the host, with the cross rates of the currencies in a data file: one line a currency, in the program's
' order, "name=how many of it one US dollar buys"; rate(i, j) = perDollar(j) / perDollar(i).
' Usage: mono RatesServer.exe PORT DATAFILE
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module RatesServer

    Private Const RatesPath As String = "/appweb/sc-info/search.asp?typeid=1"

    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Serving the rates of " & args(1) & " on 127.0.0.1:" & args(0))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Answer(client.GetStream(), args(1))
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal stream As NetworkStream, ByVal dataFile As String)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim target As String = reader.ReadLine().Split(" "c)(1)
        Do While reader.ReadLine() <> ""
        Loop
        ' through a proxy the request line holds the whole URL
        If target.StartsWith("http://") Then
            target = New Uri(target).PathAndQuery
        End If
        Dim status As String = "404 Not Found"
        Dim body As String = ""
        If target = RatesPath Then
            status = "200 OK"
            body = RatesPage(dataFile)
        End If
        Dim answerBytes() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & _
            "Content-Type: text/html; charset=windows-1252" & vbCrLf & _
            "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
        stream.Write(answerBytes, 0, answerBytes.Length)
    End Sub

    ' "start", a character, the rows joined by "^", each row's rates by ","; "stop", a character, the stamp, "timestamp"
    Private Function RatesPage(ByVal dataFile As String) As String
        Dim perDollar As New List(Of Double)
        For Each line As String In File.ReadAllLines(dataFile)
            If line.Contains("=") Then
                perDollar.Add(Double.Parse(line.Substring(line.LastIndexOf("=") + 1), CultureInfo.InvariantCulture))
            End If
        Next
        Dim rows As New List(Of String)
        For Each rateFrom As Double In perDollar
            rows.Add(String.Join(",", perDollar.Select(Function(rateTo) (rateTo / rateFrom).ToString("G7", CultureInfo.InvariantCulture))))
        Next
        Return "<html><body>start:" & String.Join("^", rows) & _
            "stop:" & DateTime.Now.ToString("yyyy MMM d", CultureInfo.InvariantCulture) & "timestamp</body></html>"
    End Function

End Module
