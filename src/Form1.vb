Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Resources
Imports System.Threading
Imports System.Text
Imports System.Net
Imports System.IO
Imports MConverter.Zenlerio.WMCommon

''' <summary>
''' Single form that hosts the conversion screen and gates it behind a launch counter or an
''' activation code, both kept in the current user's registry. Form1_Load runs the licence check,
''' fills the catalogue list, loads the built-in currency table and restores the last catalogue and
''' unit choices. From then on, text and selection events feed doCal, which converts through a base
''' unit for each catalogue. The unit arrays, exchange table and ready flag are fields shared by all
''' these handlers, so SelectCatalog must run before any conversion for the arrays to match what the
''' unit combos list.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Entry point: runs the message loop on the project's default Form1 instance, so all setup
    ''' happens in the Load handler rather than here.
    ''' </summary>
    Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

#Region "SN Protect"
    ''' <summary>
    ''' Device identifier read from the helper in ValidUsage. It appears in every licence prompt and
    ''' in the About box, and it is the input from which the expected activation code is derived.
    ''' </summary>
    Private m_sUnitID As String
    ''' <summary>
    ''' Expected activation code for this device. ValidUsage compares the stored NP value with it
    ''' and DoRegister compares the typed code with it; a match is the only way m_bRegistered
    ''' becomes True.
    ''' </summary>
    Private m_nRegCode As Integer

    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER holding both the licence values and the saved UI
    ''' selections. ValidUsage creates it before any helper call reads from it.
    ''' </summary>
    Private Const m_regPath = "SOFTWARE\MCCM103"
    ''' <summary>
    ''' Passed as the first argument to every helper registry call in this form, together with
    ''' m_regPath and one of the value names below.
    ''' </summary>
    Private Const regMainKey = "GENERAL"
    ''' <summary>
    ''' Name of the value that holds the remaining trial launches as a single-digit string,
    ''' maintained by ValidUsage.
    ''' </summary>
    Private Const regNameCount = "NC"
    ''' <summary>
    ''' Name of the value that holds the activation code once DoRegister accepts it; any non-empty
    ''' value here sends ValidUsage down the registered branch instead of the trial branch.
    ''' </summary>
    Private Const regNamePass = "NP"
    Private Const regNameType = "NTT"

    ''' <summary>
    ''' Gate checked at the top of doCal: while it is False, typing and unit changes produce no
    ''' result. ValidUsage sets it for a matching code or a trial with launches left, and DoRegister
    ''' sets it on success.
    ''' </summary>
    Private m_bReady As Boolean
    ''' <summary>
    ''' True only when a stored or typed code matched m_nRegCode; while it is False, ValidUsage
    ''' shows one of the two unregistered prompts at startup.
    ''' </summary>
    Private m_bRegistered As Boolean
    ''' <summary>
    ''' Shared helper object supplying the device ID, the code calculation and every registry read
    ''' and write made by this form.
    ''' </summary>
    Private m_common As New Zenlerio.WMCommon.General

    ''' <summary>
    ''' Decides at startup whether conversions are allowed. A stored code must equal m_nRegCode;
    ''' with no stored code the trial counter is decremented once per launch. Trace: the first
    ''' launch finds no NC value and writes "9"; launches two to ten read 9 down to 1 and write 8
    ''' down to 0; the eleventh reads "0" and leaves m_bReady False, so ten launches work. A counter
    ''' longer than one character is also refused.
    ''' </summary>
    Private Sub ValidUsage()

        Dim retr As String, tStr As String
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim tempcount As Integer

        m_bReady = False
        m_bRegistered = False
        ' Stored in a field because ShowAbout builds its text from it rather than reading the
        ' assembly again.
        m_sAppVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        m_sUnitID = m_common.GetDeviceId()
        ' Recomputed from the device ID on every launch and never read from the registry, so the
        ' stored NP value is only ever compared with this result, not trusted on its own.
        m_nRegCode = m_common.CalculateRPNCodeHG(m_sUnitID, 2003)

        ' Creating and then closing the key makes sure the path exists before the helper reads or
        ' writes values beneath it; CreateSubKey simply opens the key when it already exists.
        regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_regPath)
        regkey.Close()


        'Get Pass Code, if anything show, then they registered already
        'else use the time count
        retr = m_common.getStrRegSubKey(regMainKey, regNamePass, m_regPath)
        ' Both values are read up front. tStr is consulted only on the trial branch and is later
        ' reused to hold message text.
        tStr = m_common.getStrRegSubKey(regMainKey, regNameCount, m_regPath)
        ' An empty string is treated as no stored code. A non-empty code takes priority over the
        ' counter: when it does not match, both flags stay False and the counter is neither read
        ' nor decremented.
        If retr.Length > 0 Then
            'check regstr

            If m_nRegCode = CInt(retr) Then
                'registered user
                m_bReady = True
                m_bRegistered = True
                ' On a registered copy the register menu entry is disabled and its caption
                ' blanked, so it no longer offers activation.
                MenuItem4.Enabled = False
                MenuItem4.Text = ""
            Else
                m_bReady = False
                m_bRegistered = False
            End If
        Else
            'dealing with trial
            m_bRegistered = False
            'Check Time
            If tStr.Length = 0 Then
                'first time, no regkeys
                m_bReady = True
                ' First run: no counter exists yet, so this launch is allowed and nine further
                ' launches are recorded.
                m_common.CreateRegKey(regMainKey, regNameCount, "9", m_regPath)
            ElseIf tStr.Length = 1 Then
                ' Exactly one character is accepted as the counter. It is parsed here and, while
                ' above zero, decremented by one for this launch.
                tempcount = CInt(tStr)
                If tempcount > 0 Then

                    m_bReady = True
                    ' Written during form load, before any conversion, so every start uses up one
                    ' launch whether or not anything is converted.
                    m_common.CreateRegKey(regMainKey, regNameCount, _
                                        CStr(tempcount - 1), m_regPath)
                Else
                    m_bReady = False
                End If
            ElseIf tStr.Length > 1 Then
                'error, more than 1 char
                m_bReady = False
            End If
        End If


        ' Only unregistered copies get a prompt. Both variants include the device ID so that it
        ' can be quoted when a code is bought.
        If m_bRegistered = False Then
            If m_bReady Then
                ' Still within the trial: an informational notice, after which conversions work
                ' normally for this session.
                tStr = "Dismiss this information and continue to use the trial version."
                MessageBox.Show("This is an unregistered copy. Please include the following ID as your device ID when you make a purchase: " _
                                 & m_sUnitID & vbCrLf & vbCrLf & tStr)
            Else
                ' Trial used up, or the stored code did not match: the form still opens, but doCal
                ' returns early until DoRegister succeeds.
                tStr = "! ! ! ! ! ! ! ! ! ! ! ! ! ! ! !" & vbCrLf & _
               "YOU ARE NO LONGER ABLE TO USE IT. PLEASE KINDLY REGISTER" & vbCrLf & _
                           "! ! ! ! ! ! ! ! ! ! ! ! ! ! ! !"
                MessageBox.Show(tStr & vbCrLf & vbCrLf & _
                "Please include the following ID as your device ID when you make a purchase: " & m_sUnitID & vbCrLf)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Menu-driven activation. The typed text must parse as an integer equal to m_nRegCode. On a
    ''' match the raw text is saved as NP, so the next ValidUsage takes the registered branch, and
    ''' both flags are set so conversions resume in this session without a restart.
    ''' </summary>
    Public Sub DoRegister()

        Dim tStr As String
        Dim tCode As Integer

        tStr = InputBox("Your device application id is " & vbCrLf & m_sUnitID & vbCrLf & _
                        "Please input your activation code: ")
        ' Non-numeric or empty input, including a cancelled prompt, becomes 0 here instead of
        ' throwing and is then compared like any other code.
        Try
            tCode = CInt(tStr)
        Catch ex As Exception
            tCode = 0
        End Try
        If m_nRegCode = tCode Then
            ' The typed string is stored, not tCode, and ValidUsage later reads it back with CInt,
            ' so the saved text is exactly what the user entered.
            m_common.CreateRegKey(regMainKey, regNamePass, tStr, m_regPath)
            MsgBox("Registered Successfully")
            m_bReady = True
            m_bRegistered = True
        Else
            MsgBox("The code is not correct")
        End If

    End Sub

    ''' <summary>
    ''' Builds and shows the About text from the version captured in ValidUsage and the device ID;
    ''' both fields are filled during form load.
    ''' </summary>
    Public Sub ShowAbout()
        Dim tStr As String

        tStr = "Smart Converter " & m_sAppVersion
        tStr = tStr & vbCrLf & vbCrLf & _
               "Device ID: " & m_sUnitID & vbCrLf & vbCrLf

        tStr = tStr & "Hope you enjoy the Smart Converter!" & vbCrLf & _
        "Calculation Result For Reference Only. Developer is not liable for any damages that result from the use of the software." & vbCrLf & _
            "License is granted to the device." & vbCrLf & vbCrLf & _
        "Zenlerio Copyright 2007 ALL RIGHTS RESERVED." & vbCrLf & _
        "http://www.zenlerio.example" & vbCrLf & _
        "Email: support@zenlerio.example" & vbCrLf & vbCrLf

        MessageBox.Show(tStr)
    End Sub

#End Region

    ' Define the Function

    Private Const F_CELSIUS_FAHRENHEIT = 1  '9/5C + 32
    ''' <summary>
    ''' Formula IDs stored in the per-unit formula arrays. DoCalculate treats any positive entry as
    ''' one of these IDs and any zero or negative entry as "use the factor". Temperature is the only
    ''' catalogue that uses them, because its scales differ by an offset as well as by a ratio.
    ''' </summary>
    Private Const F_FAHRENHEIT_CELSIUS = 2  '(F - 32) * 5/9

    ''' <summary>
    ''' Used as multipliers in the CONSTANT catalogue. Any result is still rounded to five decimals
    ''' by doCal.
    ''' </summary>
    Private Const MATH_PI As Double = 3.14159265
    Private Const MATH_E As Double = 2.7182818

    Private m_sAppVersion As String

    ''' <summary>
    ''' Also shown through the CONSTANT catalogue, where the entered value is multiplied by them.
    ''' </summary>
    Private Const PHCS_LIGHTSPEED As Double = 299792458
    Private Const PHCS_SOUNDSPEED As Double = 340.29

    ''' <summary>
    ''' Registry value names for the saved catalogue index and the From and To unit indices. They
    ''' are written on every selection change and read back by Form1_Load.
    ''' </summary>
    Private Const regNameCatalog = "CLT"
    Private Const regNameUnitFROM = "UFT"
    Private Const regNameUnitTO = "UTT"

    Private m_sDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\WMConverter"
    ''' <summary>
    ''' Thirteen catalogue names (upper bound 12). Their order sets the cboCatalog index saved under
    ''' CLT, and SelectCatalog matches these exact upper-case strings, so renaming or reordering one
    ''' affects both.
    ''' </summary>
    Private m_sAllCatalogs(12) As String
    ''' <summary>
    ''' First of four parallel arrays for the current catalogue, all resized together by
    ''' SelectCatalog: unit names, base units per one unit, and the to-base and from-base formula
    ''' IDs. Index i in every array describes the same unit, and cboFrom and cboTo list the names in
    ''' the same order.
    ''' </summary>
    Private m_sAllSubItems() As String
    Private m_dAllSubItemsFactors() As Double
    Private m_nAllSubItemsFormulaFromBase() As Double
    Private m_nAllSubItemsFormulaToBase() As Double
    ''' <summary>
    ''' An upper bound rather than a count: the arrays hold m_nSubItemCount + 1 entries.
    ''' </summary>
    Private m_nSubItemCount As Int32

    ''' <summary>
    ''' Catalogue name last passed to SelectCatalog. DoCalculate checks it to send fuel consumption
    ''' and currency to their own routines.
    ''' </summary>
    Private m_sCurrentCatalog As String
    ''' <summary>
    ''' Rate table of 26 by 26 entries. The row is the source currency and the column the target, in
    ''' the order in which SelectCatalog lists currencies; a conversion multiplies by that one
    ''' entry, so the diagonal is 1. setExchangeRate replaces it as a whole.
    ''' </summary>
    Private m_fCurrentExchange(25, 25) As Double
    ''' <summary>
    ''' Label text for the current rates, shown in lblInfo while the currency catalogue is selected.
    ''' </summary>
    Private m_sCurrencyDate As String

