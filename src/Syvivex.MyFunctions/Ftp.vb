' Transfers files to and from an FTP server on a background thread and reports back through two
' events. Each public entry point stores its arguments in fields, sets the in-progress flag and
' starts one worker thread. The worker builds one FtpWebRequest per server command through
' CreerConnexion, logs each command's status into a text summary and raises ResultatCommande with
' the last code when done. Uploads and downloads first list the remote directories involved,
' parsed into FtpInfoFichier entries, to find existing files or total sizes. The cancel flag is
' shared between caller and worker: FermerConnexion sets it and waits, and the copy loops poll it
' after every 2048-byte block.
Option Explicit On
Option Strict On

Imports System.IO
Imports Syvivex.MyTrace

Public Class FTP
    ''' <summary>
    ''' Holds only the most recently started worker, which is the one FermerConnexion waits for or
    ''' aborts.
    ''' </summary>
    Private _MonThreadFtp As Threading.Thread

    Private _Hote As String
    Private _Port As Integer
    Private _Utilisateur As String
    Private _MotPasse As String
    Private _TempsAttente As Integer
    Private _ModePassif As Boolean

    ''' <summary>
    ''' Parallel arrays read by the workers: entry i of the source goes to entry i of the
    ''' destination. The loops index the destination by the source array's length, so it must be at
    ''' least as long.
    ''' </summary>
    Private _FichierSource() As String
    Private _FichierDestination() As String
    ''' <summary>
    ''' Set only by TesterConnexion and read only by ThreadTesterConnexion.
    ''' </summary>
    Private _RepertoireDistant As String

    Private _AfficherProgression As Boolean
    ''' <summary>
    ''' Written from the caller's thread by FermerConnexion and polled by the worker between blocks.
    ''' Each start method resets it to False.
    ''' </summary>
    Private _AnnulerTransfert As Boolean
    ''' <summary>
    ''' True from the moment a start method is called until its worker leaves its Try block,
    ''' including after a failure.
    ''' </summary>
    Private _ConnexionEnCours As Boolean

    ''' <summary>
    ''' Raised on the worker thread, so handlers run there. It fires only when the rounded
    ''' percentage of the whole batch changes and at least 500 ms have passed since the previous
    ''' signal.
    ''' </summary>
    Public Event TransfertProgression(ByVal Pourcentage As Integer)
    ''' <summary>
    ''' Raised on the worker thread with a server status code, or -1 on failure, and a text holding
    ''' one line per command. Upload and download skip it when cancelled; the connection test always
    ''' raises it.
    ''' </summary>
    Public Event ResultatCommande(ByVal CodeRetour As Integer, ByVal ReponseServeur As String)

    ''' <summary>
    ''' Built once in the constructor and attached to every request.
    ''' </summary>
    Private _MonNetworkCredential As Net.NetworkCredential

    ''' <summary>
    ''' Block size for each read and write in the transfer and listing loops; cancellation and
    ''' progress are checked once per block.
    ''' </summary>
    Private Const TAILLE_BUFFER As Integer = 2048

#Region "Propriétés"
    Public ReadOnly Property Hote() As String
        Get
            Return _Hote
        End Get
    End Property

    Public ReadOnly Property Port() As Integer
        Get
            Return _Port
        End Get
    End Property

    Public ReadOnly Property Utilisateur() As String
        Get
            Return _Utilisateur
        End Get
    End Property

    Public ReadOnly Property MotPasse() As String
        Get
            Return _MotPasse
        End Get
    End Property

    Public ReadOnly Property TempsAttente() As Integer
        Get
            Return _TempsAttente
        End Get
    End Property

    Public ReadOnly Property ModePassif() As Boolean
        Get
            Return _ModePassif
        End Get
    End Property

    Public ReadOnly Property ConnexionEnCours As Boolean
        Get
            Return _ConnexionEnCours
        End Get
    End Property

    Public Property AfficherProgression() As Boolean
        Get
            Return _AfficherProgression
        End Get
        Set(ByVal Value As Boolean)
            _AfficherProgression = Value
        End Set
    End Property
#End Region

#Region "Constructeur"
    ''' <summary>
    ''' Nothing connects here; each operation opens its own requests. TempsAttente is in seconds,
    ''' and CreerConnexion multiplies it by 1000.
    ''' </summary>
    Public Sub New(ByVal Hote As String, ByVal Port As Integer, ByVal Utilisateur As String, ByVal MotPasse As String, ByVal TempsAttente As Integer, ByVal ModePassif As Boolean)
        _Hote = Hote
        _Port = Port
        _Utilisateur = Utilisateur
        _MotPasse = MotPasse
        _TempsAttente = TempsAttente

        _ModePassif = ModePassif

        _MonNetworkCredential = New Net.NetworkCredential(Utilisateur, MotPasse)
        _AnnulerTransfert = False
        _AfficherProgression = False
        _ConnexionEnCours = False
    End Sub
#End Region

#Region "Envoi"
    ''' <summary>
    ''' Returns at once; the outcome arrives through ResultatCommande. Destination paths are remote
    ''' and must begin with a slash, because CreerConnexion appends them right after the port.
    ''' </summary>
    Public Sub EnvoyerFichiers(ByVal FichierSource() As String, ByVal FichierDestination() As String)
        _FichierSource = FichierSource
        _FichierDestination = FichierDestination
        _AnnulerTransfert = False
        _ConnexionEnCours = True

        _MonThreadFtp = New Threading.Thread(AddressOf Me.ThreadEnvoyerFichiers)
        _MonThreadFtp.Start()
    End Sub

    ''' <summary>
    ''' Wraps both paths in one-element arrays.
    ''' </summary>
    Public Sub EnvoyerFichiers(ByVal FichierSource As String, ByVal FichierDestination As String)
        EnvoyerFichiers(New String() {FichierSource}, New String() {FichierDestination})
    End Sub
