' Stand-in for WPF's System.Windows.Controls.ValidationResult (PresentationFramework), which Mono
' does not have. It holds only what the program uses: the result and its message.
Namespace System.Windows.Controls

    Public Class ValidationResult

        Public Sub New(isValid As Boolean, errorContent As Object)
            Me.IsValid = isValid
            Me.ErrorContent = errorContent
        End Sub

        Public ReadOnly Property IsValid As Boolean

        Public ReadOnly Property ErrorContent As Object

    End Class

End Namespace
