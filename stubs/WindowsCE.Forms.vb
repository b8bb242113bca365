' Stand-in for Windows Mobile's Microsoft.WindowsCE.Forms, compiled into the program.
' The device's soft input panel has no counterpart on a desktop, so SetInputMode does nothing here.
Namespace Global.Microsoft.WindowsCE.Forms

    Public Enum InputMode
        Numeric
    End Enum

    Public Class InputModeEditor
        Public Shared Sub SetInputMode(ByVal control As System.Windows.Forms.Control, ByVal mode As InputMode)
        End Sub
    End Class

End Namespace
