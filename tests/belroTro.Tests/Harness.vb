Imports System.Reflection
Imports belroTro

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up for the tests: a fresh settings file per test, and a timer that answers the
''' program's message boxes and hands its modal forms to the test while they are open.
''' </summary>
Public Module Harness
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.No
    Private ReadOnly Handlers As New Dictionary(Of Type, Action(Of Form))
    Private WithEvents Closer As Timer

    ''' <summary>Points the program at an empty INI in a new folder, as on a first start.</summary>
    Public Function NewWorkFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "belroTroTest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        basPublisher.BrideliaINIFile = Path.Combine(dir, "bridelia.ini")
        ' The defaults that the first start writes.
        Dim defaults As New HotLinkConfiguration
        defaults.INIFileName = basPublisher.BrideliaINIFile
        defaults.UpdateINIFile()
        Messages.Clear()
        Handlers.Clear()
        Answer = DialogResult.No
        If Closer IsNot Nothing Then Closer.Dispose()
        Closer = New Timer With {.Interval = 50}
        Closer.Start()
        Return dir
    End Function

    ''' <summary>Runs the action on a modal form of type T once it is open.</summary>
    Public Sub OnForm(Of T As Form)(action As Action(Of Form))
        Handlers(GetType(T)) = action
    End Sub

    ''' <summary>Clicks a button as the user does, also on a tab page that is not in front.</summary>
    Public Sub Press(button As Button)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    Public Function Config() As HotLinkConfiguration
        Dim c As New HotLinkConfiguration
        c.INIFileName = basPublisher.BrideliaINIFile
        c.LoadINIFile()
        Return c
    End Function

    ''' <summary>Pumps the message loop until the condition holds or the time runs out.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim textField As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(CStr(textField.GetValue(f)))
                f.DialogResult = Answer
            ElseIf Handlers.ContainsKey(f.GetType()) AndAlso f.Visible Then
                Dim act As Action(Of Form) = Handlers(f.GetType())
                Handlers.Remove(f.GetType())
                ' Run outside the tick, so that message boxes the action raises are answered too.
                f.BeginInvoke(act, f)
            End If
        Next
    End Sub
End Module