#End Region

#Region "Téléchargement"
    ''' <summary>
    ''' Source paths are remote and begin with a slash; destination paths are local.
    ''' </summary>
    Public Sub TelechargerFichiers(ByVal FichierSource() As String, ByVal FichierDestination() As String)
        _FichierSource = FichierSource
        _FichierDestination = FichierDestination
        _AnnulerTransfert = False
        _ConnexionEnCours = True

        _MonThreadFtp = New Threading.Thread(AddressOf Me.ThreadTelechargerFichiers)
        _MonThreadFtp.Start()
    End Sub

    Public Sub TelechargerFichiers(ByVal FichierSource As String, ByVal FichierDestination As String)
        TelechargerFichiers(New String() {FichierSource}, New String() {FichierDestination})
    End Sub
#End Region

#Region "Tester"
    ''' <summary>
    ''' A path containing a dot is taken as a file path and cut back to its directory, keeping the
    ''' trailing slash: /pub/a.txt becomes /pub/, while /pub stays as is. The worker then lists that
    ''' directory and reports its status.
    ''' </summary>
    Public Sub TesterConnexion(ByVal RepertoireDistant As String)
        Dim Position As Integer = RepertoireDistant.LastIndexOf("."c)
        If Position = -1 Then
            _RepertoireDistant = RepertoireDistant
        Else
            _RepertoireDistant = RepertoireDistant.Substring(0, RepertoireDistant.LastIndexOf("/"c) + 1)
        End If
        _AnnulerTransfert = False
        _ConnexionEnCours = True

        _MonThreadFtp = New Threading.Thread(AddressOf Me.ThreadTesterConnexion)
        _MonThreadFtp.Start()
    End Sub
#End Region

#Region "Initialiser"
    ''' <summary>
    ''' A request carries a single command, so every command needs a new request built here. The
    ''' caller sets Method before sending it.
    ''' </summary>
    Private Function CreerConnexion(ByVal RepertoireFichier As String) As Net.FtpWebRequest
        Dim MaConnexion As Net.FtpWebRequest = Nothing

        ' With port 21 and path /in/a.txt, the URL ends in :21/in/a.txt; without a leading slash
        ' the path would merge with the port.
        MaConnexion = CType(Net.FtpWebRequest.Create(String.Concat("ftp://", _Hote, ":", _Port.ToString, RepertoireFichier)), Net.FtpWebRequest)

        MaConnexion.Credentials = _MonNetworkCredential
        ' Converts seconds to milliseconds: a TempsAttente of 30 gives 30000.
        MaConnexion.Timeout = _TempsAttente * 1000
        MaConnexion.UsePassive = _ModePassif

        Return MaConnexion
    End Function
