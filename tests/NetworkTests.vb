Imports Tracking
Imports Syvivex.MyControls

''' <summary>
''' Tracking mode on FormMain's default instance, against TcpListeners of the test
''' on 127.0.0.1 standing for the timing servers.
''' </summary>
Public Class NetworkTests

    ' Three loops on a closed square: three sectors.
    Const TRAME_CIRCUIT As String = "$9;4;0;True;True;0;0;1;1;True;;2;400;0;1;2;True;;2;400;400;1;3;True;;2;0;400;0;0;True;;2"
    ' The same with a pit lane and its loops (1, 4) and (1, 5), rejoining the main lane after its last loop.
    Const TRAME_CIRCUIT_STANDS As String = "$9;4;4;True;True;0;0;1;1;True;;2;400;0;1;2;True;;2;400;400;1;3;True;;2;0;400;0;0;True;;2;350;400;0;0;True;;2;300;450;1;4;True;;2;50;450;1;5;True;;2;0;300;0;0;True;;2"

    ' One timing server: accepts the latest connection, reads what it sends, sends frames.
    Private Class Serveur
        Private ReadOnly Ecoute As Net.Sockets.TcpListener
        Private Client As Net.Sockets.TcpClient
        Private Lu As String = ""

        Public Sub New(Optional Port As Integer = 0)
            Ecoute = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Port)
            Ecoute.Start()
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(Ecoute.LocalEndpoint, Net.IPEndPoint).Port
            End Get
        End Property

        Public Function Recu() As String
            If Ecoute.Pending() Then
                Client = Ecoute.AcceptTcpClient()
                Lu = ""
            End If
            If Client IsNot Nothing AndAlso Client.Available > 0 Then
                Dim Octets(Client.Available - 1) As Byte
                Client.GetStream().Read(Octets, 0, Octets.Length)
                Lu &= System.Text.Encoding.UTF8.GetString(Octets)
            End If
            Return Lu
        End Function

        Public Sub Envoyer(ParamArray Trames() As String)
            Dim Octets = System.Text.Encoding.UTF8.GetBytes(String.Join(vbCrLf, Trames) & vbCrLf)
            Client.GetStream().Write(Octets, 0, Octets.Length)
        End Sub

        Public Sub Arreter()
            If Client IsNot Nothing Then Client.Close()
            Ecoute.Stop()
        End Sub
    End Class

    ' Pumps the window's messages until the condition holds (10 s at most).
    Private Shared Sub Attendre(Condition As Func(Of Boolean))
        Dim Limite = Date.Now.AddSeconds(10)
        Do Until Condition() OrElse Date.Now > Limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(Condition())
    End Sub

    ' Shows FormMain in tracking mode towards the servers given (the second one may be absent).
    Private Shared Function Ouvrir(Port As Integer, Optional Port2 As Integer = 0) As FormMain
        Dim Principale As FormMain = Tracking.My.MyProject.Forms.FormMain
        With Principale.MesParametres
            .ModeSuiviVehicule = True
            .AdresseIp = "127.0.0.1"
            .Port = Port
            .AdresseIp2 = If(Port2 = 0, "0.0.0.0", "127.0.0.1")
            .Port2 = If(Port2 = 0, 14000, Port2)
            .AfficherDrapeauxSecteurs = True
            .AfficherPositionVehicules = True
            .RepertoireLogs = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "NetworkTests", Guid.NewGuid().ToString("N"))).FullName
        End With
        Principale.Show()
        Return Principale
    End Function

    ' Detaches and closes both links, then drops the default instance.
    Private Shared Sub Fermer()
        Dim Principale As FormMain = Tracking.My.MyProject.Forms.FormMain
        Dim Clients = {Principale.MonClientTcp, Principale.MonClientTcp2}
        Principale.MonClientTcp = Nothing
        Principale.MonClientTcp2 = Nothing
        For Each Client In Clients
            Client.FermerConnexion()
        Next
        Tracking.My.MyProject.Forms.FormMain = Nothing
    End Sub

    Private Shared Function Champ(Controle As CircuitControl, Nom As String) As Object
        Return GetType(CircuitControl).GetField(Nom, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Controle)
    End Function

    ' Connection: connects, shows the link, sends $1, and follows Options to another server.
    <Fact>
    Public Sub Connexion_envoie_1_et_suit_les_options()
        Dim Serveur1 As New Serveur, Serveur2 As New Serveur
        Try
            Dim Principale = Ouvrir(Serveur1.Port)
            Attendre(Function() Serveur1.Recu() = "$1" & vbCrLf)
            Attendre(Function() Principale.MonClientTcp.Connecte)
            Assert.Equal("127.0.0.1:" & Serveur1.Port, Principale.tsslConnexionReseauValeur.Text)

            Dialogue.Repondre(Sub(Fenetre)
                                  Dim Options = CType(Fenetre, FormOptions)
                                  Options.numPort.Value = Serveur2.Port
                                  Options.btOK.PerformClick()
                              End Sub)
            Principale.tsmiOptions.PerformClick()

            Attendre(Function() Serveur2.Recu() = "$1" & vbCrLf)
            Attendre(Function() Principale.MonClientTcp.Connecte AndAlso Principale.MonClientTcp.PortDistant = Serveur2.Port)
            Assert.Equal("127.0.0.1:" & Serveur2.Port, Principale.tsslConnexionReseauValeur.Text)
        Finally
            Fermer()
            Serveur1.Arreter()
            Serveur2.Arreter()
        End Try
    End Sub

    ' A server that is down: attempts come about once a second, and the link is made once it is up.
    <Fact>
    Public Sub Serveur_absent_puis_demarre()
        Dim Serveur1 As New Serveur
        Dim Port = Serveur1.Port
        Serveur1.Arreter()
        Try
            Dim Principale = Ouvrir(Port)
            Dim Changements As Integer
            AddHandler Principale.MonClientTcp.ConnectionChanged, Sub() Threading.Interlocked.Increment(Changements)
            Dim Limite = Date.Now.AddSeconds(3)
            Do While Date.Now < Limite
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Assert.InRange(Changements, 1, 4)
            Assert.False(Principale.MonClientTcp.Connecte)

            Serveur1 = New Serveur(Port)
            Attendre(Function() Serveur1.Recu() = "$1" & vbCrLf)
        Finally
            Fermer()
            Serveur1.Arreter()
        End Try
    End Sub

    ' The frames of the server.
    <Fact>
    Public Sub Trames_circuit_vehicules_drapeau_course()
        Dim Serveur1 As New Serveur
        Try
            Dim Principale = Ouvrir(Serveur1.Port)
            Attendre(Function() Serveur1.Recu() <> "")
            Serveur1.Envoyer(TRAME_CIRCUIT)
            Attendre(Function() Principale.dgvClassement.ColumnCount = 4)
            Serveur1.Envoyer("$10;1;1;1;7;60000;-16776961;-1", "$10;1;3;2;12;61000;-65536;-16777216")
            Attendre(Function() Principale.tsslNombreVehiculesValeur.Text = "2")
            Assert.Equal(3, Principale.MonControlCircuit.NombreSecteurs)
            Assert.Equal(Tracking.My.Resources.lang.VoieStands, Principale.dgvClassement.Columns(3).HeaderText)
            Assert.Equal(4, Principale.flpPanel.Count)
            Assert.Equal("7", Principale.dgvClassement.Rows(0).Cells(0).Value)
            Assert.Equal("12", Principale.dgvClassement.Rows(0).Cells(2).Value)
            ' Field 6 is the vehicle's background, field 7 its number's colour.
            Dim Vehicule = CType(Champ(Principale.MonControlCircuit, "_MesVehicules"), List(Of CircuitControl.CircuitVehicule)).Single(Function(v) v.Numero = "7")
            Assert.Equal(Color.Blue.ToArgb(), Vehicule.CouleurFond.ToArgb())
            Assert.Equal(Color.White.ToArgb(), Vehicule.CouleurTexte.ToArgb())

            Serveur1.Envoyer("$11;7", "$13;1;2", "$1;Grand Prix")
            Attendre(Function() Principale.lblNomCourse.Text = "Grand Prix")
            Assert.True(Principale.lblNomCourse.Visible)
            Assert.Equal("1", Principale.tsslNombreVehiculesValeur.Text)
            Assert.Equal(1, Principale.dgvClassement.RowCount)
            Assert.Null(Principale.dgvClassement.Rows(0).Cells(0).Value)
            Assert.Equal({-1, 1, -1}, CType(Champ(Principale.MonControlCircuit, "_MesSecteursDrapeaux"), Integer()))

            ' A frame too short to read is dropped, so the frames after it are still read.
            Serveur1.Envoyer("$10;1")
            Threading.Thread.Sleep(200)
            Serveur1.Envoyer("$12")
            Attendre(Function() Principale.tsslNombreVehiculesValeur.Text = "0")
            Assert.Equal(0, Principale.dgvClassement.RowCount)

            ' Leaving the pits after the last main loop, a vehicle heads for the first loop.
            Serveur1.Envoyer(TRAME_CIRCUIT_STANDS, "$10;1;5;1;9;70000;-1;-16777216")
            Attendre(Function() Principale.tsslNombreVehiculesValeur.Text = "1")
            Dim Vehicules = CType(Champ(Principale.MonControlCircuit, "_MesVehicules"), List(Of CircuitControl.CircuitVehicule))
            Assert.Equal(0, Vehicules.Single().IndexPointChronometrage)

            ' A report at a loop inside the current segment keeps the time left and restarts the clock there.
            Serveur1.Envoyer("$10;1;1;1;5;60000;-1;-16777216", "$10;1;1;1;5;62000;-1;-16777216")
            Attendre(Function() Vehicules.Exists(Function(v) v.Numero = "5" AndAlso v.TempsSimuler = TimeSpan.FromSeconds(2)))
            Dim Cinq = Vehicules.Single(Function(v) v.Numero = "5")
            Threading.Thread.Sleep(1200)
            Dim Avant = Date.Now
            Serveur1.Envoyer("$10;1;2;1;5;63000;-1;-16777216")
            Attendre(Function() Cinq.DateHeurePassage >= Avant)
            Assert.InRange(Cinq.TempsSimuler.TotalMilliseconds, 500, 800)
        Finally
            Fermer()
            Serveur1.Arreter()
        End Try
    End Sub

    ' Sector flags: a flag button asks first; Yes sends the frame to both servers, draws and logs it,
    ' No does nothing.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Bouton_drapeau_confirme(Oui As Boolean)
        Dim Serveur1 As New Serveur, Serveur2 As New Serveur
        Try
            Dim Principale = Ouvrir(Serveur1.Port, Serveur2.Port)
            Attendre(Function() Serveur1.Recu() <> "" AndAlso Serveur2.Recu() <> "")
            Serveur1.Envoyer(TRAME_CIRCUIT)
            Attendre(Function() Principale.flpPanel.Count = 4)

            ' The confirmation is answered from inside its modal loop.
            Dim Demande As Boolean
            Dialogue.Repondre(Sub(Boite)
                                  Demande = True
                                  Boite.DialogResult = If(Oui, DialogResult.Yes, DialogResult.No)
                              End Sub)
            CType(Principale.flpPanel(0).Controls("btDrapeauJaune_0"), Button).PerformClick()
            Assert.True(Demande)

            Dim Texte = Tracking.My.Resources.lang.DrapeauJaune & " " & Tracking.My.Resources.lang.PisteJaune
            Dim Journal = Path.Combine(Principale.MesParametres.RepertoireLogs, Date.Now.ToString("yyyy-MM-dd") & ".txt")
            If Oui Then
                Attendre(Function() Serveur1.Recu().EndsWith("$2;1;0;;0" & vbCrLf) AndAlso Serveur2.Recu().EndsWith("$2;1;0;;0" & vbCrLf))
                Assert.Equal({1, 1, 1}, CType(Champ(Principale.MonControlCircuit, "_MesSecteursDrapeaux"), Integer()))
                Assert.EndsWith(" - " & Texte & Environment.NewLine, File.ReadAllText(Journal))
            Else
                Threading.Thread.Sleep(300)
                Assert.Equal("$1" & vbCrLf, Serveur1.Recu())
                Assert.Equal("$1" & vbCrLf, Serveur2.Recu())
                Assert.Equal({-1, -1, -1}, CType(Champ(Principale.MonControlCircuit, "_MesSecteursDrapeaux"), Integer()))
                Assert.False(File.Exists(Journal))
            End If
        Finally
            Fermer()
            Serveur1.Arreter()
            Serveur2.Arreter()
        End Try
    End Sub

End Class
