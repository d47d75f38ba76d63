' Generates the JavaScript colorObj function that sets fill and opacity on SVG elements by id, and
' prepares SVG files as work copies under the application's common data folder with their DTD
' references rewritten. CreateWorkSVG copies a source SVG to in.svg, points its SVG 1.0 and 1.1
' DTD URLs at local files and writes the result to out.svg; BackWorkSVG turns local DTD paths back
' into URLs from one file to another. Both pass text through GetTextFileToAray, then a DTD
' rewrite, then CreateWorkTextFile followed by WriteRecsToTextFile, which writes only to a file
' that already exists. The file helpers catch exceptions and report failure as -1 or Nothing.
Option Explicit On
Imports System.Xml
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO

Partial Public Class SVG

    ''' <summary>
    ''' Holds the hot-linked text tags; CreateJSFile reads TextTags(0) to TextTags(Length - 1), so
    ''' Length, not the array's upper bound, sets how many entries count, and it must not exceed the
    ''' array's size.
    ''' </summary>
    Private Structure SVGTextTags
        Dim TextTags() As SVGTextTag
        Dim Length As Integer
    End Structure
    ''' <summary>
    ''' Name and value of one XML attribute, both kept as raw text.
    ''' </summary>
    Private Structure AttributeElement
        Dim name As String
        Dim AttrData As String
    End Structure
    Private Structure TextElementAttrs
        Dim innerText As String
        Dim ElementeName As String
        Dim Attrs() As AttributeElement
    End Structure
    ''' <summary>
    ''' Describes a text element by id, with its own text and attributes and the child elements it
    ''' contains; each child carries its own element name, text and attributes.
    ''' </summary>
    Private Structure TextElementInfo
        Dim id As String
        Dim innerText As String
        Dim Attrs() As AttributeElement
        Dim ChildElemenets() As TextElementAttrs
    End Structure
    Private Structure BoxData
        Dim Width As String
        Dim Height As String
    End Structure
    Private Structure Paras
        Dim Count As Integer
        Dim wParas() As String
    End Structure
    ''' <summary>
    ''' Ellipse geometry kept as the attribute strings cx, cy, rx and ry, not as numbers.
    ''' </summary>
    Private Structure Ellipse
        Dim cx As String
        Dim cy As String
        Dim rx As String
        Dim ry As String
    End Structure

    ''' <summary>
    ''' Per-tag record with position, transform and font settings as strings, plus the XmlNode and
    ''' its XmlDocument; CreateJSFile reads only NodeValue, which becomes part of the element ids in
    ''' the generated script.
    ''' </summary>
    Private Structure SVGTextTag
        Dim Nodeid As String        'IDタグ　　　　　　　　　　　　line number text inner text e.g. g8
        Dim Linkid As String        'Link id tag                   line number text inner text e.g. line426-80
        Dim x As String             'Parameter x tag
        Dim y As String             'Parameter y tag
        Dim matrix() As String      '6 items of matrix.Order is a ,b ,c ,d ,e ,f.Regularry matrix(0),etc.
        Dim FontSize As String
        Dim FontSizeUnit As String
        Dim FontFamily As String
        Dim EllipseData As Ellipse                  'edit  plot location cx,cy,rw,ry
        Dim xNode As XmlNode
        Dim xRoot As XmlDocument

        Dim NodeValue As String
        Dim Hotpoint As Boolean
        Dim Divided As Boolean
        Dim Delete As Boolean
        Dim Marged As Boolean
        Dim Narrowed As Boolean
        Dim AttrLength As Integer
        Dim Attrs() As String
        Dim illustNum As String
    End Structure
    Private Structure TextAddress
        Dim x As String
        Dim y As String
        Dim MatrixPara As String
        Dim Err As Boolean
    End Structure

    ''' <summary>
    ''' Returns the lines of a JavaScript function colorObj(svgdoc, sl, color, opa), or Nothing if
    ''' anything throws. With no hot-linked items it emits a four-line function that styles the
    ''' element whose id is sl, if it exists. Otherwise each distinct NodeValue gets an if or
    ''' else-if branch that tests sl against sidAttr followed by that value, and inside it one
    ''' setAttribute line per occurrence, aimed at ids ending in _a, _b and so on.
    ''' </summary>
    Private Function CreateJSFile() As ArrayList
        Try
            Dim AttrItems As New ArrayList
            Dim SvgItems As New ArrayList

            Dim SepBefore As Boolean
            Dim SepItemGroup As Boolean
            Dim SepItemA As String = ""
            Dim SepItem As String

            Dim divcnt As Integer
            Dim cnt26 As Long
            Dim rem26 As Integer

            Dim wkc As String = "'"
            Dim wkc2 As String = """"

            ' Chr(a + n) gives the letters a to z for n = 1 to 26, since 97 is the character code
            ' of a.
            Const a As Integer = 96

            ' Script fragments: slots 0 and 1 open the first and later branches, 2 ends the test,
            ' 3 to 5 build the final else. In ReWordSentenceG, 0 and 1 wrap a suffixed id and 2
            ' styles sl itself.
            Dim ReWordSentence(0 To 6) As String
            Dim ReWordSentenceG(0 To 3) As String

            'check for attributes
            Dim wColorObj As String = "function colorObj(svgdoc,sl,color,opa){"
            ReWordSentence(0) = "if(sl==" & wkc & sidAttr
            ReWordSentence(1) = "} else if(sl==" & wkc & sidAttr
            ReWordSentence(2) = wkc & ") {"
            ReWordSentence(3) = "} else {"
            ReWordSentence(4) = "}"
            ReWordSentence(5) = "if(svgdoc.getElementById (sl) != null)"
            ReWordSentenceG(0) = "svgdoc.getElementById (" & wkc & sidAttr
            ' Produces ').setAttribute("style", "fill:" + color + ";opacity:" + opa); so color and
            ' opa are joined into the style text when the script runs.
            ReWordSentenceG(1) = wkc & ").setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);"
            ReWordSentenceG(2) = "svgdoc.getElementById (sl).setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);"

            ' Nothing hot-linked: the function just styles sl directly, with no branches.
            If HotLinkedItems.Length = 0 Then
                SvgItems.Add("function colorObj(svgdoc,sl,color,opa){")
                SvgItems.Add("if(svgdoc.getElementById (sl) != null)")
                SvgItems.Add("svgdoc.getElementById (sl).setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);")
                SvgItems.Add("}")
                Return SvgItems
            End If

            ' Duplicates are kept on purpose, since each repeat becomes one more suffixed id in
            ' the same branch.
            For i As Integer = 0 To HotLinkedItems.Length - 1
                AttrItems.Add(HotLinkedItems.TextTags(i).NodeValue)
            Next
            ' Sorting puts equal values next to each other, which the break test below relies on;
            ' a value split up by others would open a second branch with the same test, which the
            ' else-if chain could never reach.
            AttrItems.Sort()

            SvgItems.Add(wColorObj)

            divcnt = 1
            SepItemA = ""
            ' SepItemA holds the previous value for the group break, and SepBefore marks that no
            ' branch is open yet, so the first one starts with if rather than } else if.
            SepBefore = True

            ' Example: NodeValues B, A, A sort to A, A, B and give a branch for sidAttr plus A
            ' with ids ending A_a and A_b, then an else-if branch for sidAttr plus B with an id
            ' ending B_a.
            For Each SepItem In AttrItems
                ' New value: open its branch and restart the occurrence count at 1, so its first
                ' id ends in _a.
                If Not SepItemA = SepItem Then
                    If SepBefore Then
                        SvgItems.Add(ReWordSentence(0) & SepItem & ReWordSentence(2))
                        SepBefore = False
                    Else
                        SvgItems.Add(ReWordSentence(1) & SepItem & ReWordSentence(2))
                    End If
                    SepItemA = SepItem
                    divcnt = 1
                    ' Converts the occurrence count into a letter suffix: 1 to 26 give a to z, 27
                    ' gives aa, 28 ab, 52 gives az (52 \ 26 = 2 with remainder 0, adjusted to 1
                    ' and 26) and 53 gives ba. A remainder of 0 borrows one from the quotient so
                    ' that z stands in for a zero digit.
                    cnt26 = divcnt \ 26
                    rem26 = divcnt Mod 26
                    If cnt26 > 0 And rem26 = 0 Then
                        cnt26 -= 1
                        rem26 = 26
                    End If
                    If cnt26 > 0 Then
                        SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + cnt26) & Chr(a + rem26) & ReWordSentenceG(1))
                    Else
                        SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + rem26) & ReWordSentenceG(1))
                    End If
                Else
                    ' Same value again: count up so the id gets the next suffix, for example the
                    ' third A gives _c.
                    divcnt += 1
                    cnt26 = divcnt \ 26
                    rem26 = divcnt Mod 26
                    If cnt26 > 0 And rem26 = 0 Then
                        cnt26 -= 1
                        rem26 = 26
                    End If
                    If cnt26 > 0 Then
                        SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + cnt26) & Chr(a + rem26) & ReWordSentenceG(1))
                    Else
                        SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + rem26) & ReWordSentenceG(1))
                    End If
                End If
            Next

            ' The final else styles sl itself when it matches none of the listed values; the two
            ' closing braces end that else and then the function.
            SvgItems.Add(ReWordSentence(3))
            SvgItems.Add(ReWordSentence(5))
            SvgItems.Add(ReWordSentenceG(2))
            SvgItems.Add(ReWordSentence(4))
            SvgItems.Add(ReWordSentence(4))
            Return SvgItems
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds the same script as CreateJSFile, but takes its values from the member array
    ''' Me.SvgItems instead of HotLinkedItems. Inside this method the unqualified SvgItems is the
    ''' local output list, which hides that member. A Nothing or empty member array both give the
    ''' plain four-line function.
    ''' </summary>
    Private Function CreateJSFile_back() As ArrayList
        Try
            Dim AttrItems As New ArrayList   '属性格納配列
            Dim SvgItems As New ArrayList   'SVGファイル格納配列

            Dim SepBefore As Boolean        ' A before break
            Dim SepItemGroup As Boolean     'グループ内(false) break内(true)
            Dim SepItemA As String = ""     'ブレイクID
            Dim SepItem As String

            Dim divcnt As Integer           '分割最大数
            Dim cnt26 As Long               '分割数を26で割った商
            Dim rem26 As Integer            '分割数を26で割った余り

            Dim wkc As String = "'"
            Dim wkc2 As String = """"

            Const a As Integer = 96

            Dim ReWordSentence(0 To 6) As String
            Dim ReWordSentenceG(0 To 3) As String

            'check for attributes
            Dim wColorObj As String = "function colorObj(svgdoc,sl,color,opa){"
            ReWordSentence(0) = "if(sl==" & wkc & sidAttr
            ReWordSentence(1) = "} else if(sl==" & wkc & sidAttr
            ReWordSentence(2) = wkc & ") {"
            ReWordSentence(3) = "} else {"
            ReWordSentence(4) = "}"
            ReWordSentence(5) = "if(svgdoc.getElementById (sl) != null)"
            ReWordSentenceG(0) = "svgdoc.getElementById (" & wkc & sidAttr
            ReWordSentenceG(1) = wkc & ").setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);"
            ReWordSentenceG(2) = "svgdoc.getElementById (sl).setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);"

            If Me.SvgItems Is Nothing Then
                SvgItems.Add("function colorObj(svgdoc,sl,color,opa){")
                SvgItems.Add("if(svgdoc.getElementById (sl) != null)")
                SvgItems.Add("svgdoc.getElementById (sl).setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);")
                SvgItems.Add("}")
                Return SvgItems
            End If

            If Me.SvgItems.Length > 0 Then
                'create js
                For Each SepItem In Me.SvgItems
                    AttrItems.Add(SepItem)
                Next
                AttrItems.Sort()

                SvgItems.Add(wColorObj)

                divcnt = 1
                SepItemA = ""
                SepBefore = True

                ' Grouping and suffixes follow CreateJSFile: one branch per distinct value, one
                ' suffixed id per occurrence.
                For Each SepItem In AttrItems
                    If Not SepItemA = SepItem Then
                        If SepBefore Then
                            SvgItems.Add(ReWordSentence(0) & SepItem & ReWordSentence(2))
                            SepBefore = False
                        Else
                            SvgItems.Add(ReWordSentence(1) & SepItem & ReWordSentence(2))
                        End If
                        SepItemA = SepItem
                        divcnt = 1
                        cnt26 = divcnt \ 26
                        rem26 = divcnt Mod 26
                        If cnt26 > 0 And rem26 = 0 Then
                            cnt26 -= 1
                            rem26 = 26
                        End If
                        If cnt26 > 0 Then
                            SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + cnt26) & Chr(a + rem26) & ReWordSentenceG(1))
                        Else
                            SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + rem26) & ReWordSentenceG(1))
                        End If
                    Else
                        divcnt += 1
                        cnt26 = divcnt \ 26
                        rem26 = divcnt Mod 26
                        If cnt26 > 0 And rem26 = 0 Then
                            cnt26 -= 1
                            rem26 = 26
                        End If
                        If cnt26 > 0 Then
                            SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + cnt26) & Chr(a + rem26) & ReWordSentenceG(1))
                        Else
                            SvgItems.Add(ReWordSentenceG(0) & SepItem & "_" & Chr(a + rem26) & ReWordSentenceG(1))
                        End If
                    End If
                Next

                SvgItems.Add(ReWordSentence(3))
                SvgItems.Add(ReWordSentence(5))
                SvgItems.Add(ReWordSentenceG(2))
                SvgItems.Add(ReWordSentence(4))
                SvgItems.Add(ReWordSentence(4))
            Else
                SvgItems.Add("function colorObj(svgdoc,sl,color,opa){")
                SvgItems.Add("if(svgdoc.getElementById (sl) != null)")
                SvgItems.Add("svgdoc.getElementById (sl).setAttribute(" & wkc2 & "style" & wkc2 & ", " & wkc2 & "fill:" & wkc2 & " + color + " & wkc2 & ";opacity:" & wkc2 & " + opa);")
                SvgItems.Add("}")
            End If
            Return SvgItems
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Copies InSvgFile to OutSvgFile as UTF-8 text while turning local DTD paths back into the SVG
    ''' 1.0 and 1.1 DTD URLs. Returns 0 on success and -1 on any failure, including a missing or
    ''' empty input file, because GetTextFileToAray then returns Nothing.
    ''' </summary>
    Private Function BackWorkSVG(ByVal InSvgFile As String, ByVal OutSvgFile As String) As Integer
        Try
            Dim RetI As Integer
            Dim sFI As New FileInfo(InSvgFile)      'input path of target SVG file
            Dim wfI As New FileInfo(OutSvgFile)     'temporary work file for operating SVG file

            Dim wRecs() As String = Nothing     'records of SVG file
            Dim rec As String                      'a records of SVG DOM

            'get rec as text file to wRecs 
            wRecs = GetTextFileToAray(sFI, 1)
            If wRecs Is Nothing Then Return (-1)


            'restore dtd location for SVG file
            wRecs = BackDtdLocation(wRecs)
            If wRecs Is Nothing Then Return (-1)

            'Create work file
            RetI = CreateWorkTextFile(wfI, 1)
            If RetI = 0 Then
                RetI = WriteRecsToTextFile(wfI, 1, wRecs)
                If RetI = 0 Then
                Else
                    Return (-1)
                End If
            Else
                Return (-1)
            End If

            Return (0)

        Catch ex As Exception
            Return (-1)
        End Try
    End Function
    ''' <summary>
    ''' Copies SVGFile to in.svg in the common data folder, clearing read-only flags on old and new
    ''' work files, then writes a copy to out.svg with the SVG 1.0 and 1.1 DTD URLs pointing at
    ''' local files. Returns 0 on success or -1, adding a message to ErrMsgs for exceptions and for
    ''' a read-only copy.
    ''' </summary>
    Private Function CreateWorkSVG(ByVal SVGFile As String) As Integer
        Try
            Dim RetI As Integer
            Dim sFI As New FileInfo(SVGFile)      'input path of target SVG file

            ' Fixed work file names: both files are replaced on every call, and concurrent calls
            ' share them.
            Dim iFI As New FileInfo(System.Windows.Forms.Application.CommonAppDataPath & "\in.svg")      ''input path of worked SVG file
            Dim wfI As New FileInfo(System.Windows.Forms.Application.CommonAppDataPath & "\out.svg")     'temporary work file for operating SVG file
            Dim wRecs() As String = Nothing     'records of SVG file
            Dim rec As String                      'a records of SVG DOM

            Dim fAttr As System.IO.FileAttributes   'check for attributes

            'Set working file
            'check for iFI(STEP1)
            If iFI.Exists Then
                'STEP1 delete work SVG file
                ' check attributes of work SVG file
                fAttr = File.GetAttributes(iFI.FullName)
                ' A read-only file cannot be deleted, so the flag is cleared before Delete; the
                ' console message only notes that it was set.
                If (fAttr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    Console.WriteLine("InSvg読み取り専用属性があります。")
                End If
                ' reset attributes of work SVG file
                File.SetAttributes(iFI.FullName, fAttr And Not FileAttributes.ReadOnly)
                ' remove work SVG file
                iFI.Delete()
            End If
            'check for wfI(STEP2)
            If wfI.Exists Then
                'STEP2 delete work SVG file
                ' check attributes of work SVG file
                fAttr = File.GetAttributes(wfI.FullName)

                If (fAttr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    Console.WriteLine("InSvg読み取り専用属性があります。")
                End If
                ' reset attributes of work SVG file
                File.SetAttributes(wfI.FullName, fAttr And Not FileAttributes.ReadOnly)
                ' remove work SVG file
                wfI.Delete()
            End If
            'STEP3 copy target (sFI) SVG file to work (iFI) file
            If sFI.Exists Then
                sFI.CopyTo(iFI.FullName)
                'reconfirm in SVG file
                fAttr = File.GetAttributes(iFI.FullName)
                If (fAttr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    Console.WriteLine("ｵﾘｼﾞﾅﾙSVGから作業ﾌｧｲﾙへコピーしたﾌｧｲﾙに読み取り専用属性があります。")
                    ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_028 & sFI.FullName)
                End If
                ' reset attributes of work SVG file
                File.SetAttributes(iFI.FullName, fAttr And Not FileAttributes.ReadOnly)
            Else
                ' A missing source returns -1 without adding anything to ErrMsgs.
                Return (-1)     'terminate this function.
            End If


            'get rec as text file to wRecs
            wRecs = Nothing
            wRecs = GetTextFileToAray(iFI, 1)
            If wRecs Is Nothing Then Return (-1)

            'chacge dtd location for SVG file
            'replace SVG10 dtd location
            wRecs = ReplaseDtdLocation(wRecs, Svg10DtdUrl, Svg10Dtd)
            If wRecs Is Nothing Then Return (-1)
            'replace SVG11 dtd location
            wRecs = ReplaseDtdLocation(wRecs, Svg11DtdUrl, Svg11Dtd)
            If wRecs Is Nothing Then Return (-1)

            'Create work file
            RetI = CreateWorkTextFile(wfI, 1)           'FMode 1 UTF8
            If RetI = 0 Then
                RetI = WriteRecsToTextFile(wfI, 1, wRecs)
                If RetI = 0 Then
                Else
                    Return (-1)
                End If
            Else
                Return (-1)
            End If

            Return (0)

        Catch ex As IOException
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & ex.Message)
            Return (-1)
        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & ex.Message)
            Return (-1)
        End Try
    End Function

    ''' <summary>
    ''' Reads a file into an array with one element per line, line terminators removed. FMode 0
    ''' reads with the system ANSI code page and 1 with UTF-8; any other mode, a missing file or an
    ''' exception gives Nothing. An empty file also gives Nothing, because wRecs is allocated only
    ''' when a line is read.
    ''' </summary>
    Private Function GetTextFileToAray(ByVal wFI As FileInfo, ByVal FMode As Integer) As String()
        Try
            Dim frd As StreamReader
            Dim i As Integer
            Dim wRecs() As String = Nothing
            Dim wRec As String
            If System.IO.File.Exists(wFI.FullName) Then
                'Create file reader
                Select Case FMode
                    Case 0  'ANSI
                        frd = New StreamReader(wFI.FullName, System.Text.Encoding.Default)
                    Case 1  'UTF8
                        frd = New StreamReader(wFI.FullName, System.Text.Encoding.UTF8)
                    Case Else
                        Return (Nothing)
                End Select

                'convert SVG file to array wRecs
                i = 0
                Do
                    wRec = frd.ReadLine()
                    If wRec Is Nothing Then
                        Exit Do
                    End If
                    ' The array grows by one element per line, so its upper bound is always the
                    ' number of lines read minus one.
                    ReDim Preserve wRecs(i)
                    wRecs(i) = wRec
                    i += 1
                Loop
                'Close file reader
                frd.Close()
                Return (wRecs)
            End If
            Return (Nothing)
        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Creates the file, or truncates it to zero length, by opening a writer with append False and
    ''' closing it at once. Returns 0, or -1 for an unknown FMode or an exception.
    ''' </summary>
    Private Function CreateWorkTextFile(ByVal wfI As FileInfo, ByVal FMode As Integer) As Integer
        Try
            Dim fwr As StreamWriter

            Select Case FMode
                Case 0
                    'ANSI
                    fwr = New StreamWriter(wfI.FullName, False, System.Text.Encoding.Default)
                Case 1
                    'UTF8
                    fwr = New StreamWriter(wfI.FullName, False, System.Text.Encoding.UTF8)
                Case Else
                    Return (-1)
            End Select
            fwr.Close()
            Return (0)
        Catch ex As Exception
            Return (-1)
        End Try
    End Function
    ''' <summary>
    ''' Overwrites an existing file with one line per element of wRecs, each ended by WriteLine's
    ''' newline. If the file does not exist nothing is written and 0 is still returned, so
    ''' CreateWorkTextFile has to run first. A Nothing wRecs makes the loop throw, which returns -1.
    ''' </summary>
    Private Function WriteRecsToTextFile(ByVal wFI As FileInfo, ByVal FMode As Integer, ByVal wRecs() As String) As Integer
        Try
            Dim frd As StreamReader
            Dim fwr As StreamWriter
            Dim rec As String                      'a records of SVG DOM
            Dim i As Integer
            If System.IO.File.Exists(wFI.FullName) Then
                ''Create file writer
                Select Case FMode
                    Case 0
                        'ANSI
                        fwr = New StreamWriter(wFI.FullName, False, System.Text.Encoding.Default)
                    Case 1
                        'UTF8
                        fwr = New StreamWriter(wFI.FullName)
                    Case Else
                        Return (-1)
                End Select

                For Each rec In wRecs
                    fwr.WriteLine(rec)
                Next
                fwr.Close()
                Return (0)
            End If
            Return (0)
        Catch ex As Exception
            Return (-1)
        End Try
    End Function
    ''' <summary>
    ''' Returns a copy of the lines in which every local svg10.dtd or svg11.dtd path under
    ''' CommonAppDataPath becomes Svg10DtdUrl or Svg11DtdUrl, in every line. It matches those
    ''' literal file names case-sensitively, so it undoes ReplaseDtdLocation only when Svg10Dtd and
    ''' Svg11Dtd are those names. A Nothing input gives Nothing.
    ''' </summary>
    Private Function BackDtdLocation(ByVal wRecs() As String) As String()
        Try
            Dim i As Integer
            Dim c As Integer
            Dim wwRec() As String = Nothing

            c = 0
            ' Assigning to wRec changes only the loop variable, which is why the result is stored
            ' into wwRec.
            For Each wRec As String In wRecs
                If InStr(wRec, System.Windows.Forms.Application.CommonAppDataPath & "\svg10.dtd") > 0 Then
                    wRec = Replace(wRec, System.Windows.Forms.Application.CommonAppDataPath & "\svg10.dtd", Svg10DtdUrl)
                End If
                If InStr(wRec, System.Windows.Forms.Application.CommonAppDataPath & "\svg11.dtd") > 0 Then
                    wRec = Replace(wRec, System.Windows.Forms.Application.CommonAppDataPath & "\svg11.dtd", Svg11DtdUrl)
                End If
                ReDim Preserve wwRec(c)
                wwRec(c) = wRec
                c += 1
            Next
            Return (wwRec)
        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Replaces InStr with CommonAppDataPath, a backslash and OutStr in the first line that
    ''' contains it, every occurrence within that line, and copies all other lines unchanged. Here
    ''' InStr names the parameter, not the VB function, so the test uses the case-sensitive
    ''' String.Contains.
    ''' </summary>
    Private Function ReplaseDtdLocation(ByVal wRecs() As String, ByVal InStr As String, ByVal OutStr As String) As String()
        Dim wRec As String
        Dim i As Integer
        Dim r As Long
        Dim wwRec() As String
        Dim SEGFLG As Boolean

        Try

            i = 0
            r = 0
            SEGFLG = False

            wwRec = Nothing

            For Each wRec In wRecs
                ' SEGFLG stops changes after the first match; with the URL in elements 1 and 4 of
                ' wRecs, only element 1 changes.
                If Not SEGFLG Then
                    If wRec.Contains(InStr) Then
                        wRec = Replace(wRec, InStr, System.Windows.Forms.Application.CommonAppDataPath & "\" & OutStr)
                        SEGFLG = True
                    End If
                End If
                ReDim Preserve wwRec(i)
                wwRec(i) = wRec
                i += 1
            Next
            ' Returning through the function name gives wwRec, which is Nothing when wRecs is
            ' empty; a Nothing wRecs or any exception also returns Nothing.
            ReplaseDtdLocation = wwRec
            Exit Function
        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function

End Class
