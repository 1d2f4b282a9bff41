Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' The site as the start command serves it (serve.sh: Mono's FastCGI server behind nginx), on a free
''' loopback port, over a fresh database that the site makes from App_Data/Schema.sql and Data.sql.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' Loopback address and free port that serve.sh is started on.
    ''' </summary>
    Public ReadOnly BaseUrl As String
    Private ReadOnly _siteDir As String
    Private ReadOnly _host As Process

    Public Sub New()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs up from the test output directory to the first one holding serve.sh, used as the
        ' root of the sources and the working directory of the server.
        Do Until File.Exists(Path.Combine(root, "serve.sh"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim src As String = Path.Combine(root, "src")
        ' A unique temp directory per fixture, so each run gets its own Store.db.
        _siteDir = Path.Combine(Path.GetTempPath(), "stock-adjustment-site-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(_siteDir, "App_Data"))
        ' Symlinks the config, binaries and SQL scripts, while App_Data itself is a real
        ' directory, so the database is written to the temp directory and not into src.
        For Each item As String In {"web.config", "bin", "App_Data/Schema.sql", "App_Data/Data.sql"}
            Process.Start("ln", "-s " & Path.Combine(src, item) & " " & Path.Combine(_siteDir, item)).WaitForExit()
        Next
        ' Port 0 has the OS assign a free port; the listener is stopped again so the server can
        ' bind it.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port
        _host = Process.Start(New ProcessStartInfo("bash", "serve.sh " & _siteDir & " " & port) With {.WorkingDirectory = root, .UseShellExecute = False})
        ' Polls the sign-in page up to 120 times, 500 ms apart (about 60 s), treating a
        ' WebException as "not up yet".
        For attempt As Integer = 1 To 120
            Try
                Using client As New WebClient()
                    client.DownloadString(BaseUrl & "/Login.aspx")
                End Using
                Exit For
            Catch ex As WebException
                Thread.Sleep(500)
            End Try
        Next
        ' The first signed-in request makes the database.
        Dim page As New PageClient(BaseUrl)
        page.SignIn()
    End Sub

    Public ReadOnly Property DatabasePath As String
        Get
            Return Path.Combine(_siteDir, "App_Data", "Store.db")
        End Get
    End Property

    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As Object
        ' A new connection per call, opened on the file the server writes.
        Using con As New SqliteConnection("Data Source=" & DatabasePath)
            con.Open()
            Using cmd As New SqliteCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    ' Values bind by position as @p0, @p1 and so on, matching the names used in
                    ' the queries.
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Sets the stock adjustment parameter, which the page reads when it opens.</summary>
    Public Sub SetStockAdjustmentParam(ByVal value As String)
        ' Updates every HOSPITAL row.
        Scalar("UPDATE HOSPITAL SET HOC_STOCKADJPARAM = @p0", value)
    End Sub

    Public Function Stock(ByVal itemCode As String, ByVal docNo As String, ByVal docType As String) As Double
        ' Fixed to store ST01, the store SignIn uses by default; CDbl turns a missing line
        ' (ExecuteScalar gives Nothing) into 0.
        Return CDbl(Scalar("SELECT ITN_QTY FROM ITEM_STOCK WHERE ST_CODE = 'ST01' AND IT_CODE = @p0 AND ITC_DOCNO = @p1 AND ITC_DOCTYPE = @p2", itemCode, docNo, docType))
    End Function

    Public Function AdjustmentCount() As Long
        Return CLng(Scalar("SELECT COUNT(*) FROM STOCK_ADJUSTMENT"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Sends SIGTERM to the bash running serve.sh, waits up to 10 s, then deletes the temp
        ' directory; rm -rf removes the symlinks, not the sources they point to.
        Process.Start("kill", "-TERM " & _host.Id).WaitForExit()
        _host.WaitForExit(10000)
        Process.Start("rm", "-rf " & _siteDir).WaitForExit()
    End Sub

End Class

''' <summary>
''' Binds the name "Site" to SiteFixture, which xUnit creates once for the collection and disposes
''' after its last test.
''' </summary>
<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class
