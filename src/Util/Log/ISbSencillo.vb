' Declares a text log that callers append lines to, read back whole or clear, with an error flag
' and a change event.
Namespace Util.Log

    Public Interface ISbSencillo

        Event LogChanged As System.EventHandler(Of System.EventArgs)
        Property LogIsMensajeUnError() As Boolean

        Function LogToString() As String
        Sub LogClear()
        ''' <summary>
        ''' Returns a String as well as writing; what that text holds is left to each implementer.
        ''' </summary>
        Function LogWriteLine(ByVal texto As String) As String

    End Interface

End Namespace
