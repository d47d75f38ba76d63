' Builds a SearchInformation block inside an index XML document from a tab-separated search item
' file. The INI settings choose the file encoding, DefXml supplies element names for item fields,
' and the file's lines are loaded into SRecs. AddSearchItemElements then turns record 0 into an
' ID_CATEGORY element and each later record into a SearchItem element. Failures come back as
' return codes, and message text is gathered in ErrMsgs for callers to read through
' GetErrMessages.
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Xml
Public Class SearchItems
    Private SFI As IO.FileInfo
    Private xDF As XmlDocument
    Private DefXml As DefinitionXML
    Private HLConfig As HotLinkConfiguration
    ''' <summary>
    ''' Raw lines of the search item file: index 0 is the category header, and later entries are
    ''' item records.
    ''' </summary>
    Private SRecs() As String
    ''' <summary>
    ''' Messages accumulate across calls, and nothing in this class clears them.
    ''' </summary>
    Private ErrMsgs As ErrMessages
    Private RegDateTime As DateTime
    Private IndexDoc As XmlDocument
    Private Const IDCategoryTag As String = "ID_CATEGORY"
    Private Const SInfoTag As String = "SearchInformation"
    Private Const SItemTag As String = "SearchItem"
    Private Const FromSerialTag As String = "FR_SERIAL"
    Private Const ToSerialTag As String = "TO_SERIAL"

    Sub New()
        HLConfig = New HotLinkConfiguration
        ErrMsgs = New ErrMessages
        xDF = Nothing
    End Sub

    Property HotLinkConfig As HotLinkConfiguration
        Set(value As HotLinkConfiguration)
            HLConfig = value
        End Set
        Get
            Return HLConfig
        End Get
    End Property

    Property IndexXml As XmlDocument
        Set(value As XmlDocument)
            IndexDoc = value
        End Set
        Get
            Return IndexDoc
        End Get
    End Property

    Property DefnitionXml As DefinitionXML
        Set(value As DefinitionXML)
            DefXml = value
        End Set
        Get
            Return DefXml
        End Get
    End Property

    Property SearchItemListFileName As IO.FileInfo
        Set(value As FileInfo)
            SFI = value
        End Set
        Get
            Return SFI
        End Get
    End Property

    Public ReadOnly Property GetErrMessages As ErrMessages
        Get
            Return ErrMsgs
        End Get
    End Property

    Public Function LoadBrideliaINIFile() As Integer
        Dim INIRetValue As Integer

        Try

            ' ** check filename
            If File.Exists(BrideliaINIFile) Then
                ' A fresh configuration replaces any earlier one, including one set through the
                ' HotLinkConfig property.
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
                INIRetValue = HotLinkConfig.LoadINIFile
                ' 0 means loaded, and -1 and -2 get their own messages. Any other code is passed
                ' back unchanged, with the code appended to the message.
                Select Case INIRetValue
                    Case 0
                        Return INIRetValue
                    Case -1
                        ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_ININone + My.Resources.AP_ProcessStop)
                        Return -1
                    Case -2
                        ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_ININotDefined + My.Resources.AP_ProcessStop)
                        Return -2
                    Case Else
                        ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_INILoadError + My.Resources.AP_ProcessStop + My.Resources.AP_C + INIRetValue.ToString)
                        Return INIRetValue
                End Select
            Else
                ' A missing INI file returns -1 without adding a message.
                Return -1
            End If

        Catch exErr As Exception
            ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_INILoadError + My.Resources.AP_C + exErr.Message)
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when loaded. A missing file or malformed XML shows its message and returns -1.
    ''' </summary>
    Public Function LoadDefinitionFile(strDefinitionFile As String) As Integer
        ' xDF is replaced before loading, so a failed load still discards the previous document.
        xDF = New XmlDocument

        Try
            xDF.Load(strDefinitionFile)

        Catch ex As FileNotFoundException
            MsgBox(ex.Message)
            Return -1
        Catch ex As XmlException
            MsgBox(ex.Message)
            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Success has no explicit Return, so the function ends with the Integer default 0, which
    ''' AddSearchItemElements checks for.
    ''' </summary>
    Public Function LoadSearchItemFile() As Integer
        Dim SearchRecCount As Integer

        Try
            If SFI.Exists = True Then
                Dim SR As StreamReader
                Dim SRec As String

                SearchRecCount = 0

                ' The encoding follows the INI setting, so the configuration should be loaded or
                ' assigned before this runs.
                If HotLinkConfig.SetEncodeUTF8 Then
                    SR = New StreamReader(SFI.FullName, Encoding.UTF8)
                Else
                    SR = New StreamReader(SFI.FullName, Encoding.Default)
                End If

                SRec = SR.ReadLine
                ' Reading stops at end of file or at the first blank line. An empty string equals
                ' Nothing here, and a whitespace-only line hits Exit Do, so anything after a blank
                ' line is ignored.
                Do While SRec <> Nothing
                    If SRec.Trim.Length > 0 Then
                        ' The array grows by one slot per kept line, so three kept lines leave
                        ' SRecs with upper bound 2.
                        ReDim Preserve SRecs(SearchRecCount)
                        SRecs(SearchRecCount) = SRec
                        SearchRecCount += 1
                    Else
                        Exit Do
                    End If

                    SRec = SR.ReadLine
                Loop
                SR.Close()

                ' Two or more records are needed: the header plus at least one item. A single
                ' record means only the header was present.
                Select Case SearchRecCount
                    Case 0
                        ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NoRecordInIndex + My.Resources.AP_PleaseCheck)

                        Return -1
                    Case 1
                        ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NoPageDefRecordInIndex + My.Resources.AP_PleaseCheck)

                        Return -1
                    Case Else
                End Select
            Else
                ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NothingIndexFile + My.Resources.AP_PleaseCheck)

                Return -1
            End If

        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + ex.Message)
            Return Err.Number
        End Try
    End Function

    Private Function CheckSearchRec() As Boolean
        Try
            ' Only the first record is tested. If SRecs has not been filled, the index access
            ' throws and the catch returns False.
            If SRecs(0).Trim.Length > 0 Then
                Return True
            End If

            If SRecs(0).Trim.Length > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function AddSearchItemElements() As Boolean
        Dim E1 As XmlElement
        Dim SIExec, PElement As XmlElement
        Dim DBT As XmlText
        Dim i, j As Integer
        Dim SRecFields() As String

        Try
            SIExec = IndexDoc.CreateElement(SInfoTag)
            ' CheckSearchRec runs before LoadSearchItemFile, so SRecs must already hold records
            ' from an earlier load. The reload then refreshes them before they are used.
            If CheckSearchRec() Then
                If LoadSearchItemFile() = 0 Then
                    E1 = IndexDoc.CreateElement(IDCategoryTag)
                    ' The category value is the header's second tab field. A header with no tab
                    ' throws here, and the method returns False.
                    SRecFields = Split(SRecs(0), vbTab)
                    DBT = IndexDoc.CreateTextNode(SRecFields(1))
                    E1.AppendChild(DBT)
                    SIExec.AppendChild(E1)
                    For i = 1 To SRecs.Length - 1
                        PElement = IndexDoc.CreateElement(SItemTag)
                        SRecFields = Split(SRecs(i), vbTab)
                        ' Short records are padded. With three definition names and the record
                        ' "a<tab>b", the array grows to three entries and the last is Nothing,
                        ' which becomes an empty element. Fields beyond the definition count are
                        ' ignored.
                        If SRecFields.Length < DefXml.SearchDefItems.Length Then
                            ReDim Preserve SRecFields(DefXml.SearchDefItems.Length - 1)
                        End If
                        For j = 0 To DefXml.SearchDefItems.Length - 1
                            ' Each child element is named by the definition entry at the same
                            ' position as its field.
                            E1 = IndexDoc.CreateElement(DefXml.SearchDefItems(j))
                            If SRecFields(j) Is Nothing Then
                                DBT = IndexDoc.CreateTextNode("")
                            Else
                                DBT = IndexDoc.CreateTextNode(SRecFields(j))
                            End If
                            E1.AppendChild(DBT)
                            PElement.AppendChild(E1)
                            E1 = Nothing
                        Next
                        SIExec.AppendChild(PElement)
                    Next
                    ' Pagesに対しても、子ノードとする
                    IndexDoc.DocumentElement.FirstChild.AppendChild(SIExec)
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any exception, including an unset IndexDoc or DefXml, yields False without adding a
            ' message.
            Return False
        End Try

    End Function

End Class
