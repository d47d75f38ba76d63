''' <summary>
''' Holds one text value, set through Strings, and offers three views of it: stripping quotes and
''' spaces at the ends, removing every double quote, and a per-character pattern check built on the
''' end stripping. Each method returns an empty string or False in place of any exception.
''' </summary>
Public Class TextBridelia
    Private wStrings As String = Nothing

    Public Property Strings As String
        Get
            Return wStrings
        End Get
        Set(value As String)
            wStrings = value
        End Set
    End Property

    ''' <summary>
    ''' Removes at most one double quote from each end, and only when it is the very first or last
    ''' character before trimming. For example, "ab" with a leading space before its opening quote
    ''' keeps that quote and gives "ab.
    ''' </summary>
    Public Function RemoveTrimDQ() As String

        Try
            If wStrings Is Nothing Then Return ""
            Dim ws As String = wStrings
            If ws Is Nothing Or ws.Length = 0 Then Return ""
            If ws(0) = """"c Then
                ws = ws.Substring(1)
                ws = ws.TrimStart
            Else
                ws = ws.TrimStart
            End If

            If ws Is Nothing Or ws.Length = 0 Then Return ""
            If ws.Chars(ws.Length - 1) = """"c Then
                ws = Mid(ws, 1, ws.Length - 1)
                ws = ws.TrimEnd
            Else
                ws = ws.TrimEnd
            End If

            Return ws
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Function RemoveTrimAllDQ() As String
        Try
            Dim ws As String = wStrings
            ' With Or both sides are evaluated, so a Nothing value raises an exception here, and
            ' the Catch returns an empty string.
            If ws Is Nothing Or ws.Length = 0 Then Return ""
            ws = ws.Replace("""", "")
            RemoveTrimAllDQ = ws.Trim
        Catch ex As Exception
            RemoveTrimAllDQ = ""
        End Try
    End Function

    Public Function CheckBrideliaCode() As Boolean
        Try
            ' An empty or all-space value leaves no characters to test, so the method returns
            ' True.
            Dim ws As String = RemoveTrimDQ()
            For i = 0 To ws.Length - 1
                If Not ws(i) Like "[0-9A-Za-z-_]" Then Return False
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
