Imports Syvivex
Imports Syvivex.MyControls

''' <summary>
''' Stand-in for the timing server that tracking mode talks to, which cannot be had here. It
''' listens on 127.0.0.1 at the port given on the command line (14000 by default, as in
''' Parametres), keeps every client, prints each line a client sends, and sends to every client
''' each line typed on its standard input. The line "circuit FILE.xml" reads a circuit file saved
''' by the program and sends the type-9 frame built from it instead. Frames end with CR LF, in
''' UTF-8. The end of the standard input stops the server.
''' </summary>
Module ServeurChronometrage
    Private _Clients As New List(Of Net.Sockets.TcpClient)
    Private _Encodage As New Text.UTF8Encoding(False)

    Sub Main(ByVal Arguments() As String)
        Dim Port As Integer = 14000
        Dim Ecoute As Net.Sockets.TcpListener
        Dim Ligne As String
        Dim MonThread As Threading.Thread

        If Arguments.Length > 0 Then Port = Integer.Parse(Arguments(0))
        Ecoute = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Port)
        Ecoute.Start()
        Console.WriteLine("Timing server stand-in on 127.0.0.1:" & Port & ". Type a frame (e.g. $1;Race), or circuit FILE.xml.")

        MonThread = New Threading.Thread(Sub() Accepter(Ecoute))
        MonThread.IsBackground = True
        MonThread.Start()

        Ligne = Console.ReadLine()
        Do While Ligne IsNot Nothing
            If Ligne.StartsWith("circuit ") Then
                Ligne = TrameCircuit(Ligne.Substring(8).Trim())
            End If
            If Ligne IsNot Nothing Then Envoyer(Ligne & vbCrLf)
            Ligne = Console.ReadLine()
        Loop
        Ecoute.Stop()
    End Sub

    Private Sub Accepter(ByVal Ecoute As Net.Sockets.TcpListener)
        Dim Client As Net.Sockets.TcpClient
        Dim MonThread As Threading.Thread

        Try
            Do
                Client = Ecoute.AcceptTcpClient()
                SyncLock _Clients
                    _Clients.Add(Client)
                End SyncLock
                Console.WriteLine("+ " & Client.Client.RemoteEndPoint.ToString())
                MonThread = New Threading.Thread(Sub() Lire(Client))
                MonThread.IsBackground = True
                MonThread.Start()
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    ''' <summary>Prints each line the client sends, until it leaves.</summary>
    Private Sub Lire(ByVal Client As Net.Sockets.TcpClient)
        Dim Nom As String = Client.Client.RemoteEndPoint.ToString()
        Dim Lecteur As IO.StreamReader
        Dim Ligne As String

        Try
            Lecteur = New IO.StreamReader(Client.GetStream(), _Encodage)
            Ligne = Lecteur.ReadLine()
            Do While Ligne IsNot Nothing
                Console.WriteLine(Nom & " < " & Ligne)
                Ligne = Lecteur.ReadLine()
            Loop
        Catch ex As Exception
        End Try
        SyncLock _Clients
            _Clients.Remove(Client)
        End SyncLock
        Client.Close()
        Console.WriteLine("- " & Nom)
    End Sub

    Private Sub Envoyer(ByVal Trame As String)
        Dim Octets() As Byte = _Encodage.GetBytes(Trame)

        SyncLock _Clients
            For Each Client As Net.Sockets.TcpClient In _Clients.ToArray()
                Try
                    Client.GetStream().Write(Octets, 0, Octets.Length)
                Catch ex As Exception
                    _Clients.Remove(Client)
                    Client.Close()
                End Try
            Next
            Console.WriteLine("> " & _Clients.Count & " client(s): " & Trame.TrimEnd())
        End SyncLock
    End Sub

    ''' <summary>
    ''' Builds "$9;main count;pit count;main lane closed;clockwise" followed, for each main-lane
    ''' then pit-lane point, by X;Y;Chronometre;Canal;PointDroite;Intitule;Disposition, as
    ''' FormMain.DonneesRecues reads them (invariant culture, the disposition as its number).
    ''' Returns Nothing, after a message, when the file cannot be read.
    ''' </summary>
    Private Function TrameCircuit(ByVal Fichier As String) As String
        Dim MonCircuit As CircuitControl.Circuit
        Dim Trame As Text.StringBuilder
        Dim Culture As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

        MonCircuit = CType(MyFunctions.SerialiserXml.Lire(Fichier, GetType(CircuitControl.Circuit)), CircuitControl.Circuit)
        If MonCircuit Is Nothing Then
            Console.WriteLine("Cannot read the circuit " & Fichier)
            Return Nothing
        End If

        Trame = New Text.StringBuilder("$9;" & MonCircuit.PointsVoiePrincipale.Count & ";" & MonCircuit.PointsVoieStands.Count & ";" & _
                                       MonCircuit.VoiePrincipaleFermer & ";" & MonCircuit.SensHoraire)
        For Each Point As CircuitControl.CircuitPoint In MonCircuit.PointsVoiePrincipale.Concat(MonCircuit.PointsVoieStands)
            Trame.Append(";" & Point.Coordonnee.X.ToString(Culture) & ";" & Point.Coordonnee.Y.ToString(Culture) & ";" & _
                         Point.Chronometre & ";" & Point.Canal & ";" & Point.PointDroite & ";" & Point.Intitule & ";" & CInt(Point.Disposition))
        Next
        Return Trame.ToString()
    End Function
End Module
