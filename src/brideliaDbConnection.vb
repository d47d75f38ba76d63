''' <summary>
''' Opens SQL Server connections with SQL Server authentication from four settings (server,
''' database, login and password), which are set through the properties or copied from the Bridelia
''' INI file by the UsingBrideliaINI methods. The cn field holds the connection made by the latest
''' GetOpenedConnection or CanConnectDatabase call, so CloseConnection acts only on that one.
''' GetOpenedConnection hands the open connection to the caller, while CanConnectDatabase only tests
''' the connection and closes it again before returning.
''' </summary>
Public Class brideliaDbConnection
    Dim cn As SqlClient.SqlConnection

    Private wServerName As String = ""     ' INIファイルの　ComputerName　の値
    Private wDBName As String = ""         ' INIファイルの　InstanceCode　の値の頭にaftama_を付与する
    Private wUserID As String = ""         ' 接続ログインID（INIファイル中、SQLServerLoginID　の値）
    Private wPassword As String = ""       ' パスワード　（INIファイル中、SQLServerPassword　の値）

    Public Function GetOpenedConnectionUsingBrideliaINI() As SqlClient.SqlConnection
        prepareConfigurationFromBrideliaINI()
        Return GetOpenedConnection()
    End Function

    ''' <summary>
    ''' Builds the connection string from the four fields and returns the opened connection, which
    ''' the caller closes, for example through CloseConnection. On any failure it writes the message
    ''' to the console, closes the connection if needed, disposes it and returns Nothing, so callers
    ''' must check for Nothing.
    ''' </summary>
    Public Function GetOpenedConnection() As SqlClient.SqlConnection
        Try
            cn = New SqlClient.SqlConnection

            'SQL Server認証で接続
            cn.ConnectionString = "Data Source = " & wServerName & ";Initial Catalog = " & wDBName & ";User ID = " & wUserID & ";Password = " & wPassword

            '接続を開く
            cn.Open()
            Console.WriteLine("{0}の{1}に接続しました", wServerName, wDBName)
            Return cn
        Catch ex As Exception
            Console.WriteLine("Error! {0}", ex.Message)
            Try
                If cn.State <> ConnectionState.Closed Then
                    cn.Close()
                End If
            Catch ex2 As Exception
                Console.WriteLine("Error! {0}", ex2.Message)
            End Try
            cn.Dispose()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Closes the connection in cn if it is still open and disposes it in the Finally block. Since
    ''' each connect call replaces cn, earlier connections are not touched.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
        Catch ex As Exception
            Console.WriteLine("Error! {0}", ex.Message)
        Finally
            cn.Dispose()
        End Try
    End Sub

    Public Function CanConnectDatabaseUsingBrideliaINI() As Integer
        prepareConfigurationFromBrideliaINI()
        Return CanConnectDatabase()
    End Function

    ''' <summary>
    ''' Returns 0 when a connection with the current settings opens and -1 when opening throws, and
    ''' the connection is closed and disposed either way.
    ''' </summary>
    Public Function CanConnectDatabase() As Integer
        Dim result As Integer = -1

        Try
            cn = New SqlClient.SqlConnection

            'SQL Server認証で接続
            cn.ConnectionString = "Data Source = " & wServerName & ";Initial Catalog = " & wDBName & ";User ID = " & wUserID & ";Password = " & wPassword

            '接続を開く
            cn.Open()
            Console.WriteLine("{0}の{1}に接続しました", wServerName, wDBName)
            result = 0
        Catch ex As Exception
            Console.WriteLine("Error! {0}", ex.Message)
            result = -1
        Finally
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
            cn.Dispose()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Copies ComputerName, InstanceCode, SQLServerLoginID and SQLServerPassword from a
    ''' HotLinkConfiguration loaded from basPublisher.BrideliaINIFile, replacing any values set
    ''' earlier through the properties.
    ''' </summary>
    Private Sub prepareConfigurationFromBrideliaINI()
        Dim CAP As New HotLinkConfiguration
        CAP.INIFileName = basPublisher.BrideliaINIFile
        CAP.LoadINIFile()
        Me.ServerName = CAP.ComputerName
        ' The database name is the instance code with the prefix bridelia_, e.g. InstanceCode X01
        ' gives bridelia_X01.
        Me.DBName = "bridelia_" & CAP.InstanceCode
        Me.UserID = CAP.SQLServerLoginID
        Me.Password = CAP.SQLServerPassword
    End Sub

    Public Property ServerName() As String
        Get
            Return wServerName
        End Get
        Set(ByVal Value As String)
            wServerName = Value
        End Set
    End Property

    Public Property DBName() As String
        Get
            Return wDBName
        End Get
        Set(ByVal Value As String)
            wDBName = Value
        End Set
    End Property

    Public Property UserID() As String
        Get
            Return wUserID
        End Get
        Set(ByVal Value As String)
            wUserID = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return wPassword
        End Get
        Set(ByVal Value As String)
            wPassword = Value
        End Set
    End Property


    ''' <summary>
    ''' Connects with fixed settings. The locals named wServerName and wDBName hide the fields of
    ''' the same names, so the configured settings are not used here, though cn is still overwritten
    ''' and disposed.
    ''' </summary>
    Private Sub ConnectWithSQLServerAuthentication()
        Try
            'SQL Server認証で接続
            Dim wServerName As String = "192.168.1.11"
            Dim wDBName As String = "bridelia_SAMPLE"
            Dim u As String = "bridelia"
            Dim p As String = "<password>"

            cn = New SqlClient.SqlConnection

            cn.ConnectionString = "Data Source = " & wServerName & ";Initial Catalog = " & wDBName & ";User ID = " & u & ";Password = " & p

            '接続を開く
            cn.Open()
            Console.WriteLine("{0}の{1}に接続しました", wServerName, wDBName)
        Catch ex As Exception
            Console.WriteLine("Error! {0}", ex.Message)
        Finally
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
            cn.Dispose()
        End Try
    End Sub
End Class
