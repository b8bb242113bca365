Imports Microsoft.Win32

''' <summary>
''' Each test gets a new instance, so the constructor clears all settings before every test; the
''' tests must not run in parallel because they share one registry key.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private m_form As MConverter.Form1

    Public Sub New()
        FreshInstall()
    End Sub

    ''' <summary>
    ''' Only the form kept in m_form is disposed here; forms that a test starts only briefly are
    ''' disposed by the test itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_form IsNot Nothing Then
            m_form.Dispose()
        End If
    End Sub

    <Fact>
    Public Sub TrialStartShowsDeviceIdAndCountsDown()
        Dim messages As List(Of String) = Nothing
        ' The first start of a fresh install writes "9" to NC; that form is disposed at once, and
        ' the second Start replaces messages with its own dialogs.
        Start(messages).Dispose()
        Assert.Equal("9", Setting("NC"))
        m_form = Start(messages)
        Assert.Equal("8", Setting("NC"))
        ' Exactly one dialog comes at the second start, and it names the device, which here is the
        ' machine name.
        Dim message As String = Assert.Single(messages)
        Assert.StartsWith("This is an unregistered copy.", message)
        Assert.Contains(Environment.MachineName, message)
        Assert.True(m_form.Visible)
    End Sub

    <Theory>
    <InlineData("0")>
    <InlineData("10")>
    Public Sub ExpiredTrialShowsNoConversion(ByVal count As String)
        ' NC is preset before the start: both "0" and "10", which is above the "9" a fresh install
        ' first writes, lead to the expired message.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\MCCM103\GENERAL").SetValue("NC", count)
        Dim messages As List(Of String) = Nothing
        m_form = Start(messages)
        Dim message As String = Assert.Single(messages)
        Assert.Contains("YOU ARE NO LONGER ABLE TO USE IT", message)
        Assert.Contains(Environment.MachineName, message)
        ' Even with a full choice of catalog, units and value, neither result label gets any text.
        Choose(m_form, "LENGTH", "inch", "centimeter", "2")
        Assert.Equal("", m_form.lblResult.Text)
        Assert.Equal("", m_form.lblResult2.Text)
    End Sub

    <Fact>
    Public Sub ConvertsByFactor()
        m_form = Start()
        ' lblResult echoes the input and lblResult2 holds the result: 2 inch × 2.54 = 5.08
        ' centimeter.
        Choose(m_form, "LENGTH", "inch", "centimeter", "2")
        Assert.Equal("2 inch", m_form.lblResult.Text)
        Assert.Equal("= 5.08 centimeter", m_form.lblResult2.Text)
    End Sub

    ''' <summary>
    ''' Temperature needs an offset, not just a factor: 100 × 9/5 + 32 = 212, and back again.
    ''' </summary>
    <Theory>
    <InlineData("celsius", "fahrenheit", "100", "= 212 fahrenheit")>
    <InlineData("fahrenheit", "celsius", "212", "= 100 celsius")>
    Public Sub ConvertsTemperatureByFormula(ByVal unitFrom As String, ByVal unitTo As String, ByVal value As String, ByVal result As String)
        m_form = Start()
        Choose(m_form, "TEMPERATURE", unitFrom, unitTo, value)
        Assert.Equal(result, m_form.lblResult2.Text)
    End Sub

    ''' <summary>
    ''' These units are reciprocal: 235.215 / 10 = 23.5215 mpg(US), and 100 / 40 × 1.20095 (UK
    ''' gallon over US gallon) ≈ 3.00238 gallons(US) per 100 miles.
    ''' </summary>
    <Theory>
    <InlineData("liters per 100 km", "miles per gallon(US)", "10", "= 23.5215 miles per gallon(US)")>
    <InlineData("miles per gallon(UK)", "gallons(US) per 100 miles", "40", "= 3.00238 gallons(US) per 100 miles")>
    Public Sub ConvertsFuelConsumptionByReciprocal(ByVal unitFrom As String, ByVal unitTo As String, ByVal value As String, ByVal result As String)
        m_form = Start()
        Choose(m_form, "FUEL CONSUMPTION", unitFrom, unitTo, value)
        Assert.Equal(result, m_form.lblResult2.Text)
    End Sub

    ''' <summary>
    ''' The CONSTANT catalog has a single target, so cboTo is disabled and the result has no unit
    ''' name: 2 × π ≈ 6.28319.
    ''' </summary>
    <Fact>
    Public Sub ConstantHasNoUnitAndFixedTo()
        m_form = Start()
        Choose(m_form, "CONSTANT", "PI", "CONSTANT", "2")
        Assert.False(m_form.cboTo.Enabled)
        Assert.Equal("2 PI", m_form.lblResult.Text)
        Assert.Equal("= 6.28319", m_form.lblResult2.Text)
    End Sub

    ''' <summary>
    ''' Before any update the built-in table is used, and its date shows in lblInfo; 10 US dollars
    ''' come to 7.70499 euros.
    ''' </summary>
    <Fact>
    Public Sub ExchangesCurrencyAtBuiltInRates()
        m_form = Start()
        Choose(m_form, "CURRENCY EXCHANGE", "US dollar", "Euro", "10")
        Assert.Equal("Exchange Rate: 2007 Jan 25", m_form.lblInfo.Text)
        Assert.Equal("= 7.70499 Euro", m_form.lblResult2.Text)
    End Sub

    <Fact>
    Public Sub SwapExchangesFromAndToButNotInConstant()
        m_form = Start()
        Choose(m_form, "LENGTH", "inch", "centimeter", "2")
        ' MenuItem3 swaps the units and recalculates with the same value: 2 / 2.54 = 0.7874 inch.
        ' In CONSTANT, the same click leaves both boxes as they were.
        m_form.MenuItem3.PerformClick()
        Assert.Equal("centimeter", m_form.cboFrom.Text)
        Assert.Equal("= 0.7874 inch", m_form.lblResult2.Text)
        Choose(m_form, "CONSTANT", "PI", "CONSTANT", "2")
        m_form.MenuItem3.PerformClick()
        Assert.Equal("PI", m_form.cboFrom.Text)
        Assert.Equal("CONSTANT", m_form.cboTo.Text)
    End Sub

    <Fact>
    Public Sub SelectionIsRestoredAtNextStart()
        Dim form As MConverter.Form1 = Start()
        ' The first form is disposed without any menu action, and the second start then reads the
        ' stored selection back.
        Choose(form, "MASS", "pound", "kilogram", "1")
        form.Dispose()
        m_form = Start()
        Assert.Equal("MASS", m_form.cboCatalog.Text)
        Assert.Equal("pound", m_form.cboFrom.Text)
        Assert.Equal("kilogram", m_form.cboTo.Text)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("abc")>
    Public Sub RegisterRefusesWrongCode(ByVal code As String)
        m_form = Start()
        ' Answering types code into the input box; texts(0) is the first dialog, which names the
        ' device, and texts(1) is the refusal. An empty code and a non-number are both refused, NP
        ' stays unwritten and the menu item stays enabled.
        Dim texts As List(Of String) = Answering(Sub() m_form.MenuItem4.PerformClick(), code)
        Assert.Contains(Environment.MachineName, texts(0))
        Assert.Equal("The code is not correct", texts(1))
        Assert.Null(Setting("NP"))
        Assert.True(m_form.MenuItem4.Enabled)
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndDeviceId()
        m_form = Start()
        ' About shows a single dialog with the program assembly's version and the device ID.
        Dim text As String = Assert.Single(Answering(Sub() m_form.MenuAbout.PerformClick()))
        Assert.StartsWith("Smart Converter " & GetType(MConverter.Form1).Assembly.GetName().Version.ToString(), text)
        Assert.Contains("Device ID: " & Environment.MachineName, text)
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        m_form = Start()
        ' After MenuItem2 the form is no longer visible, and Dispose still releases it.
        m_form.MenuItem2.PerformClick()
        Assert.False(m_form.Visible)
    End Sub

End Class
