''' <summary>
''' TCP client of the timing server. The connection and the reading run on a background thread,
''' so OuvrirConnexion returns at once. Received text is appended to a buffer that the caller
''' reads with ObtenirBuffer and trims with SupprimerBuffer. Both events are raised on that
''' background thread, except ConnectionChanged raised by FermerConnexion on the caller's thread.
''' </summary>
Public Class ClientTcp
    ''' <summary>
    ''' Raised on every change of link: connected, lost, closed, or an attempt that failed. A
    ''' failed attempt raises it only after PAUSE_ECHEC, so a caller that reopens on each event
    ''' retries at that pace.
    ''' </summary>
    Public Event ConnectionChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DataReceived(ByVal sender As Object, ByVal e As IpEventArgs)

    Const PAUSE_ECHEC As Integer = 1000

    ' _Client is the connection in use. A thread whose client is no longer _Client has been
    ' replaced or closed and stops without raising any event.
    Private _Client As Net.Sockets.TcpClient
    Private _Verrou As New Object
    Private _Buffer As New Text.StringBuilder
    Private _IpDistante As String = ""
    Private _PortDistant As Integer

    Public ReadOnly Property Connecte() As Boolean
        Get
            Dim Client As Net.Sockets.TcpClient = _Client
            Return Client IsNot Nothing AndAlso Client.Connected
        End Get
    End Property

    ''' <summary>Address as given to OuvrirConnexion, e.g. "127.0.0.1".</summary>
    Public ReadOnly Property IpDistante() As String
        Get
            Return _IpDistante
        End Get
    End Property

    Public ReadOnly Property PortDistant() As Integer
        Get
            Return _PortDistant
        End Get
    End Property

    ''' <summary>
    ''' Closes any connection in use, without event, and starts a new one in the background.
    ''' PortLocal 0 lets the system choose the local port.
    ''' </summary>
    Public Sub OuvrirConnexion(ByVal Ip As String, ByVal Port As Integer, ByVal PortLocal As Integer)
        Dim Client As Net.Sockets.TcpClient
        Dim MonThread As Threading.Thread

        Try
            Client = New Net.Sockets.TcpClient(New Net.IPEndPoint(Net.IPAddress.Any, PortLocal))
            SyncLock _Verrou
                If _Client IsNot Nothing Then _Client.Close()
                _Client = Client
                _IpDistante = Ip
                _PortDistant = Port
            End SyncLock

            MonThread = New Threading.Thread(Sub() Recevoir(Client, Ip, Port))
            MonThread.IsBackground = True
            MonThread.Start()
        Catch ex As Exception
            MyTrace.TraceApp.Ecrire(TraceLevel.Warning, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection in use and raises ConnectionChanged. Nothing happens when none is
    ''' open or being opened.
    ''' </summary>
    Public Sub FermerConnexion()
        SyncLock _Verrou
            If _Client Is Nothing Then Exit Sub
            _Client.Close()
            _Client = Nothing
        End SyncLock
        RaiseEvent ConnectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Sends the text as UTF-8. Does nothing while not connected.</summary>
    Public Sub EnvoyerDonnees(ByVal Texte As String)
        Dim Client As Net.Sockets.TcpClient = _Client
        Dim Octets() As Byte

        Try
            If Client Is Nothing OrElse Not Client.Connected Then Exit Sub
            Octets = Text.Encoding.UTF8.GetBytes(Texte)
            Client.GetStream().Write(Octets, 0, Octets.Length)
        Catch ex As Exception
            MyTrace.TraceApp.Ecrire(TraceLevel.Warning, ex)
        End Try
    End Sub

    Public Function ObtenirBuffer() As String
        SyncLock _Buffer
            Return _Buffer.ToString()
        End SyncLock
    End Function

    Public Sub SupprimerBuffer(ByVal Debut As Integer, ByVal Longueur As Integer)
        SyncLock _Buffer
            _Buffer.Remove(Debut, Longueur)
        End SyncLock
    End Sub

    Private Function EnCours(ByVal Client As Net.Sockets.TcpClient) As Boolean
        SyncLock _Verrou
            Return _Client Is Client
        End SyncLock
    End Function

    ''' <summary>
    ''' Background thread of one connection: connects, then appends everything read to the buffer
    ''' until the link ends.
    ''' </summary>
    Private Sub Recevoir(ByVal Client As Net.Sockets.TcpClient, ByVal Ip As String, ByVal Port As Integer)
        Dim Octets(4095) As Byte
        Dim Caracteres(4095) As Char
        Dim Decodeur As Text.Decoder = Text.Encoding.UTF8.GetDecoder()
        Dim Nombre As Integer

        Try
            Client.Connect(Ip, Port)
        Catch ex As Exception
            If Not EnCours(Client) Then Exit Sub
            MyTrace.TraceApp.Ecrire(TraceLevel.Info, ex.Message & " (" & Ip & ":" & Port & ")")
            Threading.Thread.Sleep(PAUSE_ECHEC)
            If EnCours(Client) Then RaiseEvent ConnectionChanged(Me, EventArgs.Empty)
            Exit Sub
        End Try

        If Not EnCours(Client) Then
            Client.Close()
            Exit Sub
        End If
        RaiseEvent ConnectionChanged(Me, EventArgs.Empty)

        Try
            Do
                Nombre = Client.GetStream().Read(Octets, 0, Octets.Length)
                If Nombre = 0 Then Exit Do
                Nombre = Decodeur.GetChars(Octets, 0, Nombre, Caracteres, 0)
                SyncLock _Buffer
                    _Buffer.Append(Caracteres, 0, Nombre)
                End SyncLock
                RaiseEvent DataReceived(Me, New IpEventArgs())
            Loop
        Catch ex As Exception
            If EnCours(Client) Then MyTrace.TraceApp.Ecrire(TraceLevel.Warning, ex)
        End Try

        ' Link lost: the connection is dropped and the change reported, unless it was closed or
        ' replaced meanwhile.
        Client.Close()
        SyncLock _Verrou
            If _Client IsNot Client Then Exit Sub
            _Client = Nothing
        End SyncLock
        RaiseEvent ConnectionChanged(Me, EventArgs.Empty)
    End Sub
End Class