#End Region

#Region "Commandes"
    ''' <summary>
    ''' Sends a command that carries no data stream and returns its FTP status code. If the request
    ''' throws, it writes the exception to the trace and returns -1. OctetsTotal receives the
    ''' response's ContentLength when the caller passes a variable.
    ''' </summary>
    Private Function ExecuterCommande(ByVal ftpRequest As Net.FtpWebRequest, Optional ByRef OctetsTotal As Long = 0) As Integer
        Dim Resultat As Integer
        Dim ReponseServeur As Net.FtpWebResponse

        Try
            ReponseServeur = CType(ftpRequest.GetResponse, Net.FtpWebResponse)
            Resultat = CInt(ReponseServeur.StatusCode)
            OctetsTotal = ReponseServeur.ContentLength
            ReponseServeur.Close()
        Catch ex As Exception
            TraceApp.Ecrire(ex)
            Resultat = -1
        End Try

        Return Resultat
    End Function
#End Region

#Region "Threads"
#Region "Envoyer"
    ''' <summary>
    ''' Each file is uploaded under its destination name plus .tmp. Any existing target is then
    ''' deleted and the temporary file renamed to it, so the final name appears only after the
    ''' upload has finished.
    ''' </summary>
    Private Sub ThreadEnvoyerFichiers()
        Dim CodeRetour As Integer
        Dim Buffer(TAILLE_BUFFER - 1) As Byte
        Dim DernierTransfertProgression As Date = Nothing
        Dim FichierSource As IO.FileStream = Nothing

        Dim MaConnexion As Net.FtpWebRequest = Nothing
        Dim ReponseServeur As Net.FtpWebResponse

        Dim Index As Integer
        Dim NombreOctetsLus As Integer
        Dim TotalEnvoye, TailleFichierSource As Long
        Dim DernierPourcentage, PourcentageProgression As Integer

        Dim RepertoireCollection As New HashSet(Of String)
        Dim BuilderResultat As New Text.StringBuilder
        Dim FileInfoCollectionDistant As New List(Of FtpInfoFichier)

        'Connexion
        Try
            'Initialisation
            TailleFichierSource = 0
            TotalEnvoye = 0
            ' MinValue lets the first percentage change pass the 500 ms check at once.
            DernierTransfertProgression = Date.MinValue
            DernierPourcentage = 0
            PourcentageProgression = 0

            'Récupérer la liste des fichiers distants pour écraser les doublons
            '-----------------------------------------------------------------
            'Lister les répertoires
            For Index = 0 To _FichierSource.Length - 1
                ' Keeps the directory part with its trailing slash. The HashSet drops repeats, so
                ' /in/a.txt and /in/b.txt cause one listing of /in/.
                RepertoireCollection.Add(_FichierDestination(Index).Substring(0, _FichierDestination(Index).LastIndexOf("/"c) + 1))
            Next

            'Récupérer tous les fichiers contenus dans ces répertoires
            For Index = 0 To RepertoireCollection.Count - 1
                ' A name-only listing is enough to tell which targets and temporary files already
                ' exist. A failed listing adds nothing, so no delete is attempted afterwards.
                FileInfoCollectionDistant.AddRange(ListerFichiers(RepertoireCollection(Index), False))
            Next

            'Si affichage de la progression, récupérer la taille des fichiers à transférer
            If _AfficherProgression Then
                ' Sizes come from the local files and are summed over the whole batch, so the
                ' percentage covers all files, not each one.
                For Index = 0 To _FichierSource.Length - 1
                    FichierSource = New IO.FileStream(_FichierSource(Index), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    TailleFichierSource += FichierSource.Length
                    FichierSource.Close()
                Next
            End If

            'Transférer les fichiers
            For Index = 0 To _FichierSource.Length - 1
                'Utiliser un nom temporaire pour éviter les fichiers corrompus
                Dim FichierDestinationTemp As String = _FichierDestination(Index) & ".tmp"

                'Effacer un fichier existant
                Dim IndexFichier As Integer = RechercheIndexFtpInfoFichier(FileInfoCollectionDistant, FichierDestinationTemp)
                ' A temporary file left by an earlier cancelled upload is removed first. Its
                ' result only goes into the summary.
                If IndexFichier <> -1 Then
                    MaConnexion = CreerConnexion(FichierDestinationTemp)
                    MaConnexion.Method = Net.WebRequestMethods.Ftp.DeleteFile
                    CodeRetour = ExecuterCommande(MaConnexion)
                    BuilderResultat.AppendLine("[" & CStr(CodeRetour) & "] DeleteFile > " & FichierDestinationTemp)
                End If

                'Charger le fichier source
                MaConnexion = CreerConnexion(FichierDestinationTemp)
                MaConnexion.Method = Net.WebRequestMethods.Ftp.UploadFile
                ' Opening the request stream starts the upload; the local file is then copied into
                ' it block by block.
                Dim RequestStream As IO.Stream = MaConnexion.GetRequestStream()
                FichierSource = New IO.FileStream(_FichierSource(Index), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                NombreOctetsLus = FichierSource.Read(Buffer, 0, Buffer.Length)
                Do While (NombreOctetsLus <> 0)
                    RequestStream.Write(Buffer, 0, NombreOctetsLus)
                    ' Counted across all files, to match TailleFichierSource.
                    TotalEnvoye += NombreOctetsLus

                    'Vérifier si l'envoi doit être annulé
                    If _AnnulerTransfert Then
                        ' Stops mid-file; the partial temporary file is still closed and answered
                        ' below, then left on the server.
                        Exit Do
                    End If

                    'Signaler la progression si le pourcentage a changé
                    If _AfficherProgression AndAlso TailleFichierSource <> 0 Then
                        ' Example: 3000 of 4000 bytes gives 75. CInt rounds halves to even, so 2.5
                        ' would give 2.
                        PourcentageProgression = CInt(TotalEnvoye / TailleFichierSource * 100)
                        If PourcentageProgression <> DernierPourcentage Then
                            '500ms de delai avant le prochain signal
                            If Date.Now.Subtract(DernierTransfertProgression).TotalMilliseconds >= 500 Then
                                DernierTransfertProgression = Date.Now
                                DernierPourcentage = PourcentageProgression
                                RaiseEvent TransfertProgression(PourcentageProgression)
                            End If
                        End If
                    End If

                    'Lire le prochain bloc pour l'envoi
                    NombreOctetsLus = FichierSource.Read(Buffer, 0, Buffer.Length)
                Loop

                'Terminer l'envoi
                RequestStream.Close()
                FichierSource.Close()
                ' Calling GetResponse after the stream is closed completes the upload and yields
                ' its status. A failure here throws to the Catch below rather than returning -1.
                ReponseServeur = CType(MaConnexion.GetResponse(), Net.FtpWebResponse)
                CodeRetour = CInt(ReponseServeur.StatusCode)
                BuilderResultat.AppendLine("[" & CStr(CodeRetour) & "] UploadFile > " & FichierDestinationTemp)
                ReponseServeur.Close()

                ' Skipped on cancel, so an existing target file stays untouched.
                If Not _AnnulerTransfert Then
                    'Effacer un fichier existant
                    IndexFichier = RechercheIndexFtpInfoFichier(FileInfoCollectionDistant, _FichierDestination(Index))
                    ' Uses the listing taken at the start; a target created after that listing is
                    ' not deleted here.
                    If IndexFichier <> -1 Then
                        MaConnexion = CreerConnexion(_FichierDestination(Index))
                        MaConnexion.Method = Net.WebRequestMethods.Ftp.DeleteFile
                        CodeRetour = ExecuterCommande(MaConnexion)
                        BuilderResultat.AppendLine("[" & CStr(CodeRetour) & "] DeleteFile > " & _FichierDestination(Index))
                    End If

                    'Renommer le fichier
                    MaConnexion = CreerConnexion(FichierDestinationTemp)
                    MaConnexion.Method = Net.WebRequestMethods.Ftp.Rename
                    ' RenameTo gets only the file name, so the file stays in the directory of the
                    ' temporary name.
                    MaConnexion.RenameTo = IO.Path.GetFileName(_FichierDestination(Index))
                    CodeRetour = ExecuterCommande(MaConnexion)
                    BuilderResultat.AppendLine("[" & CStr(CodeRetour) & "] Rename > " & FichierDestinationTemp)
                End If
                'Si annulation, fichier temporaire ne sera pas effacé
                If _AnnulerTransfert Then Exit For
            Next
        Catch Err As System.Threading.ThreadAbortException
            ' An abort from FermerConnexion counts as a cancel, which suppresses ResultatCommande.
            _AnnulerTransfert = True
        Catch Err As Exception
            TraceApp.Ecrire(Err)
            ' The reported code becomes -1, and the summary ends with the exception message.
            CodeRetour = -1
            BuilderResultat.AppendLine(Err.Message)
            ' Closes the connections of a request left open by the failure.
            If MaConnexion IsNot Nothing Then MaConnexion.Abort()
        Finally
            ' Releases a local file left open when an exception interrupts the block loop. Closing
            ' an already closed stream has no effect.
            If FichierSource IsNot Nothing Then FichierSource.Close()
        End Try

        'Terminer le thread
        _ConnexionEnCours = False
        ' CodeRetour holds the last command's code, so failed deletes or renames earlier in the
        ' batch show only in the text.
        If Not _AnnulerTransfert Then RaiseEvent ResultatCommande(CodeRetour, BuilderResultat.ToString)
    End Sub
#End Region

#Region "Télécharger"
    ''' <summary>
    ''' Downloads each remote file to its local path block by block. Remote sizes are fetched only
    ''' when progress is shown.
    ''' </summary>
    Private Sub ThreadTelechargerFichiers()
        Dim CodeRetour As Integer
        Dim Buffer(TAILLE_BUFFER - 1) As Byte
        Dim DernierTransfertProgression As Date

        Dim MaConnexion As Net.FtpWebRequest = Nothing
        Dim ReponseServeur As Net.FtpWebResponse
        Dim FluxEntrant As IO.Stream
        Dim FichierDestination As IO.FileStream = Nothing

        Dim Index, IndexInfo As Integer
        Dim NombreOctetsLus As Integer
        Dim TotalTelecharge, TailleFichierDistant As Long
        Dim DernierPourcentage, PourcentageProgression As Integer

        Dim RepertoireCollection As New HashSet(Of String)
        Dim BuilderResultat As New Text.StringBuilder
        Dim FileInfoCollectionDistant As New List(Of FtpInfoFichier)

        Try
            TailleFichierDistant = 0
            TotalTelecharge = 0
            DernierTransfertProgression = Date.MinValue
            DernierPourcentage = 0
            PourcentageProgression = 0

            If _AfficherProgression Then
                'Lister les répertoires
                For Index = 0 To _FichierSource.Length - 1
                    ' Same directory grouping as the upload, but applied to the remote source
                    ' paths.
                    RepertoireCollection.Add(_FichierSource(Index).Substring(0, _FichierSource(Index).LastIndexOf("/"c) + 1))
                Next

                'Récupérer tous les fichiers contenus dans ces répertoires
                For Index = 0 To RepertoireCollection.Count - 1
                    ' A detailed listing is used so that FtpInfoFichier can read each size. Files
                    ' not found in it add nothing to the total.
                    FileInfoCollectionDistant.AddRange(ListerFichiers(RepertoireCollection(Index), True))
                Next

                'Récupérer la taille des fichiers téléchargés
                For Index = 0 To _FichierSource.Length - 1
                    IndexInfo = RechercheIndexFtpInfoFichier(FileInfoCollectionDistant, _FichierSource(Index))
                    If IndexInfo <> -1 Then TailleFichierDistant += FileInfoCollectionDistant(IndexInfo).Taille
                Next
            End If

            'Ftp - Télécharger les fichiers
            For Index = 0 To _FichierSource.Length - 1
                'Créer la connexion FTP et spécifier la commande
                MaConnexion = CreerConnexion(_FichierSource(Index))
                MaConnexion.Method = Net.WebRequestMethods.Ftp.DownloadFile

                ' The response is opened before the local file is created, so a missing remote
                ' file throws without touching the local path.
                ReponseServeur = CType(MaConnexion.GetResponse, Net.FtpWebResponse)

                'Récupérer le fichier à partir du flux du serveur
                FluxEntrant = ReponseServeur.GetResponseStream()
                ' FileMode.Create replaces any existing local file.
                FichierDestination = New IO.FileStream(_FichierDestination(Index), FileMode.Create)

                'Lire le premier bloc
                NombreOctetsLus = FluxEntrant.Read(Buffer, 0, Buffer.Length)
                Do While (NombreOctetsLus <> 0)
                    FichierDestination.Write(Buffer, 0, NombreOctetsLus)
                    TotalTelecharge += NombreOctetsLus

                    'Vérifier si le téléchargement doit être annulé
                    If _AnnulerTransfert Then
                        Exit Do
                    End If

                    'Signaler la progression si le pourcentage a changé
                    If _AfficherProgression AndAlso TailleFichierDistant <> 0 Then
                        ' Same rounding as the upload: 512 of 2048 bytes gives 25.
                        PourcentageProgression = CInt(TotalTelecharge / TailleFichierDistant * 100)
                        If PourcentageProgression <> DernierPourcentage Then
                            '500ms de delai avant le prochain signal
                            If Date.Now.Subtract(DernierTransfertProgression).TotalMilliseconds >= 500 Then
                                DernierTransfertProgression = Date.Now
                                DernierPourcentage = PourcentageProgression
                                RaiseEvent TransfertProgression(PourcentageProgression)
                            End If
                        End If
                    End If

                    'Lire le prochain bloc pour le téléchargement
                    NombreOctetsLus = FluxEntrant.Read(Buffer, 0, Buffer.Length)
                Loop

                'Terminer le téléchargement
                CodeRetour = CInt(ReponseServeur.StatusCode)
                ' The status is read from the DownloadFile response after the data loop. The last
                ' file's code is the one reported.
                BuilderResultat.AppendLine("[" & CStr(CodeRetour) & "] DownloadFile > " & _FichierSource(Index))
                FichierDestination.Close()
                FluxEntrant.Close()
                ReponseServeur.Close()
                ' A cancelled download leaves the partial local file in place.
                If _AnnulerTransfert Then Exit For
            Next
        Catch Err As System.Threading.ThreadAbortException
            _AnnulerTransfert = True
        Catch Err As Exception
            TraceApp.Ecrire(Err)
            CodeRetour = -1
            BuilderResultat.AppendLine(Err.Message)
            ' Closes the connections of a request left open by the failure.
            If MaConnexion IsNot Nothing Then MaConnexion.Abort()
        Finally
            If FichierDestination IsNot Nothing Then FichierDestination.Close()
        End Try

        'Terminer le thread
        _ConnexionEnCours = False
        If Not _AnnulerTransfert Then RaiseEvent ResultatCommande(CodeRetour, BuilderResultat.ToString)
    End Sub
#End Region

#Region "Tester"
    ''' <summary>
    ''' Lists the chosen directory and reports its status code, or -1 with the error message. The
    ''' event is raised even when a cancel flag is set.
    ''' </summary>
    Private Sub ThreadTesterConnexion()
        Dim CodeRetour As Integer

        Dim MaConnexion As Net.FtpWebRequest
        Dim ReponseServeur As Net.FtpWebResponse

        Dim ReponseTexte As String

        Try
            'Créer la connexion FTP et spécifier la commande
            MaConnexion = CreerConnexion(_RepertoireDistant)
            MaConnexion.Method = Net.WebRequestMethods.Ftp.ListDirectory

            'Récupérer la réponse et le code de retour
            ReponseServeur = CType(MaConnexion.GetResponse, Net.FtpWebResponse)
            CodeRetour = CInt(ReponseServeur.StatusCode)
            ' On success an empty text is passed, so handlers tell success from failure by the
            ' code.
            ReponseTexte = ""
            ReponseServeur.Close()
        Catch Err As Exception
            TraceApp.Ecrire(Err)
            CodeRetour = -1
            ReponseTexte = Err.Message
        End Try

        'Terminer le thread
        _ConnexionEnCours = False
        RaiseEvent ResultatCommande(CodeRetour, ReponseTexte)
    End Sub
#End Region
#End Region

#Region "Fermer"
    ''' <summary>
    ''' Sets the cancel flag and gives the worker two seconds to stop at its next block check; only
    ''' after that does it abort the thread. Does nothing when no worker is running.
    ''' </summary>
    Public Sub FermerConnexion()
        'Since thread could be close when closing windows...
        If _MonThreadFtp IsNot Nothing AndAlso _MonThreadFtp.IsAlive Then
            _AnnulerTransfert = True
            ' Join returns False when the timeout expires and the thread is still alive.
            If Not _MonThreadFtp.Join(2000) Then
                _MonThreadFtp.Abort()
                _MonThreadFtp.Join()
                ' The abort is raised again after the thread's catch, past the line that clears the flag.
                _ConnexionEnCours = False
            End If
        End If
    End Sub
#End Region

#Region "Lister"
    ''' <summary>
    ''' Returns the entries of one remote directory as FtpInfoFichier objects, with names only or
    ''' with details depending on ModeDetail. Any error or a cancel yields an empty array, so
    ''' callers cannot tell an empty directory from a failure.
    ''' </summary>
    Private Function ListerFichiers(ByVal RepertoireDistant As String, ByVal ModeDetail As Boolean) As FtpInfoFichier()
        Dim Buffer(TAILLE_BUFFER - 1) As Byte
        Dim CodeRetour, Index As Integer
        Dim NombreOctetsLus As Integer

        Dim MaConnexion As Net.FtpWebRequest
        Dim ReponseServeur As Net.FtpWebResponse

        Dim FichierTableau() As String
        Dim ReponseTexte As New Text.StringBuilder
        Dim FileInfoCollectionDistant As New List(Of FtpInfoFichier)

        Try
            'Créer la connexion FTP et spécifier la commande
            MaConnexion = CreerConnexion(RepertoireDistant)
            If ModeDetail = False Then
                MaConnexion.Method = Net.WebRequestMethods.Ftp.ListDirectory
            Else
                MaConnexion.Method = Net.WebRequestMethods.Ftp.ListDirectoryDetails
            End If

            'Récupérer la réponse et le code de retour
            ReponseServeur = CType(MaConnexion.GetResponse, Net.FtpWebResponse)

            'Récupérer le contenu de la réponse FTP
            Dim Reponse As IO.Stream = ReponseServeur.GetResponseStream()
            NombreOctetsLus = Reponse.Read(Buffer, 0, Buffer.Length)
            Do While (NombreOctetsLus <> 0)
                ' The whole listing is gathered before splitting, so a line cut between two blocks
                ' is joined again. Encoding.Default decodes with the system code page.
                ReponseTexte = ReponseTexte.Append(Text.Encoding.Default.GetString(Buffer, 0, NombreOctetsLus))

                If _AnnulerTransfert Then
                    Exit Do
                End If
                NombreOctetsLus = Reponse.Read(Buffer, 0, Buffer.Length)
            Loop
            CodeRetour = CInt(ReponseServeur.StatusCode)
            Reponse.Close()
            ReponseServeur.Close()
        Catch Err As Exception
            TraceApp.Ecrire(Err)
            Return FileInfoCollectionDistant.ToArray()
        End Try

        'Si la liste est incorrecte alors FileInfoCollectionDistant sera vide
        If Not _AnnulerTransfert Then
            ' Lines are split on CR LF only, and blank lines are dropped.
            FichierTableau = ReponseTexte.ToString.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            For Index = 0 To FichierTableau.Length - 1
                ' Entries ending with a dot, such as the . and .. directory entries, are left out.
                If Not FichierTableau(Index).EndsWith(".") Then
                    FileInfoCollectionDistant.Add(New FtpInfoFichier(RepertoireDistant, FichierTableau(Index)))
                End If
            Next
        End If

        Return FileInfoCollectionDistant.ToArray()
    End Function
#End Region

#Region "Autres"
    ''' <summary>
    ''' Linear, case-sensitive search on the full path. FichierComplet is the directory plus a slash
    ''' plus the name, so the path passed in must be written the same way.
    ''' </summary>
    Private Function RechercheIndexFtpInfoFichier(ByVal InfoFichiers As List(Of FtpInfoFichier), ByVal FichierComplet As String) As Integer
        For Index As Integer = 0 To InfoFichiers.Count - 1
            If String.CompareOrdinal(FichierComplet, InfoFichiers(Index).FichierComplet) = 0 Then
                Return Index
            End If
        Next
        Return -1
    End Function
#End Region
End Class