#Region "System Methods"

    ''' <summary>
    ''' Order matters: the licence check runs first so that m_bReady is set before any event reaches
    ''' doCal, and the rate table is filled before the restored selection can pick the currency
    ''' catalogue.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ValidUsage()

        m_sAllCatalogs(0) = "LENGTH"
        m_sAllCatalogs(1) = "AREA"
        m_sAllCatalogs(2) = "VOLUME"
        m_sAllCatalogs(3) = "MASS"
        m_sAllCatalogs(4) = "TEMPERATURE"
        m_sAllCatalogs(5) = "SPEED"
        m_sAllCatalogs(6) = "POWER"
        m_sAllCatalogs(7) = "ANGLE"
        m_sAllCatalogs(8) = "FUEL CONSUMPTION"
        m_sAllCatalogs(9) = "PRESSURE"
        m_sAllCatalogs(10) = "DENSITY"
        m_sAllCatalogs(11) = "CONSTANT"
        m_sAllCatalogs(12) = "CURRENCY EXCHANGE"

        Dim i As Integer

        ' Combo order equals array order, so cboCatalog.SelectedIndex maps directly to the value
        ' saved under CLT.
        For i = 0 To m_sAllCatalogs.Length - 1
            Me.cboCatalog.Items.Add(m_sAllCatalogs(i))
        Next

        ' Switches the device input panel to numeric mode for the value box.
        Microsoft.WindowsCE.Forms.InputModeEditor.SetInputMode(Me.txtValue, Microsoft.WindowsCE.Forms.InputMode.Numeric)
        lblResult.Text = ""
        lblResult2.Text = ""
        lblInfo.Text = ""

        ' Built-in rates are loaded on every start; a downloaded update only replaces them in
        ' memory for the rest of the session.
        LoadDefaultRates()

        ' load the setting
        Dim nSavedCatalogIndex As Int32 = 0
        ' All three saved indices are read into locals before any is applied, because selecting
        ' the catalogue runs SelectCatalog, which resets From and To to 0 and 1 and, through their
        ' handlers, overwrites UFT and UTT in the registry.
        Dim nSavedFromBaseIndex As Int32 = 0
        Dim nSavedToBaseIndex As Int32 = 0
        Dim sSavedIndex As String = "0"

        ' A missing value becomes "0". If a stored value fails to convert, the Try stops there:
        ' indices already parsed keep their values, the rest stay 0, and the form still loads.
        Try
            sSavedIndex = m_common.getStrRegSubKey(regMainKey, regNameCatalog, m_regPath)
            If sSavedIndex.Length = 0 Then
                sSavedIndex = "0"
            End If
            nSavedCatalogIndex = CType(sSavedIndex, Int32)

            sSavedIndex = m_common.getStrRegSubKey(regMainKey, regNameUnitFROM, m_regPath)
            If sSavedIndex.Length = 0 Then
                sSavedIndex = "0"
            End If
            nSavedFromBaseIndex = CType(sSavedIndex, Int32)
            ' Negative unit indices are clamped to 0, the first unit of the catalogue.
            If nSavedFromBaseIndex < 0 Then
                nSavedFromBaseIndex = 0
            End If

            sSavedIndex = m_common.getStrRegSubKey(regMainKey, regNameUnitTO, m_regPath)
            If sSavedIndex.Length = 0 Then
                sSavedIndex = "0"
            End If
            nSavedToBaseIndex = CType(sSavedIndex, Int32)
            If nSavedToBaseIndex < 0 Then
                nSavedToBaseIndex = 0
            End If
        Catch ex As Exception

        End Try


        'set to default
        Me.cboCatalog.SelectedIndex = nSavedCatalogIndex
        ' Applied after the catalogue assignment just above has refilled the unit lists, so these
        ' indices refer to the restored catalogue's units. Each assignment fires its combo's
        ' handler, which saves the index and recalculates.
        Me.cboFrom.SelectedIndex = nSavedFromBaseIndex
        Me.cboTo.SelectedIndex = nSavedToBaseIndex

    End Sub

#End Region

