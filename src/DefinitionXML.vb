' Reads an XML definition file into one string array and count per section: book, page, parts,
' option, search, page attribute and access. LoadDefinitionFile loads the file set through
' DefinitionFileInfo into a shared XmlDocument, then calls the seven section readers in a fixed
' order. Each reader rescans the root element's direct children for its own tag and rebuilds only
' its own array and count. Callers must set DefinitionFileInfo and call LoadDefinitionFile before
' reading the item properties; until then those return Nothing and zero. The book, page and parts
' sections are required, while the other four may be absent.
Option Explicit On
Imports System.Xml

Public Class DefinitionXML
    ''' <summary>
    ''' Set through DefinitionFileInfo; LoadDefinitionFile returns -4 while it is Nothing.
    ''' </summary>
    Private DF As IO.FileInfo = Nothing
    ''' <summary>
    ''' Replaced by a new document on every load, and only meaningful after xDF.Load succeeds, which
    ''' every section reader relies on.
    ''' </summary>
    Private xDF As XmlDocument = Nothing
    ''' <summary>
    ''' Each section array stays Nothing until its first entry is stored, then grows by one slot per
    ''' entry, so after a normal pass its Length equals the matching count field.
    ''' </summary>
    Private BookDFI() As String = Nothing
    Private PageDFI() As String = Nothing
    Private PartsDFI() As String = Nothing
    Private OptionDFI() As String = Nothing
    Private SearchDFI() As String = Nothing
    Private PageAttrDFI() As String = Nothing
    ''' <summary>
    ''' Set True by GetPartsDefItems when a parts item's text is exactly TAG; nothing in this class
    ''' sets it back to False.
    ''' </summary>
    Private PartsTag As Boolean = False
    Private AccessDFI() As String
    Private BookItemCnt As Integer = 0
    Private PageItemCnt As Integer = 0
    Private PartsItemCnt As Integer = 0
    Private OptionItemCnt As Integer = 0
    Private SearchItemCnt As Integer = 0
    Private PageAttrItemCnt As Integer = 0
    Private AccessCategoryCnt As Integer
    Private Const brideliaDefinitionTag As String = "brideliaDefinition"
    Private Const BookDefTag As String = "BOOKDEF"
    Private Const PageDefTag As String = "PAGEDEF"
    Private Const PartsDefTag As String = "PARTSDEF"
    Private Const OptionDefTag As String = "OPTIONDEF"
    Private Const SearchDefTag As String = "SEARCHDEF"
    Private Const AccessDefTag As String = "ACCESSDEF"
    Private Const PageAttrDefTag As String = "PAGEATTRDEF"

    ''' <summary>
    ''' These are compared case-sensitively with XmlNode.Name; ITEM marks entries in every section
    ''' except OPTIONDEF, whose entries are read through NAME and TYPE, and TAGTag is compared with
    ''' item text, not with an element name.
    ''' </summary>
    Private Const ItemTag As String = "ITEM"
    Private Const OptionTag As String = "OPTION"
    Private Const NameTag As String = "NAME"
    Private Const TypeTag As String = "TYPE"
    Private Const TAGTag As String = "TAG"

    Public Property DefinitionFileInfo() As IO.FileInfo
        Get
            Return DF
        End Get
        Set(ByVal value As IO.FileInfo)
            DF = value
        End Set
    End Property
    ''' <summary>
    ''' The array properties hand out the field arrays themselves, so a caller that changes an
    ''' element changes what this object holds until the next load.
    ''' </summary>
    Public ReadOnly Property PageDefitems() As String()
        Get
            Return PageDFI
        End Get
    End Property
    Public ReadOnly Property PartsDefItems() As String()
        Get
            Return PartsDFI
        End Get
    End Property
    Public ReadOnly Property BookDefItems() As String()
        Get
            Return BookDFI
        End Get
    End Property
    Public ReadOnly Property OptionDefItems() As String()
        Get
            Return OptionDFI
        End Get
    End Property
    Public ReadOnly Property SearchDefItems() As String()
        Get
            Return SearchDFI
        End Get
    End Property
    Public ReadOnly Property CheckPartsTag() As Boolean
        Get
            Return PartsTag
        End Get
    End Property
    Public ReadOnly Property PageAttrDefItems() As String()
        Get
            Return PageAttrDFI
        End Get
    End Property
    ''' <summary>
    ''' Each count equals the length of its array, or 0 when that array is Nothing.
    ''' </summary>
    Public ReadOnly Property BookDefItemsCnt() As Integer
        Get
            Return BookItemCnt
        End Get
    End Property
    Public ReadOnly Property PageDefItemsCnt() As Integer
        Get
            Return PageItemCnt
        End Get
    End Property
    Public ReadOnly Property PartsDefItemsCnt() As Integer
        Get
            Return PartsItemCnt
        End Get
    End Property
    Public ReadOnly Property OptionDefItemsCnt() As Integer
        Get
            Return OptionItemCnt
        End Get
    End Property
    Public ReadOnly Property SearchDefItemsCnt() As Integer
        Get
            Return SearchItemCnt
        End Get
    End Property
    Public ReadOnly Property PageAttrItemsCnt() As Integer
        Get
            Return PageAttrItemCnt
        End Get
    End Property
    Public ReadOnly Property AccessDefItems() As String()
        Get
            Return AccessDFI
        End Get
    End Property
    Public ReadOnly Property AccessDefItemsCnt() As Integer
        Get
            Return AccessCategoryCnt
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when every section reader succeeds, -4 when no file was set, -1 when the file does
    ''' not exist or an optional section reader fails, -2 when a book, page or parts section is
    ''' missing or unusable, and -3 when Load throws FileNotFoundException or XmlException; other
    ''' exception types from Load are not caught here.
    ''' </summary>
    Function LoadDefinitionFile() As Integer
        '¥Õ¥¡¥¤¥ëÁ¸ºß
        If Not (DF Is Nothing) Then
            '»ØÄê¥Õ¥¡¥¤¥ë¤Ø¥¢¥¯¥»¥¹¤ÇÆÉ¤ß¹þ¤ß
            xDF = New XmlDocument

            Try
                ' FileInfo.Exists reflects the state cached by the FileInfo object, so a file
                ' removed after that state was read surfaces from Load as FileNotFoundException
                ' and gives -3.
                If DF.Exists Then
                    '¥Õ¥¡¥¤¥ëÀµ¾ïÆÉ¤ß¹þ¤ß
                    xDF.Load(DF.FullName)
                    ' The readers run in this order and stop at the first failure, so every
                    ' section after it keeps the arrays and counts of an earlier load, or Nothing
                    ' and zero on a first load.
                    If GetBookDefItems() <> 0 Then
                        Return -2 'Book¹àÌÜ¥Ç¡¼¥¿¤Ê¤·
                    End If
                    If GetPageDefItems() <> 0 Then
                        Return -2 'Page¹àÌÜ¥Ç¡¼¥¿¤Ê¤·
                    End If
                    If GetPartsDefItems() <> 0 Then
                        Return -2 'Parts¹àÌÜ¥Ç¡¼¥¿¤Ê¤·
                    End If
                    ' These sections are optional: their readers return 0 when the section is
                    ' absent, so -1 here means a section was present but had no child nodes, or
                    ' its read raised an error.
                    If GetOptionDefItems() <> 0 Then
                        Return -1 'OPTION¹àÌÜ
                    End If
                    If GetSearchDefItems() <> 0 Then
                        Return -1 '¸¡º÷MAP¹àÌÜÊ¬Î¬
                    End If
                    If GetPageAttrDefItems() <> 0 Then
                        Return -1 '¥ì¥¤¥¢¥¦¥ÈMAPÊ¬Î¬
                    End If
                    If GetAccessDefItems() <> 0 Then
                        Return -1 '¥¢¥¯¥»¥¹¸¢¸Â¥«¥Æ¥´¥ê
                    End If
                Else
                    ' A file that is set but does not exist gives -1, the same code as an optional
                    ' section failure.
                    Return -1
                End If
                Return 0
            Catch ex As IO.FileNotFoundException
                Return -3
            Catch ex2 As XmlException
                Return -3
            End Try
        Else
            Return -4
        End If
    End Function
    ''' <summary>
    ''' Collects the inner text of every ITEM child under each BOOKDEF element directly below the
    ''' root, returning 0 on success and -1 when no item is found, a BOOKDEF has no child nodes, or
    ''' an error occurs; for example BOOKDEF holding ITEM Title and ITEM Author gives BookDFI Title,
    ''' Author and a count of 2.
    ''' </summary>
    Private Function GetBookDefItems() As Integer
        ' Any runtime error jumps to ERROREXIT, which turns it into -1 and clears Err; the normal
        ' paths all return before reaching that label.
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        ' Resetting first keeps a reload from appending to the previous file's entries.
        BookItemCnt = 0
        BookDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = BookDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = BookItemCnt
                    With BookDefItems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor EachÎã³°½èÍý¤Ç²¦¤ó¤À½èÍý¤Ë¼ÂÁõ¾õ¤Ï¹¹¿·
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                            If i.Name = ItemTag Then
                                '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                                ReDim Preserve BookDFI(tmpcnt)
                                ' InnerText joins the text of all descendants, so any markup
                                ' inside an ITEM is flattened to its text.
                                BookDFI(tmpcnt) = i.InnerText 'ItemNameÉÕ²Á
                                BookItemCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    ' An empty BOOKDEF stops the scan, and the result is -1 whether or not earlier
                    ' BOOKDEF elements already filled the array.
                    r = -1
                    Exit For
                End If
            End If
        Next
        ' A file without BOOKDEF, or whose BOOKDEF holds no ITEM children, leaves the array
        ' Nothing and is rejected.
        If BookDefItems Is Nothing Then
            Return -1
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function
    ''' <summary>
    ''' Same scan as GetBookDefItems applied to PAGEDEF, filling PageDFI and PageItemCnt; a missing
    ''' section or one without ITEM children is likewise an error.
    ''' </summary>
    Private Function GetPageDefItems() As Integer
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        PageItemCnt = 0
        PageDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = PageDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = PageItemCnt
                    With PageDefitems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor EachÎã³°½èÍý¤Ç²¦¤ó¤À½èÍý¤Ë¼ÂÁõ¾õ¤Ï¹¹¿·
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                            If i.Name = ItemTag Then
                                '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                                ReDim Preserve PageDFI(tmpcnt)
                                PageDFI(tmpcnt) = i.InnerText 'ItemNameÉÕ²Á
                                PageItemCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    r = -1
                    Exit For
                End If
            End If
        Next
        If PageDefitems Is Nothing Then
            Return -1
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function
    ''' <summary>
    ''' Same scan applied to SEARCHDEF, but the section is optional, so a file without it returns 0
    ''' with SearchDFI left Nothing.
    ''' </summary>
    Private Function GetSearchDefItems() As Integer
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        SearchItemCnt = 0
        SearchDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = SearchDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = SearchItemCnt
                    With SearchDefItems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor EachÎã³°½èÍý¤Ç²¦¤ó¤À½èÍý¤Ë¼ÂÁõ¾õ¤Ï¹¹¿·
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                            If i.Name = ItemTag Then
                                '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                                ReDim Preserve SearchDFI(tmpcnt)
                                SearchDFI(tmpcnt) = i.InnerText 'ItemNameÉÕ²Á
                                SearchItemCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    r = -1
                    Exit For
                End If
            End If
        Next
        ' Because a Nothing array returns 0 before r is looked at, an empty SEARCHDEF that comes
        ' before any filled one also yields 0, while an empty one after a filled one yields -1.
        If SearchDefItems Is Nothing Then
            Return 0
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function
    ''' <summary>
    ''' Same required-section scan applied to PARTSDEF, additionally flagging PartsTag when an
    ''' item's text is exactly TAG.
    ''' </summary>
    Private Function GetPartsDefItems() As Integer
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        ' PartsTag is not reset alongside the count and array, so a True from an earlier load
        ' survives a reload of a file that lacks the TAG item.
        PartsItemCnt = 0
        PartsDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = PartsDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = PartsItemCnt
                    With PartsDefItems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor EachÎã³°½èÍý¤Ç²¦¤ó¤À½èÍý¤Ë¼ÂÁõ¾õ¤Ï¹¹¿·
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                            If i.Name = ItemTag Then
                                '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                                ReDim Preserve PartsDFI(tmpcnt)
                                PartsDFI(tmpcnt) = i.InnerText 'ItemNameÉÕ²Á

                                ' Exact, case-sensitive comparison: an item reading tag, or TAG
                                ' with surrounding spaces, leaves the flag unchanged.
                                If PartsDFI(tmpcnt) = TAGTag Then
                                    PartsTag = True
                                End If
                                PartsItemCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    r = -1
                    Exit For
                End If
            End If
        Next
        If PartsDefItems Is Nothing Then
            Return -1
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function
    ''' <summary>
    ''' Optional-section scan of ACCESSDEF ITEM children into AccessDFI and AccessCategoryCnt,
    ''' returning 0 when the section is absent.
    ''' </summary>
    Private Function GetAccessDefItems() As Integer
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        AccessCategoryCnt = 0
        AccessDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = AccessDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = AccessCategoryCnt
                    With AccessDefItems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor EachÎã³°½èÍý¤Ç²¦¤ó¤À½èÍý¤Ë¼ÂÁõ¾õ¤Ï¹¹¿·
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                            If i.Name = ItemTag Then
                                '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                                ReDim Preserve AccessDFI(tmpcnt)
                                AccessDFI(tmpcnt) = i.InnerText 'ID
                                AccessCategoryCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    r = -1
                    Exit For
                End If
            End If
        Next
        ' As in GetSearchDefItems, an empty ACCESSDEF only counts as a failure once earlier
        ' ACCESSDEF elements have stored entries.
        If AccessDefItems Is Nothing Then
            Return 0
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function

    'Option¹àÌÜ¼èÆÀ('20)'¤Ç¤Ï¡¢Å¸³«Í½Äê¤¬á³Î¤Ç¤Ê¤¤¤Î¤ÇÅöµÒ¥µ¥Ö¤ÏÊÝÎ¸¤Î¤Þ¤Ü¡£¼ÂºÝÊÑ¹¹³Î¼Â»þ¤Ë¼ÂºÝ»È¤¨¤ë¤«¤â¡¦¡¦
    Private Function GetOptionDefItems() As Integer
        ' Every child of OPTIONDEF is treated as an entry whatever its name; its NAME and TYPE
        ' children are trimmed and stored as name:type, and entries lacking either are skipped
        ' without any error.
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        OptionItemCnt = 0
        OptionDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = OptionDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = OptionItemCnt
                    With OptionDefItems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor Each¤Ç°ìÂÐ¤ÎÁàºî±½Ç½¤òÀ¸¤«¤¹
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖOPTION¡×¤Î¤È¤­
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖOPTION¡×¤Î¤È¤­
                            Dim v_Name As String = ""
                            Dim v_Type As String = ""
                            For Each t As XmlNode In i.ChildNodes
                                Select Case t.Name
                                    Case NameTag
                                        v_Name = t.InnerText
                                    Case TypeTag
                                        v_Type = t.InnerText
                                    Case Else
                                        Exit Select
                                End Select
                            Next

                            ' For example NAME of  Color  with TYPE int stores Color:int, while a
                            ' NAME made only of spaces fails the length test and the entry is
                            ' skipped.
                            If v_Name.Trim.Length > 0 And v_Type.Trim.Length > 0 Then
                                Dim savedata As String = v_Name.Trim & ":" & v_Type.Trim
                                ReDim Preserve OptionDFI(tmpcnt)
                                OptionDFI(tmpcnt) = savedata        'ItemNameÉÕ²Á
                                OptionItemCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    'È÷¹Í¹àÌÜ¤ÎÆâÍÆÌ¤Æþ¤Î¾ì¹ç
                    r = -1
                    Exit For
                End If
            End If
        Next
        ' A missing OPTIONDEF, or one whose entries were all skipped, leaves the array Nothing and
        ' returns 0.
        If OptionDefItems Is Nothing Then
            Return 0
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function
    ''' <summary>
    ''' Optional-section scan of PAGEATTRDEF ITEM children into PageAttrDFI, following the same
    ''' empty-section and Nothing-array rules as GetSearchDefItems.
    ''' </summary>
    Private Function GetPageAttrDefItems() As Integer
        On Error GoTo ERROREXIT
        Dim r As Integer = 0
        PageAttrItemCnt = 0
        PageAttrDFI = Nothing
        'xmlÆâ¤Î³Æ¹àÌÜÃÍ¤ò¼èÆÀ
        Dim eList As XmlNodeList = xDF.DocumentElement.ChildNodes
        Dim WorkItem As XmlNode
        For Each WorkItem In eList
            If WorkItem.Name = PageAttrDefTag Then
                '¥è¥ê¾ÚÄêµÁ¥¢¥¤¥Æ¥àÂ°À­¤¬¤¢¤ë
                If WorkItem.HasChildNodes Then
                    '»ÈÍÑ³Î¼ÂÀßÄê¡¦³Æ¼ï¿äÄê
                    Dim tmpcnt As Integer = PageAttrItemCnt
                    With PageAttrDefItems
                        '¹àÌÜ¤Î²Ã»»¤ÈÉ®ÅÙÍÞÀ©¤Î¤¿¤áFor Each¤Ç°ìÂÐ¤ÎÁàºî±½Ç½¤òÀ¸¤«¤¹
                        For Each i As XmlNode In WorkItem.ChildNodes
                            '¶õ¥Î¡¼¥É¤Ç¤Ê¤¯¡¢¹àÌÜ¤ÎÃÍ¤¬¡ÖITEM¡×¤Î¤È¤­
                            If i.Name = ItemTag Then
                                ReDim Preserve PageAttrDFI(tmpcnt)
                                PageAttrDFI(tmpcnt) = i.InnerText        'ItemNameÉÕ²Á
                                PageAttrItemCnt += 1
                                tmpcnt += 1
                            End If
                        Next
                    End With
                Else
                    'È÷¹Í¹àÌÜ¤ÎÆâÍÆÌ¤Æþ¤Î¾ì¹ç
                    r = -1
                    Exit For
                End If
            End If
        Next
        If PageAttrDefItems Is Nothing Then
            Return 0
        Else
            Return r
        End If
ERROREXIT:
        If Err.Number <> 0 Then
            r = -1
            Err.Clear()
        End If
        Return r
    End Function
End Class
