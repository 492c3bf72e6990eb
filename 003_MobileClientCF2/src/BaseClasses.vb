' Holds plain data carriers passed with events: two strings and a flag, connection availability
' and state with a reason, or an operation's progress. Option Compare Text makes string
' comparisons here case-insensitive.
Option Compare Text


Public Class ExtendedEventArgs
    Inherits EventArgs

    Public StringArg1 As String
    Public StringArg2 As String
    Public BooleanArg As Boolean

    ''' <summary>
    ''' Neither constructor sets BooleanArg, so it stays False until a caller assigns it.
    ''' </summary>
    Sub New(ByVal string1 As String)
        Me.StringArg1 = string1
    End Sub

    Sub New(ByVal string1 As String, ByVal string2 As String)
        Me.StringArg1 = string1
        Me.StringArg2 = string2
    End Sub

End Class

Public Class ConnectionEventArgs
    Public Available As Boolean
    Public Connected As Boolean
    Public Reason As String
End Class

Public Class ProgressEventArgs
    Inherits EventArgs
    Public OperationName As String
    Public Percentage As Integer
End Class
