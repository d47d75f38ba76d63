Imports belroTro
Imports System.Data.SqlClient
Public Class DbProbe
    <Fact>
    Public Sub Probe()
        NewWorkFolder()
        Dim c = Config()
        c.ComputerName = "127.0.0.1,1433" : c.InstanceCode = "TEST" : c.SQLServerLoginID = "bridelia" : c.SQLServerPassword = "bridelia"
        c.UpdateINIFile()
        Dim db As New brideliaDbConnection
        Assert.Equal(0, db.CanConnectDatabaseUsingBrideliaINI())
        Dim cn = db.GetOpenedConnectionUsingBrideliaINI()
        Dim cmd As New SqlCommand("INSERT INTO PAGEINFO (PAGEID,PDATE,PDATA01) VALUES('P1','" & CStr(Date.Now) & "',N'タイトル')", cn)
        Assert.Equal(1, cmd.ExecuteNonQuery())
        Dim sel As New SqlCommand("SELECT * FROM PAGEINFO WHERE PDATE>=(SELECT MAX(PDATE) FROM PAGEINFO WHERE PAGEID=@PAGEID ) AND PAGEID=@PAGEID", cn)
        sel.Parameters.AddWithValue("@PAGEID", "P1")
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(sel)
        da.Fill(ds)
        Console.WriteLine("ROWS " & ds.Tables(0).Rows.Count & " " & ds.Tables(0).Rows(0)(0).ToString & " " & ds.Tables(0).Rows(0)(2).ToString & " " & ds.Tables(0).Rows(0)(3).ToString)
        Dim s2 As New SqlCommand("SELECT * FROM ILLUSTINFO WHERE ILLUSTINFO.PAGEID=@PAGEID AND ILLUSTINFO.PDATE=@PDATE ORDER BY ILLUSTINFO.ILLUSTID", cn)
        s2.Parameters.AddWithValue("@PAGEID", "P1")
        s2.Parameters.AddWithValue("@PDATE", Date.Now.ToString("yyyy/MM/dd HH:mm:ss"))
        Dim ds2 As New DataSet
        Dim da2 As New SqlDataAdapter(s2)
        da2.Fill(ds2)
        Console.WriteLine("ROWS2 " & ds2.Tables(0).Rows.Count)
        db.CloseConnection()
    End Sub
End Class
