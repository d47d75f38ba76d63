' Stand-in for Windows Notepad, which the program starts to show its Error.txt logs. It shows the
' file it is given on the terminal, in the encoding the program writes it in.
Imports System.IO
Imports System.Text

Module Notepad
    Function Main(args As String()) As Integer
        If args.Length = 0 OrElse Not File.Exists(args(0)) Then
            Console.Error.WriteLine("Notepad: no such file: " & String.Join(" ", args))
            Return 1
        End If
        Console.WriteLine("==== " & args(0) & " ====")
        Console.Write(File.ReadAllText(args(0), Encoding.Default))
        Return 0
    End Function
End Module
