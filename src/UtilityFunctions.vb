Option Explicit On

Public Class UtilityFunctions

    Private Shared SEPARATOR_STRING As String = "------------------------------------------------"
    Private Shared BLANK_STRING As String = ""

    ''' <summary>
    ''' ErrMsgs doubles as the log, so every screen message is also stored there.
    ''' </summary>
    Public Shared Sub WriteMessageToLogAndScreen(text As String, ByRef TextBoxObj As TextBox, ByRef myForm As Form, ByRef ErrMsgs As ErrMessages)
        SetText(text, TextBoxObj, myForm)
        ErrMsgs.Add(text)
    End Sub

    Public Shared Sub WriteSeparatorToLogAndScreen(ByRef TextBoxObj As TextBox, ByRef myForm As Form, ByRef ErrMsgs As ErrMessages)
        WriteMessageToLogAndScreen(SEPARATOR_STRING, TextBoxObj, myForm, ErrMsgs)
    End Sub

    Public Shared Sub WriteBLANKToLogAndScreen(ByRef TextBoxObj As TextBox, ByRef myForm As Form, ByRef ErrMsgs As ErrMessages)
        WriteMessageToLogAndScreen(BLANK_STRING, TextBoxObj, myForm, ErrMsgs)
    End Sub

    ''' <summary>
    ''' A date and time as text for a SQL literal, read the same way by the server under any machine
    ''' culture. The page and illustration rows of one run must get the same text.
    ''' </summary>
    Public Shared Function SqlDateText(value As Date) As String
        Return value.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Delegate Sub SetTextCallback(ByVal [text] As String, ByRef TextBoxObj As TextBox, ByRef myForm As Form)

    ''' <summary>
    ''' From a worker thread, the call is re-sent through myForm.Invoke. It blocks until the UI
    ''' thread has run it, and there it takes the direct branch.
    ''' </summary>
    Public Shared Sub SetText(ByVal [text] As String, ByRef TextBoxObj As TextBox, ByRef myForm As Form)
        If TextBoxObj.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            myForm.Invoke(d, New Object() {[text], TextBoxObj, myForm})
        Else
            ' The newline is written before the text, so each message gets its own line.
            TextBoxObj.AppendText(Environment.NewLine + [text])
        End If
    End Sub

    Public Shared Sub DebugWriteCurrentTimeToScreen(ByVal [text] As String, ByRef TextBoxObj As TextBox, ByRef myForm As Form)
        Dim wDateTime = DateTime.Now
    End Sub
End Class
