' Hosts the main window of the publishing tool. On load it allows only one running copy unless
' CmdLine is set, makes sure the INI file and the two SVG DTD files exist in the common
' application-data folder, checks the stored license, and sets the localized menu captions.
' HotLinkConfig holds the settings read from the INI file and is swapped for a new instance
' whenever they are reread, so menu state such as the index command is recomputed after each
' reload. Most tool commands first check that the INI file exists, then show their form modally
' and dispose it afterwards.
Imports System.IO
Public Class frmMain

    ''' <summary>
    ''' Current settings; reloads replace this instance instead of changing it, so a reference taken
    ''' earlier keeps the old values.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Named mutex held while this window is open; it stays Nothing when started with CmdLine set,
    ''' which is why FormClosed checks it before closing.
    ''' </summary>
    Private objMutex As System.Threading.Mutex
    Private Sub Button1_Click(sender As Object, e As EventArgs)

        Dim dt As DateTime = DateTime.Now
        Dim dt2 As New DateTime(2005, 12, 11)
        Dim dt3 As New DateTime(2004, 12, 15)
        Dim myTimeSpan As TimeSpan
        myTimeSpan = dt2.Subtract(dt)
        ' DateTime.Compare returns a positive value when the current time is later than dt2, so
        ' the first branch means dt2 lies in the past.
        If DateTime.Compare(dt, dt2) > 0 Then
            '過去です！
        Else
            '未来です！
        End If

    End Sub


#Region "Menu Option Select"
    ''' <summary>
    ''' Shows the settings dialog, then rereads the INI file so the saved values apply to the menus.
    ''' </summary>
    Private Sub HotLinkSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HotLinkSettingToolStripMenuItem.Click
        Try

            Dim SetConfig As New frmHotLinkSet
            SetConfig.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' explicitly.
            SetConfig.Dispose()
            'Update from new setting
            Dim bSuccess As Integer
            ' LoadBrideliaINIFile replaces HotLinkConfig with a new instance, so the values saved by
            ' the dialog take effect here.
            bSuccess = LoadBrideliaINIFile()
            ' Only a result of 0 counts as success; a missing file and any error number both reach
            ' the error message.
            If bSuccess = 0 Then
                HotLinkConfig.INIFileName = BrideliaINIFile
                ' The index item is re-evaluated only when MultiPublisher is off; in
                ' multi-publisher mode its enabled state is left as it was.
                If Not HotLinkConfig.MultiPublisher Then
                    If HotLinkConfig.CheckIndex Then
                        CreateIndexToolStripMenuItem.Enabled = True
                    Else
                        CreateIndexToolStripMenuItem.Enabled = False
                    End If
                End If
            Else
                MessageBox.Show(My.Resources.frmMain_001, My.Resources.AP_OpenError, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        Catch ex As Exception
            ' An exception from the dialog or the reload ends up here, leaving the menu state
            ' unchanged.
            MessageBox.Show(My.Resources.frmMain_002, My.Resources.AP_OpenError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub HotLinkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreatePagesToolStripMenuItem.Click
        Try
            ' The tool form is never constructed when the INI file is absent; the user gets a
            ' notice instead.
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_003, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim ObjCreatePages As New frmCreatePages
            ObjCreatePages.ShowDialog()
            ObjCreatePages.Dispose()


        Catch ex As Exception
            ' The exception text is appended to the localized message so the user sees the
            ' underlying cause.
            MsgBox(My.Resources.frmMain_004 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try

    End Sub
    Private Sub SVGDivideTextNodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SVGDivideTextNodeToolStripMenuItem.Click
        Try
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_003, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim ObjCreateSVG As New frmSVGDivideTextNode
            ObjCreateSVG.ShowDialog()
            ObjCreateSVG.Dispose()

        Catch ex As Exception
            MsgBox(My.Resources.frmMain_004 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try

    End Sub
    Private Sub CreateIndexToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateIndexToolStripMenuItem.Click
        Try
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_005, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim ObjCreateIndex As New frmCreateIndex
            With ObjCreateIndex
                ' Unlike the other tool forms, this one is made resizable with a visible grip but
                ' without minimize or maximize buttons.
                .FormBorderStyle = FormBorderStyle.Sizable
                .SizeGripStyle = SizeGripStyle.Show
                .MinimizeBox = False
                .MaximizeBox = False
                .ShowDialog()
                .Dispose()
            End With
        Catch ex As Exception
            MsgBox(My.Resources.frmMain_006 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try

    End Sub

    Private Sub xCreateFolderBookToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateFolderBookToolStripMenuItem.Click
        Try
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_007, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim FrmCreateBook As New FrmCreateFolderBook
            FrmCreateBook.ShowDialog()
            FrmCreateBook.Dispose()

        Catch ex As Exception
            MsgBox(My.Resources.frmMain_008 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try

    End Sub


#End Region
    Private Sub frmMain_AutoSizeChanged(sender As Object, e As EventArgs) Handles Me.AutoSizeChanged

    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' objMutex is Nothing when CmdLine was set at load or when Load failed before creating it.
        If objMutex IsNot Nothing Then objMutex.Close()
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim vResCode As Integer
            'Culture Setting
            Dim strCurrent As String = My.Application.Culture.Name
            ' Reapplies the current culture name as the UI culture so the My.Resources lookups
            ' below use it.
            My.Application.ChangeUICulture(strCurrent)
            'Check duplicate program
            If CmdLine = False Then
                Me.objMutex = New System.Threading.Mutex(False, "bridelia_Publisher")
                ' WaitOne(0) tests without blocking; False means another process already owns the
                ' mutex, so this copy shows a notice and closes.
                If (Me.objMutex.WaitOne(0, False) = False) Then
                    MessageBox.Show(My.Resources.frmMain_009, My.Resources.frmMain_Title_Publisher, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                    Return
                End If
            End If
            ' LoadBrideliaINIFile returns 0 on success and -1 when the file is missing. Any other
            ' value is the load result or a VB error number.
            vResCode = LoadBrideliaINIFile()
            If vResCode = 0 Then
                'Load from existing setting
                HotLinkConfig.INIFileName = BrideliaINIFile
            Else
                'Create ini file
                Dim mywriter As Object = New StreamWriter(Application.CommonAppDataPath & "\bridelia.ini", False, System.Text.Encoding.Default)
                mywriter.Close()

                ' A new instance discards whatever the earlier load left in HotLinkConfig before
                ' UpdateINIFile writes it out.
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                'Update ini file
                HotLinkConfig.UpdateINIFile()
            End If
            ' Each DTD is copied from the install folder only when it is missing, so an existing
            ' copy is never overwritten. A missing source file throws and is handled by the catch
            ' below, which closes the form.
            If Not IO.File.Exists(Application.CommonAppDataPath & "\svg10.dtd") Then
                IO.File.Copy(My.Application.Info.DirectoryPath & "\svg10.dtd", Application.CommonAppDataPath & "\svg10.dtd")
            End If
            If Not IO.File.Exists(Application.CommonAppDataPath & "\svg11.dtd") Then
                IO.File.Copy(My.Application.Info.DirectoryPath & "\svg11.dtd", Application.CommonAppDataPath & "\svg11.dtd")
            End If
            Me.Text = My.Resources.frmMain_Title_Publisher
            FileToolStripMenuItem.Text = My.Resources.frmMainFileToolStripMenuItem
            EndToolStripMenuItem.Text = My.Resources.frmMainEndToolStripMenuItem
            ToolToolStripMenuItem.Text = My.Resources.frmMainToolToolStripMenuItem
            CreatePagesToolStripMenuItem.Text = My.Resources.frmMainCreatePagesToolStripMenuItem
            CreateIndexToolStripMenuItem.Text = My.Resources.frmMainCreateIndexToolStripMenuItem
            CreateFolderBookToolStripMenuItem.Text = My.Resources.frmMainCreateFolderBookToolStripMenuItem
            OptionToolStripMenuItem.Text = My.Resources.frmMainOptionToolStripMenuItem
            HotLinkSettingToolStripMenuItem.Text = My.Resources.frmMainHotLinkSettingToolStripMenuItem
            HelpToolStripMenuItem.Text = My.Resources.frmMainHelpToolStripMenuItem
            AboutBrideliaPublisherToolStripMenuItem.Text = My.Resources.frmMainAboutBrideliaPublisherToolStripMenuItem
            ' The maintenance menu is enabled and shown only when the user code contains this
            ' literal substring; String.Contains compares case-sensitively.
            If HotLinkConfig.UserCode.Contains("ITCSNK") Then
                MaintenanceToolStripMenuItem.Enabled = True
                MaintenanceToolStripMenuItem.Visible = True
                MaintenanceToolStripMenuItem.Text = "ﾒﾝﾃﾅﾝｽ"
            Else
                MaintenanceToolStripMenuItem.Enabled = False
                MaintenanceToolStripMenuItem.Visible = False
            End If

            ' Or evaluates both sides, so if either SerialNumber or UserCode is Nothing, Trim
            ' throws and the catch below closes the window.
            If HotLinkConfig.SerialNumber.Trim.Length = 0 Or HotLinkConfig.UserCode.Trim.Length = 0 Then
                'License set up
                Dim SetConfig As New frmSerialNumberSet
                SetConfig.ShowDialog()
                'Update from new setting
                HotLinkConfig = Nothing
                ' The configuration is reloaded after the license dialog so the rest of Load works
                ' with what the dialog saved.
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                vResCode = HotLinkConfig.LoadINIFile()
                ' Only OK and Cancel are handled; any other result continues loading without a
                ' message. Me.Close does not leave the handler, so the MultiPublisher check below
                ' still runs.
                Select Case SetConfig.DialogResult
                    Case DialogResult.OK
                        MessageBox.Show(My.Resources.frmMain_010, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case DialogResult.Cancel
                        MessageBox.Show(My.Resources.frmMain_011, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()

                End Select
            Else
                'License existing
                Dim ObjLicence As New SerialNumber
                ObjLicence.LicenseNumber = HotLinkConfig.SerialNumber
                ObjLicence.UserCode = HotLinkConfig.UserCode
                ObjLicence.UserName = HotLinkConfig.UserName
                ObjLicence.CompanyName = HotLinkConfig.CompanyName
                ' Result mapping: 0 continues, -1 to -4 each show their own message, and anything
                ' below -4 shows a common one. Every negative result closes the window, while a
                ' positive result matches no case and loading continues.
                vResCode = ObjLicence.CheckLicenseNumber()
                Select Case vResCode
                    Case 0

                        '正常終了
                    Case -1
                        MessageBox.Show(My.Resources.frmMain_012, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()

                    Case -2
                        MessageBox.Show(My.Resources.frmMain_013, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()

                    Case -3
                        MessageBox.Show(My.Resources.frmMain_014, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()

                    Case -4
                        MessageBox.Show(My.Resources.frmMain_015, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                    Case Is < -4
                        MessageBox.Show(My.Resources.frmMain_016, My.Resources.AP_CheckLicnese, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                End Select
            End If
            ' Load only ever disables the index item here and never enables it.
            If Not HotLinkConfig.MultiPublisher Then
                If Not HotLinkConfig.CheckIndex Then
                    CreateIndexToolStripMenuItem.Enabled = False
                End If

            End If


        Catch ex As Exception
            ' Any startup failure, including the INI creation and the DTD copies, is reported with
            ' one generic message and closes the window.
            MessageBox.Show(My.Resources.frmMain_017, My.Resources.AP_OpenError, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try


    End Sub

    Private Sub EndToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AboutBrideliaPublisherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutBrideliaPublisherToolStripMenuItem.Click
        ' Exceptions from the about box are caught and ignored, so nothing is shown to the user.
        Try
            Dim frmAbout As New frmAboutBoxaftamaPublisher
            frmAbout.ShowDialog()
            frmAbout.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Replaces HotLinkConfig only when the file exists; if the file is missing, the previous
    ''' instance stays in place.
    ''' </summary>
    Private Function LoadBrideliaINIFile() As Integer
        Try
            If File.Exists(BrideliaINIFile) Then
                'Update from new setting
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                Return HotLinkConfig.LoadINIFile()
            Else
                Return -1
            End If
        Catch ex As Exception
            ' Err is filled from the caught exception, so its number becomes the return value;
            ' callers only test it against 0.
            Return Err.Number
        End Try
    End Function

    Private Sub DBBackUpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DBBackUpToolStripMenuItem.Click
        Try
            ' Same guard as the other tool commands, using the same messages as the folder-book
            ' command.
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_007, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim FrmDB As New frmDbBackUp
            FrmDB.ShowDialog()
            FrmDB.Dispose()

        Catch ex As Exception
            MsgBox(My.Resources.frmMain_008 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try
    End Sub

    Private Sub MargeDBToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MargeDBToolStripMenuItem.Click
        Try
            ' Same guard-and-modal pattern as the backup command, with the same messages.
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_007, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim FrmDB As New frmMargeDB
            FrmDB.ShowDialog()
            FrmDB.Dispose()

        Catch ex As Exception
            MsgBox(My.Resources.frmMain_008 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try
    End Sub

    Private Sub MultiPublisherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MultiPublisherToolStripMenuItem.Click
        Try
            ' Clicking only copies the current MultiPublisher setting into the check mark; the
            ' setting itself is not changed here.
            If HotLinkConfig.MultiPublisher Then
                MultiPublisherToolStripMenuItem.Checked = True
            Else
                MultiPublisherToolStripMenuItem.Checked = False
            End If


        Catch ex As Exception
            MsgBox(My.Resources.frmMain_008 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try
    End Sub

    Private Sub HotLinkToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles HotLinkToolStripMenuItem.Click
        Try
            ' Same guard-and-modal pattern as the page creation command, sharing its messages.
            If Not File.Exists(BrideliaINIFile) Then
                MsgBox(My.Resources.frmMain_003, vbExclamation, My.Resources.AP_Check)
                Return
            End If
            Dim ObjCreateJALVOTECBooks As New frmCreateJALVOTECBooks
            ObjCreateJALVOTECBooks.ShowDialog()
            ObjCreateJALVOTECBooks.Dispose()


        Catch ex As Exception
            MsgBox(My.Resources.frmMain_004 & ex.Message, vbCritical, My.Resources.AP_Error)
        End Try
    End Sub
End Class
