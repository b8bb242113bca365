Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Each test starts from a fresh install with a form already shown; Dispose closes the form, kills
''' any rates server that was started and clears the process-wide proxy so later tests do not reach
''' a dead server.
''' </summary>
Public Class UpdateCurrencyTests
    Implements IDisposable

    Private m_form As MConverter.Form1
    Private m_server As Process

    Public Sub New()
        FreshInstall()
        m_form = Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_form.Dispose()
        If m_server IsNot Nothing Then
            m_server.Kill()
        End If
        WebRequest.DefaultWebProxy = Nothing
    End Sub

    ' Starts the stand-in rates server on a free local port, and sends the program's requests to it
    Private Sub ServeRates(ByVal dataFile As String)
        ' Port 0 lets the system choose a free port, and the probe is stopped so the server can
        ' bind that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RatesServer.exe") & """ " & port & " """ & dataFile & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        m_server = Process.Start(info)
        ' The server prints its first line only after it has started listening, so waiting for
        ' that line keeps the request from arriving too early.
        m_server.StandardOutput.ReadLine()
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
    End Sub

    Private Function Update() As String
        Return Assert.Single(Answering(Sub() m_form.MenuItemUpdateCurrency.PerformClick()))
    End Function

    <Fact>
    Public Sub UpdatesRatesFromServer()
        ServeRates(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rates.txt"))
        Assert.StartsWith("Updated exchange rate successfully", Update())
        Assert.Matches("^Rate updated: \d{4} \w{3} \d{1,2}$", m_form.lblInfo.Text)
        Choose(m_form, "CURRENCY EXCHANGE", "Euro", "US dollar", "10")
        ' The Euro-to-dollar cross rate is perDollar(dollar) / perDollar(euro), and 10.86957 is
        ' what a euro figure of 0.92 per dollar gives.
        Assert.Equal("= 10.86957 US dollar", m_form.lblResult2.Text)
    End Sub

    <Fact>
    Public Sub TableOtherThan26By26Fails()
        Dim dataFile As String = Path.GetTempFileName()
        ' Keeping 25 currency lines makes a 25 × 25 table, which the program refuses; afterwards
        ' it still uses the built-in rates and their date.
        File.WriteAllLines(dataFile, File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rates.txt")).Take(25))
        ServeRates(dataFile)
        Assert.StartsWith("Update exchange rate failed", Update())
        File.Delete(dataFile)
        Choose(m_form, "CURRENCY EXCHANGE", "US dollar", "Euro", "10")
        Assert.Equal("= 7.70499 Euro", m_form.lblResult2.Text)
        Assert.Equal("Exchange Rate: 2007 Jan 25", m_form.lblInfo.Text)
    End Sub

End Class
