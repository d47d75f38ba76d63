' Stand-in for Windows Notepad, which the program starts to show its Error.txt logs. It shows the
' file it is given on the terminal, in the encoding the program writes it in.
' Mono splits Arguments by shell rules, which drops the backslash in "<folder>\Error.txt"; where the
' path given does not exist, the file whose path has a separator put back at one place is shown.
Imports System.IO
Imports System.Text

Module Notepad
    Function Main(args As String()) As Integer
        Dim path As String = String.Join(" ", args)
        For i As Integer = 1 To path.Length - 1
            If File.Exists(path) Then Exit For
            If File.Exists(path.Insert(i, "/")) Then path = path.Insert(i, "/")
        Next
        If args.Length = 0 OrElse Not File.Exists(path) Then
            Console.Error.WriteLine("Notepad: no such file: " & String.Join(" ", args))
            Return 1
        End If
        Console.WriteLine("==== " & path & " ====")
        Console.Write(File.ReadAllText(path, Encoding.Default))
        Return 0
    End Function
End Module
