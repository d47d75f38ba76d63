Imports belroTro

''' <summary>Made input for the publishing jobs: a definition XML, parts lists and SVG illustrations.</summary>
Public Module JobData

    Public Const Definition As String =
        "<?xml version=""1.0"" encoding=""utf-8""?><brideliaDefinition>" &
        "<BOOKDEF><ITEM>BOOK</ITEM><ITEM>JA_TITLE</ITEM></BOOKDEF>" &
        "<PAGEDEF><ITEM>PAGE</ITEM><ITEM>JA_TITLE</ITEM><ITEM>EN_TITLE</ITEM></PAGEDEF>" &
        "<PARTSDEF><ITEM>Item</ITEM><ITEM>PNum</ITEM><ITEM>JA_NAME</ITEM></PARTSDEF>" &
        "<SEARCHDEF><ITEM>FR_SERIAL</ITEM><ITEM>TO_SERIAL</ITEM></SEARCHDEF></brideliaDefinition>"

    ''' <summary>An SVG 1.0 illustration with one callout text per label, placed by matrix.</summary>
    Public Sub WriteSvg(path As String, ParamArray labels As String())
        Dim body As New Text.StringBuilder
        For i As Integer = 0 To labels.Length - 1
            body.AppendFormat("<text transform=""matrix(1 0 0 1 {0} 40)"" font-size=""10"">{1}</text>", 20 + i * 40, labels(i))
        Next
        File.WriteAllText(path, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf &
            "<!DOCTYPE svg PUBLIC ""-//W3C//DTD SVG 20010904//EN"" ""http://www.w3.org/TR/2001/REC-SVG-20010904/DTD/svg10.dtd"">" & vbLf &
            "<svg xmlns=""http://www.w3.org/2000/svg"" width=""300"" height=""100"">" & body.ToString & "</svg>")
    End Sub

    ''' <summary>Tab-separated lines, in the encoding the program reads parts lists in.</summary>
    Public Sub WriteLines(path As String, ParamArray lines As String())
        File.WriteAllText(path, String.Join(vbCrLf, lines.Select(Function(l) l.Replace("|", vbTab))) & vbCrLf, Text.Encoding.Default)
    End Sub

    ''' <summary>Points the settings at the SQL Server stand-in's database bridelia_{instance}.</summary>
    Public Sub UseDatabase(c As HotLinkConfiguration, instance As String)
        c.ComputerName = "127.0.0.1,1433"
        c.InstanceCode = instance
        c.SQLServerLoginID = "bridelia"
        c.SQLServerPassword = "bridelia"
    End Sub

    ''' <summary>Runs a query on the stand-in and returns its first table.</summary>
    Public Function Query(sql As String) As DataTable
        Dim db As New brideliaDbConnection
        Dim cn As SqlClient.SqlConnection = db.GetOpenedConnectionUsingBrideliaINI()
        Dim ds As New DataSet
        Using da As New SqlClient.SqlDataAdapter(sql, cn)
            da.Fill(ds)
        End Using
        db.CloseConnection()
        Return ds.Tables(0)
    End Function

    ''' <summary>A page ID no earlier run has used, so database rows can be told apart.</summary>
    Public Function NewPageId(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant
    End Function
End Module
