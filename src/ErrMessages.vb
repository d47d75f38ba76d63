''' <summary>
''' Keeps error messages in order in a string array that grows by one per Add, also writing each to
''' the console. Clear empties it; GetErrMessages returns the array, or Nothing when empty. Add
''' returns 0 on success, Err.Number on exception.
''' </summary>
Public Class ErrMessages
    Private ErrMessage() As String = Nothing
    Public ReadOnly Property GetErrMessages() As Object
        Get
            Return ErrMessage
        End Get
    End Property
    Public Function Clear() As Integer
        Try
            ErrMessage = Nothing
            Return 0
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    Public Function Add(ByVal NewMessage As String) As Integer
        Try
            Dim i As Integer = If(ErrMessage Is Nothing, 0, ErrMessage.Length)
            ReDim Preserve ErrMessage(i)
            ErrMessage(i) = NewMessage
            Console.WriteLine(NewMessage)
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
End Class
