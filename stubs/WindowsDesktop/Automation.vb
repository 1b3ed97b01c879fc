' Plain stand-in for the Windows-only UI Automation (UIAutomationClient, UIAutomationTypes),
' which Mono lacks. There is no Windows desktop here: the root element has no windows under it,
' so nothing is ever found and no pattern is invoked.
Namespace System.Windows.Automation
    Public Enum TreeScope
        Element = 1
        Children = 2
        Descendants = 4
    End Enum

    Public Class PropertyCondition
        Public Sub New(ByVal [property] As Object, ByVal value As Object)
        End Sub
    End Class

    Public Class AutomationElement
        Public Shared ReadOnly NameProperty As New Object
        Public Shared ReadOnly RootElement As New AutomationElement
        Public ProcessId As Integer

        Public ReadOnly Property Current As AutomationElement
            Get
                Return Me
            End Get
        End Property

        Public Function FindFirst(ByVal scope As TreeScope, ByVal condition As PropertyCondition) As AutomationElement
            Return Nothing
        End Function

        Public Function GetCurrentPattern(ByVal pattern As Object) As Object
            Throw New InvalidOperationException("No UI Automation pattern without a Windows desktop.")
        End Function
    End Class

    Public Class InvokePattern
        Public Shared ReadOnly Pattern As New Object

        Public Sub Invoke()
        End Sub
    End Class

    Public Class TreeWalker
        Public Shared ReadOnly RawViewWalker As New TreeWalker

        Public Function GetFirstChild(ByVal element As AutomationElement) As AutomationElement
            Return Nothing
        End Function

        Public Function GetNextSibling(ByVal element As AutomationElement) As AutomationElement
            Return Nothing
        End Function
    End Class
End Namespace