#Region "User Interface Handlers"
    ''' <summary>
    ''' Fills the four parallel unit arrays for the named catalogue and reloads both unit combos
    ''' from them. Each linear catalogue stores, per unit, how many base units one of that unit
    ''' equals, so a conversion is value × factor(from) ÷ factor(to). Example: 3 feet-US to meter is
    ''' 3 × 0.304800609 ÷ 1.0 = 0.914401827, shown as 0.9144. A name not listed here leaves the
    ''' previous catalogue's arrays in place, while m_sCurrentCatalog still changes.
    ''' </summary>
    Private Sub SelectCatalog(ByVal sCatalog As String)

        m_sCurrentCatalog = sCatalog

        'sCatalog must be in UpperCase
        If sCatalog = "LENGTH" Then
            ' LENGTH uses meter (factor 1.0, index 13) as its base; 19 is the upper bound, which
            ' gives 20 units.
            m_nSubItemCount = 19

            ' ReDim without Preserve discards the previous catalogue's contents, so any entry not
            ' assigned below reads as Nothing or 0.
            ReDim m_sAllSubItems(m_nSubItemCount) ' Start from index=0
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "cable(US)"
            m_dAllSubItemsFactors(0) = 219.456
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "centimeter"
            m_dAllSubItemsFactors(1) = 0.01
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "chain"
            m_dAllSubItemsFactors(2) = 20.117
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "cubit"
            m_dAllSubItemsFactors(3) = 0.457
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "decimeter"
            m_dAllSubItemsFactors(4) = 0.1
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "fathom"
            m_dAllSubItemsFactors(5) = 1.829
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "feet-US"
            m_dAllSubItemsFactors(6) = 0.304800609
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "furlong"
            m_dAllSubItemsFactors(7) = 201.168
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "hand"
            m_dAllSubItemsFactors(8) = 0.102
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            m_sAllSubItems(9) = "inch"
            m_dAllSubItemsFactors(9) = 0.0254
            m_nAllSubItemsFormulaFromBase(9) = 0
            m_nAllSubItemsFormulaToBase(9) = 0

            m_sAllSubItems(10) = "kilometer"
            m_dAllSubItemsFactors(10) = 1000.0
            m_nAllSubItemsFormulaFromBase(10) = 0
            m_nAllSubItemsFormulaToBase(10) = 0

            m_sAllSubItems(11) = "league-US"
            m_dAllSubItemsFactors(11) = 4828.0417
            m_nAllSubItemsFormulaFromBase(11) = 0
            m_nAllSubItemsFormulaToBase(11) = 0

            m_sAllSubItems(12) = "link"
            m_dAllSubItemsFactors(12) = 0.201
            m_nAllSubItemsFormulaFromBase(12) = 0
            m_nAllSubItemsFormulaToBase(12) = 0

            m_sAllSubItems(13) = "meter"
            m_dAllSubItemsFactors(13) = 1.0
            m_nAllSubItemsFormulaFromBase(13) = 0
            m_nAllSubItemsFormulaToBase(13) = 0

            m_sAllSubItems(14) = "mile"
            m_dAllSubItemsFactors(14) = 1609.344
            m_nAllSubItemsFormulaFromBase(14) = 0
            m_nAllSubItemsFormulaToBase(14) = 0

            m_sAllSubItems(15) = "millimeter"
            m_dAllSubItemsFactors(15) = 0.001
            m_nAllSubItemsFormulaFromBase(15) = 0
            m_nAllSubItemsFormulaToBase(15) = 0

            m_sAllSubItems(16) = "pace"
            m_dAllSubItemsFactors(16) = 0.762
            m_nAllSubItemsFormulaFromBase(16) = 0
            m_nAllSubItemsFormulaToBase(16) = 0

            m_sAllSubItems(17) = "rod"
            m_dAllSubItemsFactors(17) = 5.029
            m_nAllSubItemsFormulaFromBase(17) = 0
            m_nAllSubItemsFormulaToBase(17) = 0

            m_sAllSubItems(18) = "span"
            m_dAllSubItemsFactors(18) = 0.229
            m_nAllSubItemsFormulaFromBase(18) = 0
            m_nAllSubItemsFormulaToBase(18) = 0

            m_sAllSubItems(19) = "yard"
            m_dAllSubItemsFactors(19) = 0.9144
            m_nAllSubItemsFormulaFromBase(19) = 0
            m_nAllSubItemsFormulaToBase(19) = 0

            '   End of Length factors
        ElseIf sCatalog = "AREA" Then
            ' AREA uses sq-meter (index 7) as its base; upper bound 10 gives 11 units.
            m_nSubItemCount = 10

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "acre"
            m_dAllSubItemsFactors(0) = 4046.8564224
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "hectare"
            m_dAllSubItemsFactors(1) = 10000.0
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "mu"
            m_dAllSubItemsFactors(2) = 666.66667
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "sq-centimeter"
            m_dAllSubItemsFactors(3) = 0.0001
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "sq-foot"
            m_dAllSubItemsFactors(4) = 0.092903
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "sq-inch"
            m_dAllSubItemsFactors(5) = 0.0006452
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "sq-kilometer"
            m_dAllSubItemsFactors(6) = 1000000.0
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "sq-meter"
            m_dAllSubItemsFactors(7) = 1.0
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "sq-mile"
            ' Square-mile factor written as square kilometres times 1,000,000, which gives square
            ' metres, the base unit.
            m_dAllSubItemsFactors(8) = 2.589988110336 * 1000000.0
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            m_sAllSubItems(9) = "sq-rod"
            m_dAllSubItemsFactors(9) = 25.293
            m_nAllSubItemsFormulaFromBase(9) = 0
            m_nAllSubItemsFormulaToBase(9) = 0

            m_sAllSubItems(10) = "sq-yard"
            m_dAllSubItemsFactors(10) = 0.836
            m_nAllSubItemsFormulaFromBase(10) = 0
            m_nAllSubItemsFormulaToBase(10) = 0

            '   End of Area factors
        ElseIf sCatalog = "VOLUME" Then
            ' VOLUME uses cubic-meter (index 6) as its base, so liquid measures are expressed in
            ' cubic metres; for example liter is 0.001.
            m_nSubItemCount = 21

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)


            m_sAllSubItems(0) = "barrel_liquid_us"
            m_dAllSubItemsFactors(0) = 0.1192405
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "barrel_petroleum_us"
            m_dAllSubItemsFactors(1) = 0.1589873
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "barrel_wine_uk"
            m_dAllSubItemsFactors(2) = 0.1432018
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "cubic-centimeter"
            m_dAllSubItemsFactors(3) = 0.000001
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "cubic-foot"
            m_dAllSubItemsFactors(4) = 0.0283168
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "cubic-inch"
            m_dAllSubItemsFactors(5) = 0.0000164
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "cubic-meter"
            m_dAllSubItemsFactors(6) = 1.0
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "cubic-millimeter"
            m_dAllSubItemsFactors(7) = 0.000000001
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "cubic-yard"
            m_dAllSubItemsFactors(8) = 0.7645549
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            m_sAllSubItems(9) = "deciliter"
            m_dAllSubItemsFactors(9) = 0.0001
            m_nAllSubItemsFormulaFromBase(9) = 0
            m_nAllSubItemsFormulaToBase(9) = 0

            m_sAllSubItems(10) = "gallon_liquid_uk"
            m_dAllSubItemsFactors(10) = 0.0045461
            m_nAllSubItemsFormulaFromBase(10) = 0
            m_nAllSubItemsFormulaToBase(10) = 0

            m_sAllSubItems(11) = "gallon_liquid_us"
            m_dAllSubItemsFactors(11) = 0.0037854
            m_nAllSubItemsFormulaFromBase(11) = 0
            m_nAllSubItemsFormulaToBase(11) = 0

            m_sAllSubItems(12) = "liter"
            m_dAllSubItemsFactors(12) = 0.001
            m_nAllSubItemsFormulaFromBase(12) = 0
            m_nAllSubItemsFormulaToBase(12) = 0

            m_sAllSubItems(13) = "ounce_liquid_uk"
            m_dAllSubItemsFactors(13) = 0.0000284
            m_nAllSubItemsFormulaFromBase(13) = 0
            m_nAllSubItemsFormulaToBase(13) = 0

            m_sAllSubItems(14) = "ounce_liquid_us"
            m_dAllSubItemsFactors(14) = 0.0000296
            m_nAllSubItemsFormulaFromBase(14) = 0
            m_nAllSubItemsFormulaToBase(14) = 0

            m_sAllSubItems(15) = "pint_liquid_us"
            m_dAllSubItemsFactors(15) = 0.0004732
            m_nAllSubItemsFormulaFromBase(15) = 0
            m_nAllSubItemsFormulaToBase(15) = 0

            m_sAllSubItems(16) = "pint_uk"
            m_dAllSubItemsFactors(16) = 0.0005683
            m_nAllSubItemsFormulaFromBase(16) = 0
            m_nAllSubItemsFormulaToBase(16) = 0

            m_sAllSubItems(17) = "quart_liquid_uk"
            m_dAllSubItemsFactors(17) = 0.0011365
            m_nAllSubItemsFormulaFromBase(17) = 0
            m_nAllSubItemsFormulaToBase(17) = 0

            m_sAllSubItems(18) = "quart_liquid_us"
            m_dAllSubItemsFactors(18) = 0.0009464
            m_nAllSubItemsFormulaFromBase(18) = 0
            m_nAllSubItemsFormulaToBase(18) = 0

            m_sAllSubItems(19) = "tablespoon_metric"
            m_dAllSubItemsFactors(19) = 0.000015
            m_nAllSubItemsFormulaFromBase(19) = 0
            m_nAllSubItemsFormulaToBase(19) = 0

            m_sAllSubItems(20) = "tablespoon_uk"
            m_dAllSubItemsFactors(20) = 0.0000142
            m_nAllSubItemsFormulaFromBase(20) = 0
            m_nAllSubItemsFormulaToBase(20) = 0

            m_sAllSubItems(21) = "tablespoon_us"
            m_dAllSubItemsFactors(21) = 0.0000148
            m_nAllSubItemsFormulaFromBase(21) = 0
            m_nAllSubItemsFormulaToBase(21) = 0

            '   End of Volume factors
        ElseIf sCatalog = "MASS" Then
            ' MASS uses kilogram (index 9) as its base. Example: 2 pound to gram is 2 × 0.4535924
            ' ÷ 0.001 = 907.1848.
            m_nSubItemCount = 14

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "carat_metric"
            m_dAllSubItemsFactors(0) = 0.0002
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "centigram"
            m_dAllSubItemsFactors(1) = 0.00001
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "centner(UK)"
            m_dAllSubItemsFactors(2) = 50.802
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "centner(US)"
            m_dAllSubItemsFactors(3) = 45.359
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "decigram"
            m_dAllSubItemsFactors(4) = 0.0001
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "gram"
            m_dAllSubItemsFactors(5) = 0.001
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "hundredweight_uk"
            m_dAllSubItemsFactors(6) = 50.8023454
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "hundredweight_us"
            m_dAllSubItemsFactors(7) = 45.359237
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "jin"
            m_dAllSubItemsFactors(8) = 0.5
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            m_sAllSubItems(9) = "kilogram"
            m_dAllSubItemsFactors(9) = 1.0
            m_nAllSubItemsFormulaFromBase(9) = 0
            m_nAllSubItemsFormulaToBase(9) = 0

            m_sAllSubItems(10) = "milligram"
            m_dAllSubItemsFactors(10) = 0.000001
            m_nAllSubItemsFormulaFromBase(10) = 0
            m_nAllSubItemsFormulaToBase(10) = 0

            m_sAllSubItems(11) = "ounce"
            m_dAllSubItemsFactors(11) = 0.0283495
            m_nAllSubItemsFormulaFromBase(11) = 0
            m_nAllSubItemsFormulaToBase(11) = 0

            m_sAllSubItems(12) = "pound"
            m_dAllSubItemsFactors(12) = 0.4535924
            m_nAllSubItemsFormulaFromBase(12) = 0
            m_nAllSubItemsFormulaToBase(12) = 0

            m_sAllSubItems(13) = "ton-metric"
            m_dAllSubItemsFactors(13) = 1000.0
            m_nAllSubItemsFormulaFromBase(13) = 0
            m_nAllSubItemsFormulaToBase(13) = 0

            m_sAllSubItems(14) = "troy ounce"
            m_dAllSubItemsFactors(14) = 0.031
            m_nAllSubItemsFormulaFromBase(14) = 0
            m_nAllSubItemsFormulaToBase(14) = 0

            '   End of Mass factors
        ElseIf sCatalog = "POWER" Then
            ' POWER uses watt (index 8) as its base; kilowatt is therefore 1000.
            m_nSubItemCount = 8

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "btu-per-hour"
            m_dAllSubItemsFactors(0) = 0.293
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "Calory-per-min"
            m_dAllSubItemsFactors(1) = 0.07
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "Calory-per-sec"
            m_dAllSubItemsFactors(2) = 4.187
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "horsepower(electric)"
            m_dAllSubItemsFactors(3) = 745.6999
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "horsepower(metric)"
            m_dAllSubItemsFactors(4) = 735.499
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "kg-force-meter-per-sec"
            m_dAllSubItemsFactors(5) = 9.807
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "kilowatt"
            m_dAllSubItemsFactors(6) = 1000.0
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "therm-per-hour"
            m_dAllSubItemsFactors(7) = 29307.106
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "watt"
            m_dAllSubItemsFactors(8) = 1.0
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            ' End of POWER factors
        ElseIf sCatalog = "ANGLE" Then
            ' ANGLE uses radian (index 4) as its base. Example: 180 degree angular to radian is
            ' 180 × 0.0174533 = 3.141594, shown as 3.14159.
            m_nSubItemCount = 6

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)


            m_sAllSubItems(0) = "degree angular"
            m_dAllSubItemsFactors(0) = 0.0174533
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "gon or grade"
            m_dAllSubItemsFactors(1) = 0.01570796
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "minute"
            m_dAllSubItemsFactors(2) = 0.0002908882
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "quadrant"
            m_dAllSubItemsFactors(3) = 1.5708
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "radian"
            m_dAllSubItemsFactors(4) = 1.0
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "revolution"
            m_dAllSubItemsFactors(5) = 6.28319
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "second"
            m_dAllSubItemsFactors(6) = 0.000004848137
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            ' End of ANGLE factors
        ElseIf sCatalog = "SPEED" Then
            ' SPEED uses kilometer/hour (index 3) as its base, not metres per second. Example: 10
            ' meter/second is 10 × 3.6 ÷ 1.0 = 36 kilometer/hour.
            m_nSubItemCount = 11

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "feet/minute"
            m_dAllSubItemsFactors(0) = 0.018288
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "feet/second"
            m_dAllSubItemsFactors(1) = 1.09728
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "inch/second"
            m_dAllSubItemsFactors(2) = 0.09144
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "kilometer/hour"
            m_dAllSubItemsFactors(3) = 1.0
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "kilometer/second"
            m_dAllSubItemsFactors(4) = 3600.0
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "knot"
            m_dAllSubItemsFactors(5) = 1.852
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "league/hour"
            m_dAllSubItemsFactors(6) = 4.828
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "mach(dry air)"
            m_dAllSubItemsFactors(7) = 1193.839
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "meter/hour"
            m_dAllSubItemsFactors(8) = 0.001
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            m_sAllSubItems(9) = "meter/minute"
            m_dAllSubItemsFactors(9) = 0.06
            m_nAllSubItemsFormulaFromBase(9) = 0
            m_nAllSubItemsFormulaToBase(9) = 0

            m_sAllSubItems(10) = "meter/second"
            m_dAllSubItemsFactors(10) = 3.6
            m_nAllSubItemsFormulaFromBase(10) = 0
            m_nAllSubItemsFormulaToBase(10) = 0

            m_sAllSubItems(11) = "mile/hour"
            m_dAllSubItemsFactors(11) = 1.609344
            m_nAllSubItemsFormulaFromBase(11) = 0
            m_nAllSubItemsFormulaToBase(11) = 0

            '   end of SPEED factors
        ElseIf sCatalog = "TEMPERATURE" Then
            ' TEMPERATURE has only two units and relies on formulas. Celsius is the base (factor
            ' 1, no formula); fahrenheit converts to the base with F_FAHRENHEIT_CELSIUS and from
            ' it with F_CELSIUS_FAHRENHEIT.
            m_nSubItemCount = 1

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)


            m_sAllSubItems(0) = "celsius"
            m_dAllSubItemsFactors(0) = 1.0
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "fahrenheit"
            ' This factor is never applied, because both formula IDs for fahrenheit are positive,
            ' so DoCalculate uses the formulas on both sides.
            m_dAllSubItemsFactors(1) = 0
            ' Trace 212 fahrenheit to celsius: (212 − 32) × 5/9 = 100 in the base, then 100 ÷ 1.0
            ' = 100. Trace 100 celsius to fahrenheit: 100 × 1.0 = 100, then 9/5 × 100 + 32 = 212.
            m_nAllSubItemsFormulaFromBase(1) = F_FAHRENHEIT_CELSIUS
            m_nAllSubItemsFormulaToBase(1) = F_CELSIUS_FAHRENHEIT

            '   end of Temperature factors
        ElseIf sCatalog = "FUEL CONSUMPTION" Then
            ' FUEL CONSUMPTION mixes distance-per-volume units, which are inverse measures, with
            ' volume-per-distance units, which are direct ones. The generic factor path cannot
            ' express that, so DoCalculate hands these units to petrol_consume_get_fact, which
            ' dispatches on each unit's index. Each name and factor must therefore stay at the
            ' index its Case expects, whatever order the assignments appear in below.
            m_nSubItemCount = 11

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "liters per 100 km"
            m_dAllSubItemsFactors(0) = 1.0
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            ' Index 5, not the next line's position: the array index, not the order of these
            ' statements, decides which Case in petrol_consume_get_fact applies.
            m_sAllSubItems(5) = "miles per gallon(US)"
            m_dAllSubItemsFactors(5) = 235.215
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(6) = "km per gallon(US)"
            m_dAllSubItemsFactors(6) = 378.54
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(1) = "miles per gallon(UK)"
            m_dAllSubItemsFactors(1) = 282.481
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(2) = "km per gallon(UK)"
            m_dAllSubItemsFactors(2) = 454.609
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(3) = "miles per liter"
            m_dAllSubItemsFactors(3) = 62.137
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(4) = "km per liter"
            m_dAllSubItemsFactors(4) = 100.0
            ' Entries of -1 are not positive, so DoCalculate's generic pass treats them as plain
            ' factors; its result is replaced for this catalogue anyway.
            m_nAllSubItemsFormulaFromBase(6) = -1
            m_nAllSubItemsFormulaToBase(6) = -1


            m_sAllSubItems(10) = "gallons(US) per 100 miles"
            m_dAllSubItemsFactors(10) = 2.352146
            m_nAllSubItemsFormulaFromBase(7) = -1
            m_nAllSubItemsFormulaToBase(7) = -1

            m_sAllSubItems(11) = "gallons(US) per 100 km"
            m_dAllSubItemsFactors(11) = 3.7854
            m_nAllSubItemsFormulaFromBase(8) = -1
            m_nAllSubItemsFormulaToBase(8) = -1

            m_sAllSubItems(7) = "gallons(UK) per 100 miles"
            m_dAllSubItemsFactors(7) = 2.8248
            m_nAllSubItemsFormulaFromBase(9) = -1
            m_nAllSubItemsFormulaToBase(9) = -1


            m_sAllSubItems(8) = "gallons(UK) per 100 km"
            m_dAllSubItemsFactors(8) = 4.54609
            m_nAllSubItemsFormulaFromBase(10) = -1
            m_nAllSubItemsFormulaToBase(10) = -1

            m_sAllSubItems(9) = "liters per 100 miles"
            m_dAllSubItemsFactors(9) = 1.6093
            m_nAllSubItemsFormulaFromBase(11) = -1
            m_nAllSubItemsFormulaToBase(11) = -1


        ElseIf sCatalog = "PRESSURE" Then
            ' PRESSURE uses pascal (index 5) as its base. Example: 1 bar to kilopascal is 1 ×
            ' 100000 ÷ 1000 = 100.
            m_nSubItemCount = 7

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)


            m_sAllSubItems(0) = "bar"
            m_dAllSubItemsFactors(0) = 100000
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "inch-of-mercury"
            m_dAllSubItemsFactors(1) = 3386.389
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "kg-per-sq-meter"
            m_dAllSubItemsFactors(2) = 9.807
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "kilopascal"
            m_dAllSubItemsFactors(3) = 1000.0
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "milimeter-of-mercury"
            m_dAllSubItemsFactors(4) = 133.322
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "pascal"
            m_dAllSubItemsFactors(5) = 1.0
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "pound-per-sq-foot"
            m_dAllSubItemsFactors(6) = 47.88
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "pound-per-sq-inch"
            m_dAllSubItemsFactors(7) = 6894.757
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            '   end of PRESSURE factors
        ElseIf sCatalog = "DENSITY" Then
            ' DENSITY uses kg/m3 (index 5) as its base; gm/litre shares factor 1.0 because one
            ' gram per litre equals one kilogram per cubic metre.
            m_nSubItemCount = 11

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "gm/mm3"
            m_dAllSubItemsFactors(0) = 1000000.0
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "gm/cm3 g/cc"
            m_dAllSubItemsFactors(1) = 1000.0
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "gm/m3"
            m_dAllSubItemsFactors(2) = 0.001
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0

            m_sAllSubItems(3) = "kg/mm3"
            m_dAllSubItemsFactors(3) = 1000000000.0
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "kg/cm3"
            m_dAllSubItemsFactors(4) = 1000000.0
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "kg/m3"
            m_dAllSubItemsFactors(5) = 1.0
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            m_sAllSubItems(6) = "gm/litre"
            m_dAllSubItemsFactors(6) = 1.0
            m_nAllSubItemsFormulaFromBase(6) = 0
            m_nAllSubItemsFormulaToBase(6) = 0

            m_sAllSubItems(7) = "gm/millitre"
            m_dAllSubItemsFactors(7) = 1000.0
            m_nAllSubItemsFormulaFromBase(7) = 0
            m_nAllSubItemsFormulaToBase(7) = 0

            m_sAllSubItems(8) = "pound/inch3"
            m_dAllSubItemsFactors(8) = 27679.905
            m_nAllSubItemsFormulaFromBase(8) = 0
            m_nAllSubItemsFormulaToBase(8) = 0

            m_sAllSubItems(9) = "pound/foot3"
            m_dAllSubItemsFactors(9) = 16.018463
            m_nAllSubItemsFormulaFromBase(9) = 0
            m_nAllSubItemsFormulaToBase(9) = 0

            m_sAllSubItems(10) = "pound/gallon(UK)"
            m_dAllSubItemsFactors(10) = 99.776373
            m_nAllSubItemsFormulaFromBase(10) = 0
            m_nAllSubItemsFormulaToBase(10) = 0

            m_sAllSubItems(11) = "pound/gallon(US)"
            m_dAllSubItemsFactors(11) = 119.82643
            m_nAllSubItemsFormulaFromBase(11) = 0
            m_nAllSubItemsFormulaToBase(11) = 0

            '   end of DENSITY factors
        ElseIf sCatalog = "CONSTANT" Then
            ' CONSTANT is a lookup rather than a conversion. Index 0, named CONSTANT, has factor
            ' 1.0 and is forced as the To unit by cboCatalog_SelectedIndexChanged, so the result
            ' is the entered value times the chosen constant. Example: 2 with PI gives 2 ×
            ' 3.14159265 ÷ 1.0 = 6.2831853, shown as 6.28319.
            m_nSubItemCount = 5

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)


            m_sAllSubItems(0) = "CONSTANT"
            m_dAllSubItemsFactors(0) = 1.0
            m_nAllSubItemsFormulaFromBase(0) = 0
            m_nAllSubItemsFormulaToBase(0) = 0

            m_sAllSubItems(1) = "PI"
            m_dAllSubItemsFactors(1) = MATH_PI
            m_nAllSubItemsFormulaFromBase(1) = 0
            m_nAllSubItemsFormulaToBase(1) = 0

            m_sAllSubItems(2) = "SPEED_OF_LIGHT(m/s)"
            m_dAllSubItemsFactors(2) = PHCS_LIGHTSPEED
            m_nAllSubItemsFormulaFromBase(2) = 0
            m_nAllSubItemsFormulaToBase(2) = 0


            m_sAllSubItems(3) = "SPEED_OF_SOUND(m/s)"
            m_dAllSubItemsFactors(3) = PHCS_SOUNDSPEED
            m_nAllSubItemsFormulaFromBase(3) = 0
            m_nAllSubItemsFormulaToBase(3) = 0

            m_sAllSubItems(4) = "EPSILON"
            m_dAllSubItemsFactors(4) = MATH_E
            m_nAllSubItemsFormulaFromBase(4) = 0
            m_nAllSubItemsFormulaToBase(4) = 0

            m_sAllSubItems(5) = "STD GRAVITY ACC(m s^-2)"
            m_dAllSubItemsFactors(5) = 9.80665
            m_nAllSubItemsFormulaFromBase(5) = 0
            m_nAllSubItemsFormulaToBase(5) = 0

            '   end of CONSTANT factors
        ElseIf sCatalog = "CURRENCY EXCHANGE" Then

            ' CURRENCY EXCHANGE sets names only. The factor and formula arrays keep the zeros from
            ' the ReDim, because DoCalculate replaces the result with a lookup in
            ' m_fCurrentExchange. These 26 names must follow the row and column order of that
            ' table.
            m_nSubItemCount = 25

            ReDim m_sAllSubItems(m_nSubItemCount)
            ReDim m_dAllSubItemsFactors(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaFromBase(m_nSubItemCount)
            ReDim m_nAllSubItemsFormulaToBase(m_nSubItemCount)

            m_sAllSubItems(0) = "US dollar"
            m_sAllSubItems(1) = "Euro"
            m_sAllSubItems(2) = "Japanese Yen"
            m_sAllSubItems(3) = "British Pound"
            m_sAllSubItems(4) = "Canadian Dollar"
            m_sAllSubItems(5) = "Australian dollar"
            m_sAllSubItems(6) = "Chinese Yuan"
            m_sAllSubItems(7) = "Swiss Franc"
            m_sAllSubItems(8) = "Hong Kong dollar"
            m_sAllSubItems(9) = "Indian Rupee"
            m_sAllSubItems(10) = "Mexican Peso"
            m_sAllSubItems(11) = "Swedish Krona"
            m_sAllSubItems(12) = "Singapore Dollar"
            m_sAllSubItems(13) = "Taiwan New Dollar"
            m_sAllSubItems(14) = "Chilean Peso"
            m_sAllSubItems(15) = "Brazilian Real"
            m_sAllSubItems(16) = "Czech koruna"
            m_sAllSubItems(17) = "Danish krone"
            m_sAllSubItems(18) = "Hungarian forint"
            m_sAllSubItems(19) = "Israeli shekel"
            m_sAllSubItems(20) = "New Zealand dollar"
            m_sAllSubItems(21) = "Norwegian krone"
            m_sAllSubItems(22) = "Saudi riyal"
            m_sAllSubItems(23) = "Thai baht"
            m_sAllSubItems(24) = "South Korean won"
            m_sAllSubItems(25) = "South African"

            '   end of Currency Exchange factors
        End If

        ' Both combos always list the same units in array order, so a SelectedIndex is also an
        ' index into the parallel arrays.
        cboFrom.Items.Clear()
        cboTo.Items.Clear()

        Dim i As Integer
        For i = 0 To m_sAllSubItems.Length - 1
            cboFrom.Items.Add(m_sAllSubItems(i))
            cboTo.Items.Add(m_sAllSubItems(i))
        Next

        ' Defaults to converting from the first unit to the second. Every catalogue has at least
        ' two entries, so index 1 exists. These assignments fire the From and To handlers, which
        ' save the indices and recalculate.
        cboFrom.SelectedIndex = 0
        cboTo.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Reads the current inputs, converts, and writes two labels: the value with its unit on the
    ''' first, the rounded result on the second. Empty text counts as 0. Any exception is swallowed,
    ''' and both labels are then cleared because s1 and s2 are still empty.
    ''' </summary>
    Private Sub doCal()
        ' Copies that are not ready stop here, and the labels keep whatever they last showed.
        If m_bReady = False Then
            Exit Sub
        End If
        Dim sFrom As String = cboFrom.Text
        Dim sTo As String = cboTo.Text
        Dim sVal As String = txtValue.Text
        Dim dVal As Double
        Dim sResult As String = ""
        Dim s1 As String = ""
        Dim s2 As String = ""
        Try
            If sVal.Length = 0 Then
                dVal = 0
            Else
                dVal = Convert.ToDouble(sVal)
            End If

            Dim result As Double = DoCalculate(sFrom, sTo, dVal)
            ' Rounds to five decimal places. Example: one mile in kilometres is 1.609344; times
            ' 100000 gives 160934.4, which rounds to 160934 and is shown as 1.60934.
            result = Math.Round(result * 100000) / 100000
            sResult = Convert.ToString(result)
            ' The CONSTANT pseudo-unit carries no real unit name, so it is left off the result
            ' line.
            If sTo = "CONSTANT" Then
                s1 = sVal & " " & sFrom
                s2 = "= " & sResult
            Else
                s1 = sVal & " " & sFrom
                s2 = "= " & sResult & " " & sTo
            End If
        Catch ex As Exception

        End Try

        lblResult.Text = s1
        lblResult2.Text = s2
    End Sub

