''' <summary>
''' Reads an access-category text file into records and adds each record's first tab-separated field
''' as an ACCESS_CATEGORY element under a new AccessInformation element of a caller-supplied index
''' XML document. LoadBrideliaINIFile refreshes the shared HotLinkConfiguration, whose SetEncodeUTF8
''' flag picks the encoding used to read the file. AccessCategoryFileName and IndexXml must be set
''' before reading and adding. The loaders return 0 on success and negative codes or Err numbers on
''' failure, and most of them also add a message to GetErrMessages.
''' </summary>
Public Class AccessCategorys

    Private AFI As IO.FileInfo
    Private xDF As Xml.XmlDocument
    Private DefXml As DefinitionXML
    Private HLConfig As HotLinkConfiguration = New HotLinkConfiguration
    ''' <summary>
    ''' Holds the non-blank lines of the access-category file in file order, and only
    ''' LoadAccessCategoryFile fills it.
    ''' </summary>
    Private ARecs() As String
    Private ErrMsgs As ErrMessages = New ErrMessages

    Private RegDateTime As Date
    Private IndexDoc As Xml.XmlDocument

    Private Const AccessCategoryTag As String = "ACCESS_CATEGORY"
    Private Const AInfoTag As String = "AccessInformation"

    Sub New()
        xDF = Nothing

    End Sub

    Public Property HotLinkConfig() As HotLinkConfiguration
        Get
            Return Me.HLConfig
        End Get
        Set(ByVal value As HotLinkConfiguration)
            Me.HLConfig = value
        End Set
    End Property

    Public Property IndexXml() As Xml.XmlDocument
        Get
            Return IndexDoc
        End Get
        Set(ByVal value As Xml.XmlDocument)
            IndexDoc = value
        End Set
    End Property

    Public Property DefnitionXml() As DefinitionXML
        Get
            Return Me.DefXml
        End Get
        Set(ByVal value As DefinitionXML)
            Me.DefXml = value
        End Set
    End Property

    Public Property AccessCategoryFileName() As IO.FileInfo
        Get
            Return Me.AFI
        End Get
        Set(ByVal value As IO.FileInfo)
            Me.AFI = value
        End Set
    End Property

    Public ReadOnly Property GetErrMessages() As ErrMessages
        Get
            Return Me.ErrMsgs
        End Get

    End Property

    ''' <summary>
    ''' Maps the INI load result to the return code: 0 passes through, and -1, -2 or any other code
    ''' is returned with a matching message. A missing INI file also gives -1 but adds no message,
    ''' and an exception gives Err.Number.
    ''' </summary>
    Public Function LoadBrideliaINIFile() As Integer

        Dim RtnCd As Integer

        Try

            If IO.File.Exists(basPublisher.BrideliaINIFile) Then

                ' LoadAccessCategoryFile later reads SetEncodeUTF8 from this new instance.
                Me.HotLinkConfig = New HotLinkConfiguration
                Me.HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile

                Dim BrideliaINIRetCode As Integer = HotLinkConfig.LoadINIFile()

                Select Case BrideliaINIRetCode

                    Case 0
                        RtnCd = 0

                    Case -1

                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_ININone & My.Resources.AP_ProcessStop)
                        RtnCd = -1

                    Case -2

                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_ProcessStop)
                        RtnCd = -2

                    Case Else

                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_INILoadError & My.Resources.AP_ProcessStop & My.Resources.AP_C & CStr(BrideliaINIRetCode))
                        RtnCd = BrideliaINIRetCode

                End Select

            Else

                RtnCd = -1

            End If

        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_INILoadError & My.Resources.AP_C & ex.Message)
            RtnCd = Err.Number
        End Try

        Return RtnCd

    End Function

    ''' <summary>
    ''' Only a missing file or malformed XML is caught, shown in a message box and returned as the
    ''' Err number, while other exceptions reach the caller.
    ''' </summary>
    Public Function LoadDefinitionFile(ByVal strDefinitionFile As String) As Integer
        Dim intErr As Integer = 0

        xDF = New Xml.XmlDocument()

        Try
            xDF.Load(strDefinitionFile)
        Catch e As System.IO.FileNotFoundException
            MsgBox(e.Message)
            intErr = Err.Number
        Catch e As System.Xml.XmlException
            MsgBox(e.Message)
            intErr = Err.Number
        End Try

        Return intErr

    End Function

    ''' <summary>
    ''' Reads in UTF-8 when HotLinkConfig.SetEncodeUTF8 is set and in the system default encoding
    ''' otherwise. Returns 0 when records were read, -1 plus a message when the file is absent or
    ''' has no records, and the Err number if anything throws, e.g. when AccessCategoryFileName was
    ''' never set.
    ''' </summary>
    Public Function LoadAccessCategoryFile() As Integer

        Dim RtnCd As Integer

        Try

            If AFI.Exists Then

                Dim cnt As Integer = 0

                Dim accessFilReader As IO.StreamReader
                If HotLinkConfig.SetEncodeUTF8 Then
                    accessFilReader = New IO.StreamReader(AFI.FullName, System.Text.Encoding.UTF8)
                Else
                    accessFilReader = New IO.StreamReader(AFI.FullName, System.Text.Encoding.Default)
                End If
                While True
                    Dim Rec As String
                    Rec = accessFilReader.ReadLine()
                    ' In Visual Basic an empty String equals Nothing, so both end of file and an
                    ' empty line stop the reading, and a whitespace-only line stops it through the
                    ' Else branch. For example, lines A, B, blank, C give ARecs = {A, B}.
                    If Rec = Nothing Then Exit While
                    If Rec.Trim.Length > 0 Then
                        ReDim Preserve ARecs(cnt)
                        ARecs(cnt) = Rec
                        cnt = cnt + 1
                    Else
                        Exit While
                    End If
                End While

                accessFilReader.Close()

                ' RtnCd keeps its default value of 0 on this path, which callers read as success.
                If cnt <> 0 Then
                Else
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoRecordInIndex & My.Resources.AP_PleaseCheck)
                    RtnCd = -1
                    GoTo Fin
                End If
            Else

                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NothingIndexFile & My.Resources.AP_PleaseCheck)
                RtnCd = -1
                GoTo Fin

            End If

        Catch ex As Exception

            RtnCd = Err.Number

        End Try

Fin:

        Return RtnCd

    End Function

    ''' <summary>
    ''' Returns True only when ARecs already holds a first record with non-whitespace text, and a
    ''' Nothing or empty ARecs throws and gives False.
    ''' </summary>
    Private Function CheckAccessRec() As Boolean

        Try

            If ARecs(0).Trim.Length > 0 Then
                Return True
            Else

                If ARecs(0).Trim.Length > 0 Then
                    Return True
                Else
                    Return False
                End If


            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' CheckAccessRec runs before the file is read, so ARecs must already hold records from an
    ''' earlier LoadAccessCategoryFile call, and the file is then read again. Returns False when the
    ''' check or the load fails or anything throws, e.g. when IndexXml was not set.
    ''' </summary>
    Public Function AddAccessCategotyElements() As Boolean

        Dim RtnCd As Boolean = True

        Try

            Dim CmtEle As Xml.XmlElement = IndexDoc.CreateElement(AInfoTag)

            If CheckAccessRec() Then

                Dim intRet As Integer = LoadAccessCategoryFile()

                If intRet = 0 Then
                    Dim j As Integer

                    Dim ele As System.Xml.XmlElement = Nothing
                    Dim naxt As Xml.XmlText

                    For j = 0 To ARecs.Length - 1

                        ele = IndexDoc.CreateElement(AccessCategoryTag)

                        ' The record "A01<tab>Sales" gives the element text A01, and a record
                        ' without a tab is used whole.
                        Dim StrSpl() As String = Split(ARecs(j), ControlChars.Tab)

                        naxt = IndexDoc.CreateTextNode(StrSpl(0))

                        ele.AppendChild(naxt)
                        CmtEle.AppendChild(ele)

                        ele = Nothing

                    Next

                    ' Appending only after the loop means an exception while converting records
                    ' leaves the document untouched.
                    IndexDoc.DocumentElement.FirstChild.AppendChild(CmtEle)

                    RtnCd = True

                Else

                    RtnCd = False
                    GoTo fin

                End If

            Else

                RtnCd = False
                GoTo fin

            End If

        Catch ex As Exception
            RtnCd = False
        End Try

fin:

        Return RtnCd

    End Function

End Class
