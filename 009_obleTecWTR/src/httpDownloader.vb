' Downloads one HTTP resource to a local file on a background thread and reports on it through
' events that echo the tag given to start. start hands work to doStart on a new thread. doStart
' builds the request from the properties, copies the response stream into fileName chunk by chunk,
' and finishes by raising downloadComplete, downloadCancelled or downloadError. A one-second timer
' runs alongside and raises downloadEllapsed with the elapsed seconds and the speed the copy loop
' last stored. Events come from the download thread or the timer's thread, so handlers that touch
' a form must marshal back to it.
Imports System.Net

Public Class httpDownloader

    Public Event downloadAborted(ByVal oDownloadTag As Object)
    Public Event downloadCancelled(ByVal oDownloadTag As Object)
    Public Event downloadComplete(ByVal oDownloadTag As Object, ByVal oFileName As String)
    Public Event downloadError(ByVal oDownloadTag As Object, ByVal oException As Exception)
    Public Event downloadProgress(ByVal oDownloadTag As Object, ByVal oPosition As Long, ByVal oLength As Long)
    Public Event downloadEllapsed(ByVal oDownloadTag As Object, ByVal oTime As Integer, ByVal oSpeed As Integer)

    Private cBlnCancel As Boolean
    Private cTrdDownloadThread As Threading.Thread
    ''' <summary>
    ''' Raises Elapsed every 1000 ms and is started and stopped only by doStart. No synchronizing
    ''' object is set, so its handler runs on a thread-pool thread.
    ''' </summary>
    Private WithEvents cTimEllapse As New Timers.Timer(1000)
    Private cIntStartTick As Integer
    Private cIntCurSpeed As Integer
    Private cObjDownloadTag As Object

    Private cUriDownloadURI As Uri
    Private cStrFileName As String
    Private cLngFileSize As Long
    Private cIntBufferSize As Integer = 1023
    Private cStrReferer As String
    Private cStrUserAgent As String
    ''' <summary>
    ''' In milliseconds and handed to HttpWebRequest.Timeout, so 60000 waits one minute for the
    ''' response.
    ''' </summary>
    Private cIntTimeout As Integer = 60000
    Private cBlnDownloading As Boolean
    ''' <summary>
    ''' Cleared by the first start and by a cancel while idle, and set back nowhere, so each
    ''' instance downloads at most once.
    ''' </summary>
    Private cBlnStartable As Boolean = True
    Private cBlnAuthentication As Boolean
    Private cNClCredentials As System.Net.NetworkCredential
    Private cBlnProxy As Boolean = False
    Private cProProxy As System.Net.WebProxy = System.Net.WebProxy.GetDefaultProxy
    Private cNClProxyCredentials As System.Net.NetworkCredential = System.Net.CredentialCache.DefaultCredentials

    Public Property downloadURI() As Uri
        Set(ByVal Value As Uri)
            cUriDownloadURI = Value
        End Set
        Get
            Return cUriDownloadURI
        End Get
    End Property
    Public Property fileName() As String
        Set(ByVal value As String)
            cStrFileName = value
        End Set
        Get
            Return cStrFileName
        End Get
    End Property
    Public ReadOnly Property fileSize() As Long
        Get
            Return cLngFileSize
        End Get
    End Property
    Public Property bufferSize() As Integer
        Set(ByVal value As Integer)
            cIntBufferSize = value
        End Set
        Get
            Return cIntBufferSize
        End Get
    End Property
    Public Property referer() As String
        Set(ByVal value As String)
            cStrReferer = value
        End Set
        Get
            Return cStrReferer
        End Get
    End Property
    Public Property userAgent() As String
        Set(ByVal value As String)
            cStrUserAgent = value
        End Set
        Get
            Return cStrUserAgent
        End Get
    End Property
    Public Property timeout() As Integer
        Set(ByVal value As Integer)
            cIntTimeout = value
        End Set
        Get
            Return cIntTimeout
        End Get
    End Property
    Public ReadOnly Property downloading() As Boolean
        Get
            Return cBlnDownloading
        End Get
    End Property
    Public ReadOnly Property startable() As Boolean
        Get
            Return cBlnStartable
        End Get
    End Property
    Public Property authentication() As Boolean
        Set(ByVal value As Boolean)
            cBlnAuthentication = value
        End Set
        Get
            Return cBlnAuthentication
        End Get
    End Property
    Public Property credentials() As System.Net.NetworkCredential
        Set(ByVal value As System.Net.NetworkCredential)
            cNClCredentials = value
        End Set
        Get
            Return cNClCredentials
        End Get
    End Property
    Public Property useProxy() As Boolean
        Set(ByVal value As Boolean)
            cBlnProxy = value
        End Set
        Get
            Return cBlnProxy
        End Get
    End Property
    Public Property proxyServer() As System.Net.WebProxy
        Set(ByVal value As System.Net.WebProxy)
            Me.cProProxy = value
        End Set
        Get
            Return Me.cProProxy
        End Get
    End Property
    Public Property proxyCredentials() As System.Net.NetworkCredential
        Set(ByVal value As System.Net.NetworkCredential)
            Me.cNClProxyCredentials = value
        End Set
        Get
            Return Me.cNClProxyCredentials
        End Get
    End Property

    ''' <summary>
    ''' Gives whole seconds since doStart began. The "/" divides as Double and the result is rounded
    ''' to Integer on return: 499 ms gives 0, 1500 ms gives 2, and 2500 ms also gives 2 because the
    ''' rounding is to even.
    ''' </summary>
    Private Function currentSecond() As Integer
        Return (Environment.TickCount - cIntStartTick) / 1000
    End Function
    Private Sub doStart()

        ' New Byte(bufferSize) makes bufferSize + 1 elements, because VB takes the upper index.
        ' Read is asked for bufferSize bytes, so at the default 1023 the array holds 1024 and each
        ' read fills at most 1023.
        Dim cBuffer() As Byte = New Byte(bufferSize) {}
        Dim cFileStream As IO.FileStream = Nothing
        Dim cBytesRead As Integer
        Dim cBytesWritten As Integer
        Dim cInput As IO.Stream = Nothing
        Dim cRequest As HttpWebRequest
        Dim cResponse As HttpWebResponse = Nothing

        Try
            cIntStartTick = Environment.TickCount
            cTimEllapse.Start()

            cRequest = HttpWebRequest.Create(downloadURI)
            With cRequest
                ' With useProxy off, an empty proxy sends the request straight to the host, and
                ' proxyServer and proxyCredentials are not used.
                If useProxy Then
                    .Proxy = proxyServer
                    .Proxy.Credentials = Me.proxyCredentials
                Else
                    .Proxy = GlobalProxySelection.GetEmptyWebProxy
                    .Proxy.Credentials = CType(System.Net.CredentialCache.DefaultCredentials, System.Net.NetworkCredential)
                End If
                .Referer = referer
                .UserAgent = userAgent
                .Timeout = timeout
                ' Server credentials are attached only when authentication is True; setting the
                ' credentials property alone has no effect.
                If authentication Then
                    .Credentials = cNClCredentials
                End If
            End With
            cResponse = cRequest.GetResponse
            ' FileMode.Create replaces any existing file at fileName. A failure here, or in
            ' GetResponse above, goes to the Catch and raises downloadError.
            cFileStream = New IO.FileStream(fileName, IO.FileMode.Create)
            cInput = cRequest.GetResponse.GetResponseStream()
            ' ContentLength is -1 when the server sends no length, and that value reaches fileSize
            ' and the oLength of every progress event.
            cLngFileSize = cResponse.ContentLength
            cBytesRead = cInput.Read(cBuffer, 0, bufferSize)
            Do While cBytesRead > 0
                ' Raised before the chunk is written, so oPosition counts bytes already written:
                ' the first event reports 0 and the last one leaves out the final chunk.
                RaiseEvent downloadProgress(cObjDownloadTag, cBytesWritten, cResponse.ContentLength)
                cFileStream.Write(cBuffer, 0, cBytesRead)
                cBytesWritten += cBytesRead
                cBytesRead = cInput.Read(cBuffer, 0, bufferSize)
                ' Bytes per second since the start, later read by the timer handler. IIf evaluates
                ' both branches, but a Double division by zero does not throw, so while
                ' currentSecond is 0 the speed is 0. For example, 30000 bytes after 1500 ms gives
                ' 30000 / 2 = 15000.
                cIntCurSpeed = IIf(currentSecond = 0, 0, cBytesWritten / currentSecond)
                ' Checked only after a chunk is read, so a cancel waits for the current Read to
                ' return. The partial file is left on disk, closed.
                If cBlnCancel Then
                    cBlnCancel = False
                    cTimEllapse.Stop()
                    cInput.Close()
                    cFileStream.Flush()
                    cFileStream.Close()
                    cBlnDownloading = False
                    RaiseEvent downloadCancelled(cObjDownloadTag)
                    Exit Sub
                End If
            Loop
            ' Reached when Read returns 0. Clearing the flag drops a cancel that came too late for
            ' the loop, such as when the body is empty and the loop never runs, so completion is
            ' reported instead.
            cBlnCancel = False
            cTimEllapse.Stop()
            cInput.Close()
            cFileStream.Flush()
            cFileStream.Close()
            cBlnDownloading = False
            RaiseEvent downloadComplete(cObjDownloadTag, fileName)
        Catch ex As Exception
            cTimEllapse.Stop()
            ' A failed read or file leaves the file, the input and the response open: they are let
            ' go here, and a second failure while closing does not end the download thread.
            Try
                If cFileStream IsNot Nothing Then cFileStream.Close()
                If cInput IsNot Nothing Then cInput.Close()
                If cResponse IsNot Nothing Then cResponse.Close()
            Catch
            End Try
            cBlnDownloading = False
            RaiseEvent downloadError(cObjDownloadTag, ex)
        End Try
    End Sub

    Public Sub start(ByVal iDownloadTag As Object)
        ' A second start, or a start after cancel while idle, is silently ignored.
        If Not startable Then Exit Sub
        cBlnStartable = False
        cObjDownloadTag = iDownloadTag
        cIntCurSpeed = 0
        ' Set before the thread starts, so a cancel from now on is handled inside the loop rather
        ' than raised at once.
        cBlnDownloading = True
        ' A background thread lets the process exit without waiting for a download still in
        ' progress.
        cTrdDownloadThread = New Threading.Thread(AddressOf doStart)
        cTrdDownloadThread.IsBackground = True
        cTrdDownloadThread.Start()
    End Sub
    ''' <summary>
    ''' While a download runs, this only sets the flag that doStart's loop polls. Otherwise it
    ''' blocks any later start and raises downloadCancelled at once on the caller's thread, with the
    ''' last start's tag, or Nothing if start was never called.
    ''' </summary>
    Public Sub cancel()
        cBlnCancel = True
        If Not downloading Then
            cBlnStartable = False
            RaiseEvent downloadCancelled(cObjDownloadTag)
        End If
    End Sub

    ''' <summary>
    ''' Runs once a second alongside the copy loop, so the speed it reports is whatever the loop
    ''' stored most recently.
    ''' </summary>
    Private Sub cTimEllapse_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles cTimEllapse.Elapsed
        RaiseEvent downloadEllapsed(cObjDownloadTag, currentSecond, cIntCurSpeed)
    End Sub
End Class
