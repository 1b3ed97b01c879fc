' Stand-in for PresentationCore's System.Windows.Input.Keyboard, which Mono lacks: it answers
' for the Shift and Ctrl keys from WinForms' Control.ModifierKeys.
Namespace System.Windows.Input
    Public NotInheritable Class Keyboard
        Public Shared Function IsKeyDown(ByVal key As Key) As Boolean
            Select Case key
                Case Key.LeftShift, Key.RightShift
                    Return (Control.ModifierKeys And Keys.Shift) = Keys.Shift
                Case Key.LeftCtrl, Key.RightCtrl
                    Return (Control.ModifierKeys And Keys.Control) = Keys.Control
            End Select
            Return False
        End Function
    End Class
End Namespace
