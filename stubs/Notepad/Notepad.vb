' Stand-in for Windows Notepad, which the program starts to show its Error.txt logs. It shows the
' file it is given on the terminal, in the encoding the program writes it in.
' Mono splits Arguments by shell rules, which drops the backslash in "<folder>\Error.txt"; where the
' path given does not exist, the file whose path has a separator put back at one place is shown.
Imports System.IO
Imports System.Linq
Imports System.Text

Module Notepad
    Function Main(args As String()) As Integer
        Dim given As String = String.Join(" ", args)
        Dim withSeparator = Enumerable.Range(1, Math.Max(given.Length - 1, 0)).Select(Function(i) given.Insert(i, "/"))
        Dim path As String = {given}.Concat(withSeparator).FirstOrDefault(AddressOf File.Exists)
        If path Is Nothing Then
            Console.Error.WriteLine("Notepad: no such file: " & given)
            Return 1
        End If
        Console.WriteLine("==== " & path & " ====")
        Console.Write(File.ReadAllText(path, Encoding.Default))
        Return 0
    End Function
End Module
