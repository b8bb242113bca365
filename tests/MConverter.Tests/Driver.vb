Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives Form1 as a user does, and answers the modal dialogs that it opens
Public Module Driver

    ' Runs action; each message box that comes up meanwhile is read and closed,
    ' each input box gets answer typed in and OK pressed. Returns their texts.
    Public Function Answering(ByVal action As Action, Optional ByVal answer As String = "") As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub(sender, e)
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If field IsNot Nothing Then
                                           texts.Add(CStr(field.GetValue(f)))
                                           f.Close()
                                       ElseIf f.AcceptButton IsNot Nothing Then
                                           texts.Add(f.Controls.OfType(Of Label)().First().Text)
                                           f.Controls.OfType(Of TextBox)().First().Text = answer
                                           CType(f.AcceptButton, Button).PerformClick()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    ' Starts the program; messages gets what the start said
    Public Function Start(ByRef messages As List(Of String)) As MConverter.Form1
        Dim form As New MConverter.Form1()
        messages = Answering(Sub() form.Show())
        Return form
    End Function

    Public Function Start() As MConverter.Form1
        Return Start(New List(Of String))
    End Function

    ' A fresh install: no settings at all
    Public Sub FreshInstall()
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\MCCM103", False)
    End Sub

    Public Function Setting(ByVal name As String) As String
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MCCM103\GENERAL")
        If key Is Nothing Then
            Return Nothing
        End If
        Using key
            Return CStr(key.GetValue(name))
        End Using
    End Function

    Public Sub Choose(ByVal form As MConverter.Form1, ByVal catalog As String, ByVal unitFrom As String, ByVal unitTo As String, ByVal value As String)
        form.cboCatalog.SelectedItem = catalog
        form.cboFrom.SelectedItem = unitFrom
        form.cboTo.SelectedItem = unitTo
        form.txtValue.Text = value
    End Sub

End Module
