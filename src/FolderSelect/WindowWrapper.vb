' Wraps a raw window handle in an IWin32Window so it can be passed where WinForms expects an owner
' window; the handle is stored and returned unchanged.
Imports System.Windows.Forms
Imports System

Namespace FolderSelect
    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window
        Public Sub New(ByVal handle As IntPtr)
            _hwnd = handle
        End Sub

        Private _hwnd As IntPtr
        Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property
    End Class
End Namespace
