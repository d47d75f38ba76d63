' Handles application startup to offer a batch mode. When the first argument is "-s", the handler
' reads option values into CLPara, cancels the normal form startup and runs page creation through
' frmCreatePages.CmdCreatePage. Any other first argument, or none, leaves CmdLine False and CLPara
' emptied, and the regular user interface starts.
Namespace My
    Partial Class MyApplication
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim cnt As Integer = 0
            Dim ilstInd As Integer = 0
            Dim ilstCnt As Integer = 0

            ' Defaults are reset first so an ordinary launch sees empty paths and no illustration
            ' folders.
            CmdLine = False
            With CLPara
                .PLFolder = ""
                .PLDefinitionXML = ""
                .BookFolder = ""
                .IllustFolder = Nothing
            End With
            If 0 < My.Application.CommandLineArgs.Count Then
                ' The first argument is compared untrimmed, unlike in the option scans below.
                ' Setting e.Cancel stops the main form from opening once the handler returns.
                If My.Application.CommandLineArgs.Item(0) = "-s" Then
                    CmdLine = True
                    e.Cancel = True
                Else
                    Exit Sub
                End If
                ' Each option takes the argument right after it, and only its first occurrence
                ' counts. An option given last yields an empty value. For "-s -x -p d",
                ' PLDefinitionXML becomes "-p".
                For cnt = 0 To My.Application.CommandLineArgs.Count - 1
                    If My.Application.CommandLineArgs.Item(cnt).Trim = "-x" Then
                        If cnt = My.Application.CommandLineArgs.Count - 1 Then
                            CLPara.PLDefinitionXML = ""
                        Else
                            CLPara.PLDefinitionXML = My.Application.CommandLineArgs.Item(cnt + 1).Trim
                        End If
                        Exit For
                    End If
                Next
                For cnt = 0 To My.Application.CommandLineArgs.Count - 1
                    If My.Application.CommandLineArgs.Item(cnt).Trim = "-p" Then
                        If cnt = My.Application.CommandLineArgs.Count - 1 Then
                            CLPara.PLFolder = ""
                        Else
                            CLPara.PLFolder = My.Application.CommandLineArgs.Item(cnt + 1).Trim
                        End If
                        Exit For
                    End If
                Next
                For cnt = 0 To My.Application.CommandLineArgs.Count - 1
                    If My.Application.CommandLineArgs.Item(cnt).Trim = "-b" Then
                        If cnt = My.Application.CommandLineArgs.Count - 1 Then
                            CLPara.BookFolder = ""
                        Else
                            CLPara.BookFolder = My.Application.CommandLineArgs.Item(cnt + 1).Trim
                        End If
                        Exit For
                    End If
                Next
                ' "-i" cannot sit at index 0 because that slot holds "-s", so ilstInd stays 0 only
                ' when the option is absent or given last.
                For cnt = 0 To My.Application.CommandLineArgs.Count - 1
                    If My.Application.CommandLineArgs.Item(cnt).Trim = "-i" Then
                        If cnt = My.Application.CommandLineArgs.Count - 1 Then
                            CLPara.IllustFolder = Nothing
                            Exit For
                        End If
                        ilstInd = cnt + 1
                        Exit For
                    End If
                Next
                If 0 < ilstInd Then
                    ' Every later nonblank argument, flags included, becomes an illustration
                    ' folder, so "-s -i a b -p c" gives IllustFolder = {"a","b","-p","c"}.
                    For cnt = ilstInd To My.Application.CommandLineArgs.Count - 1
                        If 0 < My.Application.CommandLineArgs.Item(cnt).Trim.Length Then
                            ReDim Preserve CLPara.IllustFolder(ilstCnt)
                            CLPara.IllustFolder(ilstCnt) = My.Application.CommandLineArgs.Item(cnt).Trim
                            ilstCnt += 1
                        End If
                    Next
                End If
                ' Page creation runs only on the "-s" path, after all options are parsed, and a
                ' final message then goes to the console.
                Dim cmdPagep As New frmCreatePages
                cmdPagep.CmdCreatePage()
                Console.WriteLine("ｺﾏﾝﾄﾞﾗｲﾝ終了")
            Else
            End If
        End Sub

    End Class


End Namespace
