Namespace AzDOCommon
    ''' <summary>
    ''' Holds a message and stack trace gathered elsewhere, so the exception can report a trace
    ''' other than its own.
    ''' </summary>
    Public Class CustomException
        Inherits Exception

        Private ReadOnly trace As String

        Public Sub New(messageTree As String, stackTrace As String)
            MyBase.New(messageTree)
            trace = stackTrace
        End Sub

        ''' <summary>
        ''' Returns the trace given to the constructor, not the one recorded where this instance was
        ''' thrown.
        ''' </summary>
        Public Overrides ReadOnly Property StackTrace As String
            Get
                Return trace
            End Get
        End Property
    End Class
End Namespace