#Region " bottom function "
    ''' <summary>
    ''' Converts dVal between two units of the current catalogue, found by display name. The first
    ''' loop converts into the base unit (a formula when the entry is positive, otherwise
    ''' multiplying by the factor); the second converts out of it (a formula, otherwise dividing).
    ''' Fuel consumption and currency then replace that result using the two indices found here. If
    ''' no To name matches, the result stays -999; an exception returns whatever dReturn held when
    ''' it was raised.
    ''' </summary>
    Private Function DoCalculate(ByVal sSubItemFrom As String, ByVal sSubItemTo As String, ByVal dVal As Double) As Double

        Dim dReturn As Double = -999
        Dim dTemp As Double = 0
        Dim i As Int32
        Dim total As Int32
        Dim subItemFromIndex As Int32
        Dim subItemToIndex As Int32

        Try
            total = m_sAllSubItems.Length

            subItemFromIndex = -1
            subItemToIndex = -1
            ' Linear search on the exact name, where the first match wins. If no From name
            ' matches, dTemp stays 0 and the index stays -1.
            For i = 0 To total - 1
                If (m_sAllSubItems(i) = sSubItemFrom) Then
                    subItemFromIndex = i
                    ' Formula IDs are stored as Double and converted back to Int32 for the Select
                    ' Case; only values above zero count as formulas.
                    If (m_nAllSubItemsFormulaFromBase(i) > 0) Then
                        dTemp = DoCalculateFormula(CType(m_nAllSubItemsFormulaFromBase(i), Int32), dVal)
                    Else
                        dTemp = dVal * m_dAllSubItemsFactors(subItemFromIndex)
                    End If
                    Exit For
                End If
            Next

            For i = 0 To total - 1
                If (m_sAllSubItems(i) = sSubItemTo) Then
                    subItemToIndex = i
                    If (m_nAllSubItemsFormulaToBase(i) > 0) Then
                        dReturn = DoCalculateFormula(CType(m_nAllSubItemsFormulaToBase(i), Int32), dTemp)
                    Else
                        ' Divides by the target factor. For currency the factors are all zero,
                        ' which gives a non-finite double rather than an exception; the lookup
                        ' below replaces it.
                        dReturn = dTemp / m_dAllSubItemsFactors(subItemToIndex)
                    End If
                    Exit For
                End If
            Next

            ' Both special routines receive the original dVal rather than dTemp, together with the
            ' indices from the two searches.
            If m_sCurrentCatalog = "FUEL CONSUMPTION" Then
                dReturn = petrol_consume_get_fact(dVal, subItemFromIndex, subItemToIndex)
            End If

            If m_sCurrentCatalog = "CURRENCY EXCHANGE" Then
                dReturn = currency_exchange(dVal, subItemFromIndex, subItemToIndex)
            End If

        Catch ex As Exception

        End Try

        Return dReturn
    End Function


    ''' <summary>
    ''' Applies one of the two temperature formulas; any other ID returns -999. Example: ID 1 with
    ''' 37 gives 9/5 × 37 + 32 = 98.6; ID 2 with 98.6 gives (98.6 − 32) × 5/9 = 37.
    ''' </summary>
    Private Function DoCalculateFormula(ByVal nFormulaID As Int32, ByVal dVal As Double) As Double
        Dim dReturn As Double = -999

        Select Case nFormulaID
            Case F_CELSIUS_FAHRENHEIT
                dReturn = 9.0 / 5.0 * dVal + 32
            Case F_FAHRENHEIT_CELSIUS
                dReturn = (dVal - 32) * (5.0 / 9.0)
        End Select

        Return dReturn
    End Function

    ''' <summary>
    ''' A currency conversion is a single multiplication by the table entry at (from row, to
    ''' column). Example with the built-in rates: 100 US dollar to Euro is 100 × 0.770499 = 77.0499.
    ''' </summary>
    Private Function currency_exchange(ByVal ff As Double, _
      ByVal from_val As Int32, ByVal to_val As Int32) As Double

        Return ff * m_fCurrentExchange(from_val, to_val)
    End Function


    ''' <summary>
    ''' Two-step fuel conversion through liters per 100 km (index 0, factor 1.0). The first Select
    ''' turns the input into that pivot: inverse units at indices 1 to 6 divide their factor by the
    ''' value, direct units multiply, and index 9 divides. The second Select reverses the same
    ''' operation for the target. Example: 30 miles per gallon(UK) gives 282.481 ÷ 30 = 9.41603
    ''' L/100 km, then 235.215 ÷ 9.41603 ≈ 24.98 miles per gallon(US).
    ''' </summary>
    Private Function petrol_consume_get_fact(ByVal ff As Double, _
      ByVal from_val As Int32, ByVal to_val As Int32) As Double

        ' Stays 0 when from_val matches no Case, such as -1 for a From name that was not found.
        Dim xTheMesure As Double = 0

        Select Case from_val
            Case 0
                xTheMesure = ff * 1
            ' A zero input to an inverse unit at indices 1 to 6 divides by zero. With doubles this
            ' gives infinity rather than an exception, and doCal rounds and shows that value.
            Case 1
                xTheMesure = m_dAllSubItemsFactors(1) / ff
            Case 2
                xTheMesure = m_dAllSubItemsFactors(2) / ff
            Case 3
                xTheMesure = m_dAllSubItemsFactors(3) / ff
            Case 4
                xTheMesure = m_dAllSubItemsFactors(4) / ff
            Case 5
                xTheMesure = m_dAllSubItemsFactors(5) / ff
            Case 6
                xTheMesure = m_dAllSubItemsFactors(6) / ff
            Case 7
                ' Gallons per 100 distance units are direct measures; the factor already combines
                ' litres per gallon with the miles-to-kilometres ratio where one applies, so
                ' multiplying lands on litres per 100 km.
                xTheMesure = ff * m_dAllSubItemsFactors(7)
            Case 8
                xTheMesure = ff * m_dAllSubItemsFactors(8)
            Case 9
                ' Litres per 100 miles divided by 1.6093 gives litres per 100 km, since 100 miles
                ' span about 160.93 km; the target step for index 9 multiplies instead.
                xTheMesure = ff / m_dAllSubItemsFactors(9)
            Case 10
                xTheMesure = ff * m_dAllSubItemsFactors(10)
            Case 11
                xTheMesure = ff * m_dAllSubItemsFactors(11)
        End Select

        'convert to right thing here
        Select Case to_val
            ' Each Case undoes the matching Case above with the same factor, so converting a unit
            ' to itself returns the input, apart from rounding.
            Case 0
                ff = xTheMesure / m_dAllSubItemsFactors(0)
            Case 1 ' miles per gallon(UK)
                ff = m_dAllSubItemsFactors(1) / xTheMesure
            Case 2 ' km per gallon(UK)
                ff = m_dAllSubItemsFactors(2) / xTheMesure
            Case 3 ' miles per liter
                ff = m_dAllSubItemsFactors(3) / xTheMesure
            Case 4 ' km per liter
                ff = m_dAllSubItemsFactors(4) / xTheMesure
            Case 5 ' miles per gallon(US)
                ff = m_dAllSubItemsFactors(5) / xTheMesure
            Case 6 ' km per gallon(US)
                ff = m_dAllSubItemsFactors(6) / xTheMesure
            Case 7 ' gallons(UK) per 100 miles
                ff = xTheMesure / m_dAllSubItemsFactors(7)
            Case 8 ' gallons(UK) per 100 km
                ff = xTheMesure / m_dAllSubItemsFactors(8)
            Case 9 ' liters per 100 miles
                ff = xTheMesure * m_dAllSubItemsFactors(9)
            Case 10 ' gallons(us) per 100 miles
                ff = xTheMesure / m_dAllSubItemsFactors(10)
            Case 11 'gallons(US) per 100 km
                ff = xTheMesure / m_dAllSubItemsFactors(11)
        End Select

        Return ff

    End Function


#End Region

#End Region


    ''' <summary>
    ''' Exits directly; nothing needs saving here because selections are written to the registry as
    ''' they change.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Recalculates on every edit, so the result labels follow the box while it is typed in.
    ''' </summary>
    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        doCal()
    End Sub

    ''' <summary>
    ''' SelectCatalog must run first, because it refills cboTo and resets its index; the CONSTANT
    ''' lock below would otherwise be overwritten. The catalogue index is saved last, for Form1_Load
    ''' to restore.
    ''' </summary>
    Private Sub cboCatalog_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCatalog.SelectedIndexChanged
        SelectCatalog(cboCatalog.Text)

        ' For CONSTANT the To side is pinned to the factor-1 CONSTANT entry and disabled, so the
        ' result is the value times the constant.
        If cboCatalog.Text = "CONSTANT" Then
            cboTo.SelectedIndex = 0
            cboTo.Enabled = False
        Else
            cboTo.Enabled = True
        End If

        ' The rate date label appears only while currency is selected and is cleared for every
        ' other catalogue.
        If cboCatalog.Text = "CURRENCY EXCHANGE" Then
            lblInfo.Text = "Exchange Rate: " & m_sCurrencyDate
        Else
            lblInfo.Text = ""
        End If

        m_common.CreateRegKey(regMainKey, regNameCatalog, CStr(cboCatalog.SelectedIndex), m_regPath)
    End Sub

    ''' <summary>
    ''' Each change is saved at once under UFT and then recalculated; this also runs when
    ''' SelectCatalog or Form1_Load sets the index in code.
    ''' </summary>
    Private Sub cboFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFrom.SelectedIndexChanged
        m_common.CreateRegKey(regMainKey, regNameUnitFROM, CStr(cboFrom.SelectedIndex), m_regPath)
        doCal()
    End Sub

    ''' <summary>
    ''' Same as the From handler, saving under UTT.
    ''' </summary>
    Private Sub cboTo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTo.SelectedIndexChanged
        m_common.CreateRegKey(regMainKey, regNameUnitTO, CStr(cboTo.SelectedIndex), m_regPath)
        doCal()
    End Sub

    ''' <summary>
    ''' Swaps From and To. Each assignment fires its handler, so doCal runs twice, the first time
    ''' with the new From and the old To, and both new indices are saved. Skipped for CONSTANT,
    ''' whose To side is pinned.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim n1 As Int32 = cboFrom.SelectedIndex
        Dim n2 As Int32 = cboTo.SelectedIndex
        If cboCatalog.Text = "CONSTANT" Then
            ' do nothing
        Else
            cboFrom.SelectedIndex = n2
            cboTo.SelectedIndex = n1
        End If

    End Sub


#Region "Currency Update"

    ''' <summary>
    ''' Fills the 26 by 26 table with the built-in rates and sets the matching label text. It runs
    ''' from Form1_Load on every start, before any catalogue is selected.
    ''' </summary>
    Private Sub LoadDefaultRates()
        m_sCurrencyDate = "2007 Jan 25"

        ' Row 0 converts from US dollar to every currency; each row follows the name order in
        ' SelectCatalog, and the diagonal entries are 1.
        m_fCurrentExchange(0, 0) = 1
        m_fCurrentExchange(0, 1) = 0.770499
        m_fCurrentExchange(0, 2) = 120.772
        m_fCurrentExchange(0, 3) = 0.507444
        m_fCurrentExchange(0, 4) = 1.17808
        m_fCurrentExchange(0, 5) = 1.28344
        m_fCurrentExchange(0, 6) = 7.76855
        m_fCurrentExchange(0, 7) = 1.24441
        m_fCurrentExchange(0, 8) = 7.80446
        m_fCurrentExchange(0, 9) = 44.1903
        m_fCurrentExchange(0, 10) = 10.9696
        m_fCurrentExchange(0, 11) = 6.99115
        m_fCurrentExchange(0, 12) = 1.53495
        m_fCurrentExchange(0, 13) = 32.8273
        m_fCurrentExchange(0, 14) = 539.638
        m_fCurrentExchange(0, 15) = 2.12855
        m_fCurrentExchange(0, 16) = 21.6875
        m_fCurrentExchange(0, 17) = 5.74235
        m_fCurrentExchange(0, 18) = 196.144
        m_fCurrentExchange(0, 19) = 4.2301
        m_fCurrentExchange(0, 20) = 1.42547
        m_fCurrentExchange(0, 21) = 6.3276
        m_fCurrentExchange(0, 22) = 3.74958
        m_fCurrentExchange(0, 23) = 34.1501
        m_fCurrentExchange(0, 24) = 936.081
        m_fCurrentExchange(0, 25) = 7.19311
        m_fCurrentExchange(1, 0) = 1.29786
        m_fCurrentExchange(1, 1) = 1
        m_fCurrentExchange(1, 2) = 156.7452
        m_fCurrentExchange(1, 3) = 0.658591
        m_fCurrentExchange(1, 4) = 1.528983
        m_fCurrentExchange(1, 5) = 1.665726
        m_fCurrentExchange(1, 6) = 10.08249
        m_fCurrentExchange(1, 7) = 1.61507
        m_fCurrentExchange(1, 8) = 10.1291
        m_fCurrentExchange(1, 9) = 57.35283
        m_fCurrentExchange(1, 10) = 14.23701
        m_fCurrentExchange(1, 11) = 9.073535
        m_fCurrentExchange(1, 12) = 1.992151
        m_fCurrentExchange(1, 13) = 42.60525
        m_fCurrentExchange(1, 14) = 700.3747
        m_fCurrentExchange(1, 15) = 2.76256
        m_fCurrentExchange(1, 16) = 28.14734
        m_fCurrentExchange(1, 17) = 7.452768
        m_fCurrentExchange(1, 18) = 254.5675
        m_fCurrentExchange(1, 19) = 5.490079
        m_fCurrentExchange(1, 20) = 1.850061
        m_fCurrentExchange(1, 21) = 8.21234
        m_fCurrentExchange(1, 22) = 4.866431
        m_fCurrentExchange(1, 23) = 44.32206
        m_fCurrentExchange(1, 24) = 1214.902
        m_fCurrentExchange(1, 25) = 9.335651
        m_fCurrentExchange(2, 0) = 0.00828
        m_fCurrentExchange(2, 1) = 0.00638
        m_fCurrentExchange(2, 2) = 1
        m_fCurrentExchange(2, 3) = 0.004202
        m_fCurrentExchange(2, 4) = 0.009755
        m_fCurrentExchange(2, 5) = 0.010627
        m_fCurrentExchange(2, 6) = 0.064324
        m_fCurrentExchange(2, 7) = 0.010304
        m_fCurrentExchange(2, 8) = 0.064621
        m_fCurrentExchange(2, 9) = 0.365899
        m_fCurrentExchange(2, 10) = 0.090829
        m_fCurrentExchange(2, 11) = 0.057887
        m_fCurrentExchange(2, 12) = 0.012709
        m_fCurrentExchange(2, 13) = 0.271812
        m_fCurrentExchange(2, 14) = 4.468238
        m_fCurrentExchange(2, 15) = 0.017625
        m_fCurrentExchange(2, 16) = 0.179574
        m_fCurrentExchange(2, 17) = 0.047547
        m_fCurrentExchange(2, 18) = 1.624085
        m_fCurrentExchange(2, 19) = 0.035026
        m_fCurrentExchange(2, 20) = 0.011803
        m_fCurrentExchange(2, 21) = 0.052393
        m_fCurrentExchange(2, 22) = 0.031047
        m_fCurrentExchange(2, 23) = 0.282765
        m_fCurrentExchange(2, 24) = 7.750811
        m_fCurrentExchange(2, 25) = 0.059559
        m_fCurrentExchange(3, 0) = 1.970661
        m_fCurrentExchange(3, 1) = 1.518392
        m_fCurrentExchange(3, 2) = 238.0006
        m_fCurrentExchange(3, 3) = 1.0
        m_fCurrentExchange(3, 4) = 2.321596
        m_fCurrentExchange(3, 5) = 2.529225
        m_fCurrentExchange(3, 6) = 15.30918
        m_fCurrentExchange(3, 7) = 2.45231
        m_fCurrentExchange(3, 8) = 15.37994
        m_fCurrentExchange(3, 9) = 87.08409
        m_fCurrentExchange(3, 10) = 21.61736
        m_fCurrentExchange(3, 11) = 13.77719
        m_fCurrentExchange(3, 12) = 3.024866
        m_fCurrentExchange(3, 13) = 64.69147
        m_fCurrentExchange(3, 14) = 1063.443
        m_fCurrentExchange(3, 15) = 4.19465
        m_fCurrentExchange(3, 16) = 42.7387
        m_fCurrentExchange(3, 17) = 11.31622
        m_fCurrentExchange(3, 18) = 386.5333
        m_fCurrentExchange(3, 19) = 8.336092
        m_fCurrentExchange(3, 20) = 2.809118
        m_fCurrentExchange(3, 21) = 12.46955
        m_fCurrentExchange(3, 22) = 7.38915
        m_fCurrentExchange(3, 23) = 67.29826
        m_fCurrentExchange(3, 24) = 1844.698
        m_fCurrentExchange(3, 25) = 14.17518
        m_fCurrentExchange(4, 0) = 0.848839
        m_fCurrentExchange(4, 1) = 0.654029
        m_fCurrentExchange(4, 2) = 102.516
        m_fCurrentExchange(4, 3) = 0.430738
        m_fCurrentExchange(4, 4) = 1.0
        m_fCurrentExchange(4, 5) = 1.089434
        m_fCurrentExchange(4, 6) = 6.594247
        m_fCurrentExchange(4, 7) = 1.056303
        m_fCurrentExchange(4, 8) = 6.624728
        m_fCurrentExchange(4, 9) = 37.51044
        m_fCurrentExchange(4, 10) = 9.311422
        m_fCurrentExchange(4, 11) = 5.934359
        m_fCurrentExchange(4, 12) = 1.302925
        m_fCurrentExchange(4, 13) = 27.86509
        m_fCurrentExchange(4, 14) = 458.0657
        m_fCurrentExchange(4, 15) = 1.806796
        m_fCurrentExchange(4, 16) = 18.40919
        m_fCurrentExchange(4, 17) = 4.874329
        m_fCurrentExchange(4, 18) = 166.4946
        m_fCurrentExchange(4, 19) = 3.590673
        m_fCurrentExchange(4, 20) = 1.209994
        m_fCurrentExchange(4, 21) = 5.371112
        m_fCurrentExchange(4, 22) = 3.182789
        m_fCurrentExchange(4, 23) = 28.98793
        m_fCurrentExchange(4, 24) = 794.5818
        m_fCurrentExchange(4, 25) = 6.105791
        m_fCurrentExchange(5, 0) = 0.779156
        m_fCurrentExchange(5, 1) = 0.600339
        m_fCurrentExchange(5, 2) = 94.10023
        m_fCurrentExchange(5, 3) = 0.395378
        m_fCurrentExchange(5, 4) = 0.917908
        m_fCurrentExchange(5, 5) = 1.0
        m_fCurrentExchange(5, 6) = 6.052912
        m_fCurrentExchange(5, 7) = 0.96959
        m_fCurrentExchange(5, 8) = 6.080892
        m_fCurrentExchange(5, 9) = 34.43114
        m_fCurrentExchange(5, 10) = 8.54703
        m_fCurrentExchange(5, 11) = 5.447197
        m_fCurrentExchange(5, 12) = 1.195966
        m_fCurrentExchange(5, 13) = 25.57759
        m_fCurrentExchange(5, 14) = 420.4622
        m_fCurrentExchange(5, 15) = 1.658473
        m_fCurrentExchange(5, 16) = 16.89795
        m_fCurrentExchange(5, 17) = 4.474187
        m_fCurrentExchange(5, 18) = 152.8268
        m_fCurrentExchange(5, 19) = 3.295908
        m_fCurrentExchange(5, 20) = 1.110664
        m_fCurrentExchange(5, 21) = 4.930188
        m_fCurrentExchange(5, 22) = 2.921508
        m_fCurrentExchange(5, 23) = 26.60826
        m_fCurrentExchange(5, 24) = 729.3531
        m_fCurrentExchange(5, 25) = 5.604555
        m_fCurrentExchange(6, 0) = 0.128724
        m_fCurrentExchange(6, 1) = 0.099182
        m_fCurrentExchange(6, 2) = 15.54627
        m_fCurrentExchange(6, 3) = 0.06532
        m_fCurrentExchange(6, 4) = 0.151647
        m_fCurrentExchange(6, 5) = 0.16521
        m_fCurrentExchange(6, 6) = 1.0
        m_fCurrentExchange(6, 7) = 0.160186
        m_fCurrentExchange(6, 8) = 1.004622
        m_fCurrentExchange(6, 9) = 5.688359
        m_fCurrentExchange(6, 10) = 1.412052
        m_fCurrentExchange(6, 11) = 0.89993
        m_fCurrentExchange(6, 12) = 0.197585
        m_fCurrentExchange(6, 13) = 4.225666
        m_fCurrentExchange(6, 14) = 69.46444
        m_fCurrentExchange(6, 15) = 0.273996
        m_fCurrentExchange(6, 16) = 2.791705
        m_fCurrentExchange(6, 17) = 0.739179
        m_fCurrentExchange(6, 18) = 25.24847
        m_fCurrentExchange(6, 19) = 0.544516
        m_fCurrentExchange(6, 20) = 0.183492
        m_fCurrentExchange(6, 21) = 0.814515
        m_fCurrentExchange(6, 22) = 0.482662
        m_fCurrentExchange(6, 23) = 4.395943
        m_fCurrentExchange(6, 24) = 120.4962
        m_fCurrentExchange(6, 25) = 0.925927
        m_fCurrentExchange(7, 0) = 0.803594
        m_fCurrentExchange(7, 1) = 0.619168
        m_fCurrentExchange(7, 2) = 97.05161
        m_fCurrentExchange(7, 3) = 0.407779
        m_fCurrentExchange(7, 4) = 0.946698
        m_fCurrentExchange(7, 5) = 1.031364
        m_fCurrentExchange(7, 6) = 6.242758
        m_fCurrentExchange(7, 7) = 1.0
        m_fCurrentExchange(7, 8) = 6.271615
        m_fCurrentExchange(7, 9) = 35.51104
        m_fCurrentExchange(7, 10) = 8.815101
        m_fCurrentExchange(7, 11) = 5.618044
        m_fCurrentExchange(7, 12) = 1.233476
        m_fCurrentExchange(7, 13) = 26.37981
        m_fCurrentExchange(7, 14) = 433.6497
        m_fCurrentExchange(7, 15) = 1.710489
        m_fCurrentExchange(7, 16) = 17.42794
        m_fCurrentExchange(7, 17) = 4.614516
        m_fCurrentExchange(7, 18) = 157.6201
        m_fCurrentExchange(7, 19) = 3.399282
        m_fCurrentExchange(7, 20) = 1.145499
        m_fCurrentExchange(7, 21) = 5.084819
        m_fCurrentExchange(7, 22) = 3.013139
        m_fCurrentExchange(7, 23) = 27.4428
        m_fCurrentExchange(7, 24) = 752.2288
        m_fCurrentExchange(7, 25) = 5.780338
        m_fCurrentExchange(8, 0) = 0.128132
        m_fCurrentExchange(8, 1) = 0.098725
        m_fCurrentExchange(8, 2) = 15.47474
        m_fCurrentExchange(8, 3) = 0.06502
        m_fCurrentExchange(8, 4) = 0.15095
        m_fCurrentExchange(8, 5) = 0.16445
        m_fCurrentExchange(8, 6) = 0.995399
        m_fCurrentExchange(8, 7) = 0.159449
        m_fCurrentExchange(8, 8) = 1.0
        m_fCurrentExchange(8, 9) = 5.662185
        m_fCurrentExchange(8, 10) = 1.405555
        m_fCurrentExchange(8, 11) = 0.895789
        m_fCurrentExchange(8, 12) = 0.196676
        m_fCurrentExchange(8, 13) = 4.206223
        m_fCurrentExchange(8, 14) = 69.14482
        m_fCurrentExchange(8, 15) = 0.272735
        m_fCurrentExchange(8, 16) = 2.77886
        m_fCurrentExchange(8, 17) = 0.735778
        m_fCurrentExchange(8, 18) = 25.1323
        m_fCurrentExchange(8, 19) = 0.542011
        m_fCurrentExchange(8, 20) = 0.182648
        m_fCurrentExchange(8, 21) = 0.810767
        m_fCurrentExchange(8, 22) = 0.480441
        m_fCurrentExchange(8, 23) = 4.375716
        m_fCurrentExchange(8, 24) = 119.9418
        m_fCurrentExchange(8, 25) = 0.921667
        m_fCurrentExchange(9, 0) = 0.022629
        m_fCurrentExchange(9, 1) = 0.017436
        m_fCurrentExchange(9, 2) = 2.732998
        m_fCurrentExchange(9, 3) = 0.011483
        m_fCurrentExchange(9, 4) = 0.026659
        m_fCurrentExchange(9, 5) = 0.029043
        m_fCurrentExchange(9, 6) = 0.175798
        m_fCurrentExchange(9, 7) = 0.02816
        m_fCurrentExchange(9, 8) = 0.17661
        m_fCurrentExchange(9, 9) = 1.0
        m_fCurrentExchange(9, 10) = 0.248235
        m_fCurrentExchange(9, 11) = 0.158206
        m_fCurrentExchange(9, 12) = 0.034735
        m_fCurrentExchange(9, 13) = 0.742862
        m_fCurrentExchange(9, 14) = 12.21168
        m_fCurrentExchange(9, 15) = 0.048168
        m_fCurrentExchange(9, 16) = 0.490775
        m_fCurrentExchange(9, 17) = 0.129946
        m_fCurrentExchange(9, 18) = 4.438621
        m_fCurrentExchange(9, 19) = 0.095725
        m_fCurrentExchange(9, 20) = 0.032258
        m_fCurrentExchange(9, 21) = 0.14319
        m_fCurrentExchange(9, 22) = 0.084851
        m_fCurrentExchange(9, 23) = 0.772796
        m_fCurrentExchange(9, 24) = 21.18295
        m_fCurrentExchange(9, 25) = 0.162776
        m_fCurrentExchange(10, 0) = 0.091161
        m_fCurrentExchange(10, 1) = 0.070239
        m_fCurrentExchange(10, 2) = 11.0097
        m_fCurrentExchange(10, 3) = 0.046259
        m_fCurrentExchange(10, 4) = 0.107395
        m_fCurrentExchange(10, 5) = 0.117
        m_fCurrentExchange(10, 6) = 0.708189
        m_fCurrentExchange(10, 7) = 0.113442
        m_fCurrentExchange(10, 8) = 0.711463
        m_fCurrentExchange(10, 9) = 4.028433
        m_fCurrentExchange(10, 10) = 1.0
        m_fCurrentExchange(10, 11) = 0.63732
        m_fCurrentExchange(10, 12) = 0.139928
        m_fCurrentExchange(10, 13) = 2.99257
        m_fCurrentExchange(10, 14) = 49.19395
        m_fCurrentExchange(10, 15) = 0.194041
        m_fCurrentExchange(10, 16) = 1.977055
        m_fCurrentExchange(10, 17) = 0.523479
        m_fCurrentExchange(10, 18) = 17.88069
        m_fCurrentExchange(10, 19) = 0.38562
        m_fCurrentExchange(10, 20) = 0.129947
        m_fCurrentExchange(10, 21) = 0.576831
        m_fCurrentExchange(10, 22) = 0.341816
        m_fCurrentExchange(10, 23) = 3.113158
        m_fCurrentExchange(10, 24) = 85.33411
        m_fCurrentExchange(10, 25) = 0.655731
        m_fCurrentExchange(11, 0) = 0.143038
        m_fCurrentExchange(11, 1) = 0.110211
        m_fCurrentExchange(11, 2) = 17.27498
        m_fCurrentExchange(11, 3) = 0.072584
        m_fCurrentExchange(11, 4) = 0.16851
        m_fCurrentExchange(11, 5) = 0.183581
        m_fCurrentExchange(11, 6) = 1.111198
        m_fCurrentExchange(11, 7) = 0.177998
        m_fCurrentExchange(11, 8) = 1.116334
        m_fCurrentExchange(11, 9) = 6.320891
        m_fCurrentExchange(11, 10) = 1.569069
        m_fCurrentExchange(11, 11) = 1.0
        m_fCurrentExchange(11, 12) = 0.219556
        m_fCurrentExchange(11, 13) = 4.695551
        m_fCurrentExchange(11, 14) = 77.18873
        m_fCurrentExchange(11, 15) = 0.304464
        m_fCurrentExchange(11, 16) = 3.102136
        m_fCurrentExchange(11, 17) = 0.821374
        m_fCurrentExchange(11, 18) = 28.05604
        m_fCurrentExchange(11, 19) = 0.605065
        m_fCurrentExchange(11, 20) = 0.203896
        m_fCurrentExchange(11, 21) = 0.905087
        m_fCurrentExchange(11, 22) = 0.536332
        m_fCurrentExchange(11, 23) = 4.884761
        m_fCurrentExchange(11, 24) = 133.8951
        m_fCurrentExchange(11, 25) = 1.028888
        m_fCurrentExchange(12, 0) = 0.651487
        m_fCurrentExchange(12, 1) = 0.50197
        m_fCurrentExchange(12, 2) = 78.68139
        m_fCurrentExchange(12, 3) = 0.330593
        m_fCurrentExchange(12, 4) = 0.767504
        m_fCurrentExchange(12, 5) = 0.836144
        m_fCurrentExchange(12, 6) = 5.061109
        m_fCurrentExchange(12, 7) = 0.810717
        m_fCurrentExchange(12, 8) = 5.084504
        m_fCurrentExchange(12, 9) = 28.78941
        m_fCurrentExchange(12, 10) = 7.146552
        m_fCurrentExchange(12, 11) = 4.554643
        m_fCurrentExchange(12, 12) = 1.0
        m_fCurrentExchange(12, 13) = 21.38656
        m_fCurrentExchange(12, 14) = 351.5671
        m_fCurrentExchange(12, 15) = 1.386723
        m_fCurrentExchange(12, 16) = 14.12912
        m_fCurrentExchange(12, 17) = 3.741066
        m_fCurrentExchange(12, 18) = 127.7853
        m_fCurrentExchange(12, 19) = 2.755855
        m_fCurrentExchange(12, 20) = 0.928675
        m_fCurrentExchange(12, 21) = 4.122349
        m_fCurrentExchange(12, 22) = 2.442803
        m_fCurrentExchange(12, 23) = 22.24835
        m_fCurrentExchange(12, 24) = 609.8446
        m_fCurrentExchange(12, 25) = 4.686218
        m_fCurrentExchange(13, 0) = 0.030462
        m_fCurrentExchange(13, 1) = 0.023471
        m_fCurrentExchange(13, 2) = 3.679011
        m_fCurrentExchange(13, 3) = 0.015458
        m_fCurrentExchange(13, 4) = 0.035887
        m_fCurrentExchange(13, 5) = 0.039097
        m_fCurrentExchange(13, 6) = 0.236649
        m_fCurrentExchange(13, 7) = 0.037908
        m_fCurrentExchange(13, 8) = 0.237743
        m_fCurrentExchange(13, 9) = 1.346145
        m_fCurrentExchange(13, 10) = 0.334161
        m_fCurrentExchange(13, 11) = 0.212968
        m_fCurrentExchange(13, 12) = 0.046758
        m_fCurrentExchange(13, 13) = 1.0
        m_fCurrentExchange(13, 14) = 16.4387
        m_fCurrentExchange(13, 15) = 0.064841
        m_fCurrentExchange(13, 16) = 0.660654
        m_fCurrentExchange(13, 17) = 0.174926
        m_fCurrentExchange(13, 18) = 5.975027
        m_fCurrentExchange(13, 19) = 0.128859
        m_fCurrentExchange(13, 20) = 0.043423
        m_fCurrentExchange(13, 21) = 0.192754
        m_fCurrentExchange(13, 22) = 0.114221
        m_fCurrentExchange(13, 23) = 1.040296
        m_fCurrentExchange(13, 24) = 28.51532
        m_fCurrentExchange(13, 25) = 0.21912
        m_fCurrentExchange(14, 0) = 0.001853
        m_fCurrentExchange(14, 1) = 0.001428
        m_fCurrentExchange(14, 2) = 0.223802
        m_fCurrentExchange(14, 3) = 0.00094
        m_fCurrentExchange(14, 4) = 0.002183
        m_fCurrentExchange(14, 5) = 0.002378
        m_fCurrentExchange(14, 6) = 0.014396
        m_fCurrentExchange(14, 7) = 0.002306
        m_fCurrentExchange(14, 8) = 0.014462
        m_fCurrentExchange(14, 9) = 0.081889
        m_fCurrentExchange(14, 10) = 0.020328
        m_fCurrentExchange(14, 11) = 0.012955
        m_fCurrentExchange(14, 12) = 0.002844
        m_fCurrentExchange(14, 13) = 0.060832
        m_fCurrentExchange(14, 14) = 1.0
        m_fCurrentExchange(14, 15) = 0.003944
        m_fCurrentExchange(14, 16) = 0.040189
        m_fCurrentExchange(14, 17) = 0.010641
        m_fCurrentExchange(14, 18) = 0.363473
        m_fCurrentExchange(14, 19) = 0.007839
        m_fCurrentExchange(14, 20) = 0.002642
        m_fCurrentExchange(14, 21) = 0.011726
        m_fCurrentExchange(14, 22) = 0.006948
        m_fCurrentExchange(14, 23) = 0.063283
        m_fCurrentExchange(14, 24) = 1.734646
        m_fCurrentExchange(14, 25) = 0.01333
        m_fCurrentExchange(15, 0) = 0.469803
        m_fCurrentExchange(15, 1) = 0.361983
        m_fCurrentExchange(15, 2) = 56.73909
        m_fCurrentExchange(15, 3) = 0.238399
        m_fCurrentExchange(15, 4) = 0.553466
        m_fCurrentExchange(15, 5) = 0.602964
        m_fCurrentExchange(15, 6) = 3.649691
        m_fCurrentExchange(15, 7) = 0.584628
        m_fCurrentExchange(15, 8) = 3.666562
        m_fCurrentExchange(15, 9) = 20.76075
        m_fCurrentExchange(15, 10) = 5.153555
        m_fCurrentExchange(15, 11) = 3.284466
        m_fCurrentExchange(15, 12) = 0.721125
        m_fCurrentExchange(15, 13) = 15.42238
        m_fCurrentExchange(15, 14) = 253.5238
        m_fCurrentExchange(15, 15) = 1.0
        m_fCurrentExchange(15, 16) = 10.18886
        m_fCurrentExchange(15, 17) = 2.697775
        m_fCurrentExchange(15, 18) = 92.14912
        m_fCurrentExchange(15, 19) = 1.987315
        m_fCurrentExchange(15, 20) = 0.669691
        m_fCurrentExchange(15, 21) = 2.972728
        m_fCurrentExchange(15, 22) = 1.761565
        m_fCurrentExchange(15, 23) = 16.04383
        m_fCurrentExchange(15, 24) = 439.774
        m_fCurrentExchange(15, 25) = 3.379347
        m_fCurrentExchange(16, 0) = 0.04611
        m_fCurrentExchange(16, 1) = 0.035527
        m_fCurrentExchange(16, 2) = 5.568738
        m_fCurrentExchange(16, 3) = 0.023398
        m_fCurrentExchange(16, 4) = 0.054321
        m_fCurrentExchange(16, 5) = 0.059179
        m_fCurrentExchange(16, 6) = 0.358204
        m_fCurrentExchange(16, 7) = 0.057379
        m_fCurrentExchange(16, 8) = 0.35986
        m_fCurrentExchange(16, 9) = 2.037593
        m_fCurrentExchange(16, 10) = 0.505803
        m_fCurrentExchange(16, 11) = 0.322359
        m_fCurrentExchange(16, 12) = 0.070776
        m_fCurrentExchange(16, 13) = 1.513651
        m_fCurrentExchange(16, 14) = 24.88244
        m_fCurrentExchange(16, 15) = 0.098146
        m_fCurrentExchange(16, 16) = 1.0
        m_fCurrentExchange(16, 17) = 0.264777
        m_fCurrentExchange(16, 18) = 9.044104
        m_fCurrentExchange(16, 19) = 0.195048
        m_fCurrentExchange(16, 20) = 0.065728
        m_fCurrentExchange(16, 21) = 0.291763
        m_fCurrentExchange(16, 22) = 0.172891
        m_fCurrentExchange(16, 23) = 1.574644
        m_fCurrentExchange(16, 24) = 43.16224
        m_fCurrentExchange(16, 25) = 0.331671
        m_fCurrentExchange(17, 0) = 0.174145
        m_fCurrentExchange(17, 1) = 0.134178
        m_fCurrentExchange(17, 2) = 21.03181
        m_fCurrentExchange(17, 3) = 0.088369
        m_fCurrentExchange(17, 4) = 0.205156
        m_fCurrentExchange(17, 5) = 0.223504
        m_fCurrentExchange(17, 6) = 1.352852
        m_fCurrentExchange(17, 7) = 0.216707
        m_fCurrentExchange(17, 8) = 1.359106
        m_fCurrentExchange(17, 9) = 7.695508
        m_fCurrentExchange(17, 10) = 1.910298
        m_fCurrentExchange(17, 11) = 1.217472
        m_fCurrentExchange(17, 12) = 0.267303
        m_fCurrentExchange(17, 13) = 5.716701
        m_fCurrentExchange(17, 14) = 93.97511
        m_fCurrentExchange(17, 15) = 0.370676
        m_fCurrentExchange(17, 16) = 3.776764
        m_fCurrentExchange(17, 17) = 1.0
        m_fCurrentExchange(17, 18) = 34.15744
        m_fCurrentExchange(17, 19) = 0.73665
        m_fCurrentExchange(17, 20) = 0.248238
        m_fCurrentExchange(17, 21) = 1.101918
        m_fCurrentExchange(17, 22) = 0.65297
        m_fCurrentExchange(17, 23) = 5.94706
        m_fCurrentExchange(17, 24) = 163.0136
        m_fCurrentExchange(17, 25) = 1.252642
        m_fCurrentExchange(18, 0) = 0.005098
        m_fCurrentExchange(18, 1) = 0.003928
        m_fCurrentExchange(18, 2) = 0.615731
        m_fCurrentExchange(18, 3) = 0.002587
        m_fCurrentExchange(18, 4) = 0.006006
        m_fCurrentExchange(18, 5) = 0.006543
        m_fCurrentExchange(18, 6) = 0.039606
        m_fCurrentExchange(18, 7) = 0.006344
        m_fCurrentExchange(18, 8) = 0.039789
        m_fCurrentExchange(18, 9) = 0.225295
        m_fCurrentExchange(18, 10) = 0.055926
        m_fCurrentExchange(18, 11) = 0.035643
        m_fCurrentExchange(18, 12) = 0.007826
        m_fCurrentExchange(18, 13) = 0.167363
        m_fCurrentExchange(18, 14) = 2.751234
        m_fCurrentExchange(18, 15) = 0.010852
        m_fCurrentExchange(18, 16) = 0.110569
        m_fCurrentExchange(18, 17) = 0.029276
        m_fCurrentExchange(18, 18) = 1.0
        m_fCurrentExchange(18, 19) = 0.021566
        m_fCurrentExchange(18, 20) = 0.007267
        m_fCurrentExchange(18, 21) = 0.03226
        m_fCurrentExchange(18, 22) = 0.019116
        m_fCurrentExchange(18, 23) = 0.174107
        m_fCurrentExchange(18, 24) = 4.772417
        m_fCurrentExchange(18, 25) = 0.036673
        m_fCurrentExchange(19, 0) = 0.236401
        m_fCurrentExchange(19, 1) = 0.182147
        m_fCurrentExchange(19, 2) = 28.55062
        m_fCurrentExchange(19, 3) = 0.11996
        m_fCurrentExchange(19, 4) = 0.278499
        m_fCurrentExchange(19, 5) = 0.303407
        m_fCurrentExchange(19, 6) = 1.836493
        m_fCurrentExchange(19, 7) = 0.29418
        m_fCurrentExchange(19, 8) = 1.844982
        m_fCurrentExchange(19, 9) = 10.44663
        m_fCurrentExchange(19, 10) = 2.593225
        m_fCurrentExchange(19, 11) = 1.652715
        m_fCurrentExchange(19, 12) = 0.362864
        m_fCurrentExchange(19, 13) = 7.760408
        m_fCurrentExchange(19, 14) = 127.571
        m_fCurrentExchange(19, 15) = 0.503191
        m_fCurrentExchange(19, 16) = 5.126947
        m_fCurrentExchange(19, 17) = 1.357497
        m_fCurrentExchange(19, 18) = 46.36864
        m_fCurrentExchange(19, 19) = 1.0
        m_fCurrentExchange(19, 20) = 0.336983
        m_fCurrentExchange(19, 21) = 1.495851
        m_fCurrentExchange(19, 22) = 0.886405
        m_fCurrentExchange(19, 23) = 8.073119
        m_fCurrentExchange(19, 24) = 221.2905
        m_fCurrentExchange(19, 25) = 1.700459
        m_fCurrentExchange(20, 0) = 0.701523
        m_fCurrentExchange(20, 1) = 0.540523
        m_fCurrentExchange(20, 2) = 84.72433
        m_fCurrentExchange(20, 3) = 0.355984
        m_fCurrentExchange(20, 4) = 0.82645
        m_fCurrentExchange(20, 5) = 0.900363
        m_fCurrentExchange(20, 6) = 5.449817
        m_fCurrentExchange(20, 7) = 0.872982
        m_fCurrentExchange(20, 8) = 5.475008
        m_fCurrentExchange(20, 9) = 31.00051
        m_fCurrentExchange(20, 10) = 7.695427
        m_fCurrentExchange(20, 11) = 4.904453
        m_fCurrentExchange(20, 12) = 1.076803
        m_fCurrentExchange(20, 13) = 23.02911
        m_fCurrentExchange(20, 14) = 378.5685
        m_fCurrentExchange(20, 15) = 1.493227
        m_fCurrentExchange(20, 16) = 15.21428
        m_fCurrentExchange(20, 17) = 4.028391
        m_fCurrentExchange(20, 18) = 137.5995
        m_fCurrentExchange(20, 19) = 2.967512
        m_fCurrentExchange(20, 20) = 1.0
        m_fCurrentExchange(20, 21) = 4.438957
        m_fCurrentExchange(20, 22) = 2.630417
        m_fCurrentExchange(20, 23) = 23.95708
        m_fCurrentExchange(20, 24) = 656.6824
        m_fCurrentExchange(20, 25) = 5.046132
        m_fCurrentExchange(21, 0) = 0.158038
        m_fCurrentExchange(21, 1) = 0.121768
        m_fCurrentExchange(21, 2) = 19.08654
        m_fCurrentExchange(21, 3) = 0.080195
        m_fCurrentExchange(21, 4) = 0.186181
        m_fCurrentExchange(21, 5) = 0.202832
        m_fCurrentExchange(21, 6) = 1.227725
        m_fCurrentExchange(21, 7) = 0.196664
        m_fCurrentExchange(21, 8) = 1.2334
        m_fCurrentExchange(21, 9) = 6.983738
        m_fCurrentExchange(21, 10) = 1.733611
        m_fCurrentExchange(21, 11) = 1.104866
        m_fCurrentExchange(21, 12) = 0.24258
        m_fCurrentExchange(21, 13) = 5.187954
        m_fCurrentExchange(21, 14) = 85.2832
        m_fCurrentExchange(21, 15) = 0.336391
        m_fCurrentExchange(21, 16) = 3.427445
        m_fCurrentExchange(21, 17) = 0.907508
        m_fCurrentExchange(21, 18) = 30.99817
        m_fCurrentExchange(21, 19) = 0.668516
        m_fCurrentExchange(21, 20) = 0.225278
        m_fCurrentExchange(21, 21) = 1.0
        m_fCurrentExchange(21, 22) = 0.592575
        m_fCurrentExchange(21, 23) = 5.397007
        m_fCurrentExchange(21, 24) = 147.9362
        m_fCurrentExchange(21, 25) = 1.136783
        m_fCurrentExchange(22, 0) = 0.266697
        m_fCurrentExchange(22, 1) = 0.205489
        m_fCurrentExchange(22, 2) = 32.20947
        m_fCurrentExchange(22, 3) = 0.135334
        m_fCurrentExchange(22, 4) = 0.31419
        m_fCurrentExchange(22, 5) = 0.342289
        m_fCurrentExchange(22, 6) = 2.071845
        m_fCurrentExchange(22, 7) = 0.33188
        m_fCurrentExchange(22, 8) = 2.081422
        m_fCurrentExchange(22, 9) = 11.7854
        m_fCurrentExchange(22, 10) = 2.925554
        m_fCurrentExchange(22, 11) = 1.864515
        m_fCurrentExchange(22, 12) = 0.409366
        m_fCurrentExchange(22, 13) = 8.754927
        m_fCurrentExchange(22, 14) = 143.9196
        m_fCurrentExchange(22, 15) = 0.567677
        m_fCurrentExchange(22, 16) = 5.783981
        m_fCurrentExchange(22, 17) = 1.531465
        m_fCurrentExchange(22, 18) = 52.31092
        m_fCurrentExchange(22, 19) = 1.128153
        m_fCurrentExchange(22, 20) = 0.380168
        m_fCurrentExchange(22, 21) = 1.687549
        m_fCurrentExchange(22, 22) = 1.0
        m_fCurrentExchange(22, 23) = 9.107713
        m_fCurrentExchange(22, 24) = 249.6496
        m_fCurrentExchange(22, 25) = 1.918378
        m_fCurrentExchange(23, 0) = 0.029282
        m_fCurrentExchange(23, 1) = 0.022562
        m_fCurrentExchange(23, 2) = 3.536505
        m_fCurrentExchange(23, 3) = 0.014859
        m_fCurrentExchange(23, 4) = 0.034497
        m_fCurrentExchange(23, 5) = 0.037582
        m_fCurrentExchange(23, 6) = 0.227482
        m_fCurrentExchange(23, 7) = 0.036439
        m_fCurrentExchange(23, 8) = 0.228534
        m_fCurrentExchange(23, 9) = 1.294002
        m_fCurrentExchange(23, 10) = 0.321217
        m_fCurrentExchange(23, 11) = 0.204718
        m_fCurrentExchange(23, 12) = 0.044947
        m_fCurrentExchange(23, 13) = 0.961265
        m_fCurrentExchange(23, 14) = 15.80194
        m_fCurrentExchange(23, 15) = 0.062329
        m_fCurrentExchange(23, 16) = 0.635064
        m_fCurrentExchange(23, 17) = 0.16815
        m_fCurrentExchange(23, 18) = 5.743585
        m_fCurrentExchange(23, 19) = 0.123868
        m_fCurrentExchange(23, 20) = 0.041741
        m_fCurrentExchange(23, 21) = 0.185288
        m_fCurrentExchange(23, 22) = 0.109797
        m_fCurrentExchange(23, 23) = 1.0
        m_fCurrentExchange(23, 24) = 27.41078
        m_fCurrentExchange(23, 25) = 0.210632
        m_fCurrentExchange(24, 0) = 0.001068
        m_fCurrentExchange(24, 1) = 0.000823
        m_fCurrentExchange(24, 2) = 0.129019
        m_fCurrentExchange(24, 3) = 0.000542
        m_fCurrentExchange(24, 4) = 0.001259
        m_fCurrentExchange(24, 5) = 0.001371
        m_fCurrentExchange(24, 6) = 0.008299
        m_fCurrentExchange(24, 7) = 0.001329
        m_fCurrentExchange(24, 8) = 0.008337
        m_fCurrentExchange(24, 9) = 0.047208
        m_fCurrentExchange(24, 10) = 0.011719
        m_fCurrentExchange(24, 11) = 0.007469
        m_fCurrentExchange(24, 12) = 0.00164
        m_fCurrentExchange(24, 13) = 0.035069
        m_fCurrentExchange(24, 14) = 0.576486
        m_fCurrentExchange(24, 15) = 0.002274
        m_fCurrentExchange(24, 16) = 0.023168
        m_fCurrentExchange(24, 17) = 0.006134
        m_fCurrentExchange(24, 18) = 0.209537
        m_fCurrentExchange(24, 19) = 0.004519
        m_fCurrentExchange(24, 20) = 0.001523
        m_fCurrentExchange(24, 21) = 0.00676
        m_fCurrentExchange(24, 22) = 0.004006
        m_fCurrentExchange(24, 23) = 0.036482
        m_fCurrentExchange(24, 24) = 1.0
        m_fCurrentExchange(24, 25) = 0.007684
        m_fCurrentExchange(25, 0) = 0.139022
        m_fCurrentExchange(25, 1) = 0.107116
        m_fCurrentExchange(25, 2) = 16.78996
        m_fCurrentExchange(25, 3) = 0.070546
        m_fCurrentExchange(25, 4) = 0.163779
        m_fCurrentExchange(25, 5) = 0.178426
        m_fCurrentExchange(25, 6) = 1.079999
        m_fCurrentExchange(25, 7) = 0.173
        m_fCurrentExchange(25, 8) = 1.084991
        m_fCurrentExchange(25, 9) = 6.143421
        m_fCurrentExchange(25, 10) = 1.525015
        m_fCurrentExchange(25, 11) = 0.971923
        m_fCurrentExchange(25, 12) = 0.213392
        m_fCurrentExchange(25, 13) = 4.563714
        m_fCurrentExchange(25, 14) = 75.02151
        m_fCurrentExchange(25, 15) = 0.295915
        m_fCurrentExchange(25, 16) = 3.015038
        m_fCurrentExchange(25, 17) = 0.798313
        m_fCurrentExchange(25, 18) = 27.26832
        m_fCurrentExchange(25, 19) = 0.588077
        m_fCurrentExchange(25, 20) = 0.198172
        m_fCurrentExchange(25, 21) = 0.879675
        m_fCurrentExchange(25, 22) = 0.521274
        m_fCurrentExchange(25, 23) = 4.747613
        m_fCurrentExchange(25, 24) = 130.1358
        m_fCurrentExchange(25, 25) = 1.0
    End Sub

    ''' <summary>
    ''' Parses a downloaded page into a new rate table and swaps it in only if it is complete. The
    ''' rates are the text between the markers "start" and "stop", with rows separated by "^" and
    ''' values by ","; the text between "stop" and "timestamp" becomes the rate label. Anything
    ''' other than exactly 26 rows of 26 values leaves the current table and label unchanged and
    ''' shows a failure message.
    ''' </summary>
    Private Sub setExchangeRate(ByVal sWeb As String)
        Dim j As Integer
        Dim index1 As Integer
        Dim index2 As Integer
        Dim index3 As Integer

        index1 = sWeb.IndexOf("start")
        index2 = sWeb.IndexOf("stop")
        index3 = sWeb.IndexOf("timestamp")
        ' IndexOf returns -1 for a missing marker, so a page without "start" is rejected, as is
        ' one where "stop" is not past position 1000 or "timestamp" is not at least seven
        ' characters after it.
        If (index1 >= 0 And index2 > 1000 And index3 > (index2 + 6)) Then
            ' Skips the five letters of "start" plus one separator character; the next line
            ' likewise skips "stop" plus one.
            Dim sAllCurrency As String = sWeb.Substring(index1 + 6, (index2 - (index1 + 6)))
            Dim stamp As String = sWeb.Substring(index2 + 5, (index3 - (index2 + 5)))

            Dim nSize As Integer = 0
            ' Parsed into a fresh local table, so a failed or partial parse never changes
            ' m_fCurrentExchange.
            Dim fExchange(25, 25) As Double
            Dim c2 As Integer
            Dim token As String, v As String

            j = 0
            Dim t1 As Tokenizer = New Tokenizer()
            t1.init(sAllCurrency)
            t1.setSeparator("^")
            token = t1.nextToken()
            ' One pass per row. The loop stops at the first empty token or once 26 rows are read,
            ' so j ends at 26 at most.
            While (Len(token) > 0)
                If j > 25 Then
                    Exit While
                End If
                c2 = 0

                ' get currency list
                Dim t2 As Tokenizer = New Tokenizer()
                t2.init(token)
                t2.setSeparator(",")
                v = t2.nextToken()

                While (Len(v) > 0)
                    ' At most 26 values are read per row and any further ones are ignored; nSize
                    ' counts every value stored, across all rows.
                    If c2 > 25 Then
                        Exit While
                    End If
                    fExchange(j, c2) = Convert.ToDouble(v)
                    c2 = c2 + 1
                    nSize = nSize + 1
                    ' get currency from list
                    v = t2.nextToken()
                End While
                j = j + 1
                token = t1.nextToken()
            End While
            ' Since a row holds at most 26 values, 26 rows together with 676 values mean every row
            ' is full; any shortfall fails the update.
            If (j <> 26 Or nSize <> 26 * 26) Then
                MessageBox.Show("Update exchange rate failed" & vbCrLf)
            Else
                ' The array reference is replaced in one assignment, so conversions see either the
                ' old table or the complete new one, never a mix.
                m_fCurrentExchange = fExchange
                m_sCurrencyDate = stamp
                MessageBox.Show("Updated exchange rate successfully" & vbCrLf)
                lblInfo.Text = "Rate updated: " & m_sCurrencyDate
            End If
        Else
            MessageBox.Show("Update exchange rate failed" & vbCrLf)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Opens the activation prompt; on success DoRegister unlocks conversions immediately.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        DoRegister()
    End Sub

    ''' <summary>
    ''' Downloads the rate page synchronously on the UI thread, under a wait cursor, and hands the
    ''' text to setExchangeRate. Network errors, timeouts and exceptions thrown inside
    ''' setExchangeRate all land in the Catch and show the same failure message; Finally closes the
    ''' response in every case.
    ''' </summary>
    Private Sub MenuItemUpdateCurrency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUpdateCurrency.Click
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader
        Dim sHTML As String
        Dim textEncoding As Encoding

        ' Create the web request.
        request = DirectCast(WebRequest.Create("http://www.zenlerio.example/appweb/sc-info/search.asp?typeid=1"), HttpWebRequest)
        sHTML = ""
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Optionally we can put timeout here
            request.Timeout = 30000  ' 30 sec
            request.KeepAlive = False
            request.Method = "GET"
            request.ContentType = "text/html"

            response = DirectCast(request.GetResponse(), HttpWebResponse)

            ' Decodes the body with code page 1252; the markers and numbers that setExchangeRate
            ' searches for are plain ASCII text.
            textEncoding = Encoding.GetEncoding(1252)
            reader = New StreamReader(response.GetResponseStream(), textEncoding)
            sHTML = reader.ReadToEnd()

            'reset cursor
            Cursor.Current = Cursors.Default


            ' Set UI items to the values retrieved.
            setExchangeRate(sHTML)

            ' The body has already been read in full and parsed, so the request is aborted here.
            request.Abort()

        Catch ex As Exception
            MessageBox.Show("Update exchange rate failed" & vbCrLf)
        Finally
            If Not response Is Nothing Then response.Close()
        End Try
        ' Resets the cursor again so it is also restored after the failure path.
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Shows the About box built by ShowAbout.
    ''' </summary>
    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        ShowAbout()
    End Sub
End Class
