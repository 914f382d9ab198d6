' Main window of a circuit tool with two modes chosen by MesParametres.ModeSuiviVehicule. In
' editing mode, a circuit drawn in MonControlCircuit is loaded from and saved to XML files. In
' tracking mode, TCP frames from the server build the circuit, move vehicles, fill a per-sector
' table and set sector flags. Frames start with "$", carry ";"-separated fields with the type
' number first, and end with CR LF; DonneesRecues parses them on the UI thread and then refreshes
' the views once. Flag buttons built per sector send flag frames on both links and log each action
' to a daily text file. ActiverMenuDessin is the common refresh after edits and mode changes,
' rebuilding the table columns and flag buttons as well as the drawing toolbar.
Option Explicit On


Imports Syvivex
Imports Syvivex.MyControls
Imports System.IO


Public Class FormMain

    ''' <summary>
    ''' Liste des types de trames envoyées par le client
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum EnumTypeTrameClient As Integer
        ''' <summary>
        ''' Each value is written as its number right after "$" in frames sent to the server; for
        ''' example ConnexionTracking gives "$1" followed by CR LF.
        ''' </summary>
        ConnexionCanalTv = 0
        ConnexionTracking = 1
        Drapeau = 2
        ConnexionBroadcast = 3
        ConnexionMessage = 4
        Message = 5
        SendLastBroadcast = 6
    End Enum

    ''' <summary>
    ''' Field 0 of each incoming frame is parsed to one of these values in DonneesRecues; a number
    ''' matching none of the handled cases leaves the frame without effect.
    ''' </summary>
    Public Enum EnumTypeTrameServeur As Integer
        EcranAccueil = 0
        NomCourse = 1
        TempsCourse = 2
        MeilleurTour = 3
        CouleursPolices = 4
        EnteteGrille = 5
        DonneesGrille = 6
        PassagesGrille = 7
        EnteteColonne = 8
        TrackingCircuit = 9
        TrackingAjouterVehicule = 10
        TrackingSupprimerVehicules = 11
        TrackingSupprimerTousLesVehicules = 12
        TrackingDrapeauSecteur = 13
    End Enum

    ''' <summary>
    ''' Primary link: its received data is the only buffer parsed by DonneesRecues, while flag
    ''' frames are sent on both links.
    ''' </summary>
    Friend WithEvents MonClientTcp As MyNetwork.ClientTcp
    ''' <summary>
    ''' Second link, managed by EtatConnexion2 with its own address and port from the settings.
    ''' </summary>
    Friend WithEvents MonClientTcp2 As MyNetwork.ClientTcp

    ''' <summary>
    ''' Circuit built from TrackingCircuit frames in tracking mode; Nothing when the server sent no
    ''' points or in editing mode, where the edited circuit lives in MonControlCircuit instead.
    ''' </summary>
    Private _MonCircuit As Syvivex.MyControls.CircuitControl.Circuit
    ''' <summary>
    ''' Holds race data (name, time, flag, ranking type) filled from NomCourse and TempsCourse
    ''' frames; RafraichirGrille shows the name.
    ''' </summary>
    Private _MaGrilleTv As GrilleTv

    ''' <summary>
    ''' Path of the circuit file being edited; empty means the circuit has no file yet, so Save
    ''' falls through to Save As.
    ''' </summary>
    Private _FichierCircuit As String

    ''' <summary>
    ''' Nine chronometers and sixteen intermediate loops size the timing loop menu;
    ''' CreerMenuBouclesChronometrage turns them into item tags.
    ''' </summary>
    Public Const NOMBRE_CHRONOMETRES As Integer = 9
    Public Const NOMBRE_BOUCLES As Integer = 16

    ''' <summary>
    ''' Contient les changements effectués
    ''' </summary>
    ''' <remarks></remarks>
    Private _ValeurMaj As Integer

    ''' <summary>
    ''' Values are distinct powers of two, so several changes can be OR-ed into one Integer and
    ''' tested with And.
    ''' </summary>
    Enum EnumValeurMaj As Integer
        Circuit = 1 ' Circuit (Position des boucles)
        AjouterVehicule = 2
        SupprimerVehicule = 4
        SupprimerLesVehicules = 8
        DrapeauSecteur = 16
    End Enum

    ''' <summary>
    ''' Read in Initialisation before anything else uses it, and written back in
    ''' FormMain_FormClosing.
    ''' </summary>
    Friend MesParametres As Parametres

    ''' <summary>
    ''' One panel per flag row: index 0 holds the track-wide buttons and index i the buttons of
    ''' sector i, which DrapeauxClick relies on when it indexes the list by sector number.
    ''' </summary>
    Friend flpPanel As List(Of FlowLayoutPanel)
    ''' <summary>
    ''' LARGEUR_DRAPEAU and HAUTEUR_DRAPEAU give the 90 by 50 pixel size of each flag button.
    ''' </summary>
    Const LARGEUR_DRAPEAU As Integer = 90
    Const HAUTEUR_DRAPEAU As Integer = 50
    Const MARGES_DRAPEAU As Integer = 5

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Initialisation()
        ' The order matters: Initialisation must run first because it reads MesParametres, whose
        ' Langue ChangerLangue uses, and builds the timing loop sub-menus that
        ' AfficherTexteCulture renames by index.
        AfficherLanguesDisponible()
        ChangerLangue()

        ' Gestion des erreurs non catchées
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Application_UnhandledException
        ' Both hooks only log through EcrireException with no message box: the AppDomain one
        ' covers exceptions on any thread, the Application one exceptions raised on the UI thread.
        AddHandler Application.ThreadException, AddressOf Application_ThreadException
    End Sub

    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        EcrireException(e.ExceptionObject, False)
    End Sub
    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        EcrireException(e.Exception, False)
    End Sub

    Public Sub EcrireException(ByVal ex As Exception, Optional ByVal AfficherMessageBox As Boolean = False)
        ' Every exception is traced; the dialog with the failing method name, message and stack
        ' trace appears only when AfficherMessageBox is True, which neither global handler passes.
        MyTrace.TraceApp.Ecrire(ex)

        If AfficherMessageBox Then
            System.Windows.Forms.MessageBox.Show(My.Resources.lang.MsgErreurSurvenue & vbNewLine & My.Resources.lang.MsgErreurSurvenue2 & vbNewLine & vbNewLine & _
                ex.TargetSite.Name & vbNewLine & _
                 ex.Message & vbNewLine & ex.StackTrace, My.Resources.lang.Erreur, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Remplir le sous-menu Langue
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherLanguesDisponible()
        ' Builds one menu item per language; TabLangues and TabNoms are read as parallel arrays,
        ' the name as caption and the code as Tag, which Langue_Click stores in
        ' MesParametres.Langue.
        Dim tsmi As ToolStripMenuItem
        Dim TabLangues() As String
        Dim TabNoms() As String
        Dim Drapeau As System.Drawing.Bitmap
        Dim i As Integer

        TabLangues = MyFunctions.Langue.ObtenirLangues()
        TabNoms = MyFunctions.Langue.ObtenirNomLangues()

        tsmiLangue.DropDownItems.Clear()

        For i = 0 To TabNoms.Length - 1
            ' A missing or unloadable flag image is caught and the item is added without an icon.
            Try
                Drapeau = CType(My.Resources.Resources.ResourceManager.GetObject(MyFunctions.Langue.ObtenirNomFichierDrapeau(TabLangues(i))), System.Drawing.Bitmap)
            Catch ex As Exception
                Drapeau = Nothing
            End Try

            tsmi = New ToolStripMenuItem(TabNoms(i), Drapeau, AddressOf Langue_Click)
            tsmi.Tag = TabLangues(i)
            tsmiLangue.DropDownItems.Add(tsmi)
        Next
    End Sub

    ''' <summary>
    ''' Changer la langue du programme
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangerLangue()
        Dim Drapeau As System.Drawing.Bitmap

        ' Switching the UI culture makes later reads of My.Resources.lang return the chosen
        ' language, so AfficherTexteCulture below re-reads every caption.
        My.Application.ChangeUICulture(MesParametres.Langue)

        ' Récupération du drapeau
        Try
            Drapeau = CType(My.Resources.Resources.ResourceManager.GetObject(MyFunctions.Langue.ObtenirNomFichierDrapeau(MesParametres.Langue)), System.Drawing.Bitmap)
        Catch ex As Exception
            Drapeau = Nothing
        End Try
        tsmiLangue.Image = Drapeau

        AfficherTexteCulture()

    End Sub

    ''' <summary>
    ''' On a cliqué sur un drapeau (Changer la langue)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Langue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim tsmi As ToolStripMenuItem
        tsmi = CType(sender, ToolStripMenuItem)

        ' The item's Tag carries the language code set in AfficherLanguesDisponible; the choice is
        ' saved with the other settings when the window closes.
        MesParametres.Langue = tsmi.Tag.ToString
        ChangerLangue()

    End Sub

    ''' <summary>
    ''' Initialisation du programme
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialisation()

        ' Starts with no file and no tracked circuit; what is shown is decided later by
        ' AfficherCircuit at Load.
        _FichierCircuit = ""

        _MonCircuit = Nothing

        _MaGrilleTv = New GrilleTv()

        ' Lecture des paramètres
        MesParametres = Parametres.LireParametres()

        ' Protocole Réseau
        MonClientTcp = New MyNetwork.ClientTcp()
        MonClientTcp2 = New MyNetwork.ClientTcp()

        ' Créer une liste de panel
        flpPanel = New List(Of FlowLayoutPanel)

        ' Créer le répertoire des circuit si inexistant
        Try
            ' Créer le dossier si inexistant
            If Not IO.Directory.Exists(MesParametres.RepertoireCircuits) Then
                ' A failure to create the circuits folder is swallowed so the program still
                ' starts.
                IO.Directory.CreateDirectory(MesParametres.RepertoireCircuits)
            End If
        Catch ex As Exception
        End Try

        ' Créer le menu boucles de chronométrage
        CreerMenuBouclesChronometrage()

        ' Afficher les images dans le menu de dessin
        AfficherImageMenuDessin()

    End Sub

    ''' <summary>
    ''' Opening the last file or connecting happens here at Load, after the constructor has read the
    ''' settings and built the menus.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AfficherCircuit()

    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only a close started by the user asks for confirmation, with No as the default button;
        ' other close reasons go straight through.
        If e.CloseReason = CloseReason.UserClosing Then
            If MessageBox.Show(My.Resources.lang.MsgQuitter, My.Resources.lang.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If

        If Not e.Cancel Then
            ' Settings, including the splitter position, are saved only when the close is not
            ' cancelled.
            MesParametres.DistanceSeparateur = SplitContainer1.SplitterDistance
            Parametres.EcrireParametres(MesParametres)

            ' Handlers are detached first: if closing a link raised ConnectionChanged,
            ' EtatConnexion would run and, in tracking mode, start opening that link again.
            RemoveHandler MonClientTcp.ConnectionChanged, AddressOf MonClientTcp_ChangementConnexion
            RemoveHandler MonClientTcp2.ConnectionChanged, AddressOf MonClientTcp2_ChangementConnexion

            MonClientTcp.FermerConnexion()
            MonClientTcp2.FermerConnexion()
        End If

    End Sub

    ''' <summary>
    ''' Définir le titre du programme
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherTitre()
        Dim ChaineBase As String

        ' Gérer le titre du programme
        ChaineBase = My.Application.Info.AssemblyName & " (" & My.Application.Info.Version.ToString(3) & ") - " & My.Application.Info.CompanyName

        ' Example: editing "C:\Circuits\Circuit1.xml" gives "Circuit1 (<creation mode text>) ::
        ' <assembly> (1.2.3) - <company>", since Version.ToString(3) keeps major, minor and build.
        ' Tracking mode never shows a file name.
        If Not MesParametres.ModeSuiviVehicule Then
            If _FichierCircuit <> "" Then
                Me.Text = Path.GetFileNameWithoutExtension(_FichierCircuit) & " (" & My.Resources.lang.ModeCreationCircuit & ") :: " & ChaineBase
            Else
                Me.Text = "(" & My.Resources.lang.ModeCreationCircuit & ") :: " & ChaineBase
            End If
        Else
            Me.Text = "(" & My.Resources.lang.ModeSuiviVehicules & ") :: " & ChaineBase
        End If
    End Sub

    ''' <summary>
    ''' Afficher le texte correspondant à la langue
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherTexteCulture()
        ' Reapplies translated captions to the menus, toolbar and status bar after each language
        ' change; it also runs ActiverMenuDessin so edit-mode visibility and the flag rows are
        ' rebuilt with the new texts.
        Dim i As Integer

        AfficherTitre()

        tsmiFichier.Text = My.Resources.lang.Fichier
        tsmiNouveau.Text = My.Resources.lang.Nouveau
        tsmiOuvrir.Text = My.Resources.lang.Ouvrir
        tsmiEnregistrer.Text = My.Resources.lang.Enregistrer
        tsmiEnregistrerSous.Text = My.Resources.lang.EnregistrerSous
        tsmiSupprimer.Text = My.Resources.lang.Supprimer
        tsmiQuitter.Text = My.Resources.lang.Quitter

        tsmiOutils.Text = My.Resources.lang.Outils
        tsmiLangue.Text = My.Resources.lang.Langue
        tsmiOuvrirRepertoireLogs.Text = My.Resources.lang.OuvrirRepertoireLogs
        tsmiOptions.Text = My.Resources.lang.Options

        ActiverMenuDessin()

        tsbEdition.Text = My.Resources.lang.ModeEdition
        tsbVoiePrincipale.Text = My.Resources.lang.VoiePrincipale
        tsbVoieStands.Text = My.Resources.lang.VoieStands
        tsbSensHoraire.Text = My.Resources.lang.SensHoraire
        tsbSensAntiHoraire.Text = My.Resources.lang.SensAntiHoraire
        tsbDessinerDroite.Text = My.Resources.lang.DessinerDroite
        tsbDessinerCourbe.Text = My.Resources.lang.DessinerCourbe
        tsddbBouclesChronometrage.Text = My.Resources.lang.BouclesIntermediaires
        tsddbBouclesChronometrage.DropDownItems(0).Text = My.Resources.lang.Aucun
        ' Items 1 to 9 are the chronometer sub-menus built by CreerMenuBouclesChronometrage, which
        ' must run first. Item 0 is "none".
        For i = 1 To NOMBRE_CHRONOMETRES
            tsddbBouclesChronometrage.DropDownItems(i).Text = My.Resources.lang.Chronometres & " " & i.ToString
        Next

        tsbTexteLibre.Text = My.Resources.lang.TextePersonnalise
        tsddbDisposition.Text = My.Resources.lang.AlignementTextePersonnalise
        tsmiDispositionGauche.Text = My.Resources.lang.Gauche
        tsmiDispositionHautGauche.Text = My.Resources.lang.Haut & " " & My.Resources.lang.Gauche
        tsmiDispositionHaut.Text = My.Resources.lang.Haut
        tsmiDispositionHautDroite.Text = My.Resources.lang.Haut & " " & My.Resources.lang.Droite
        tsmiDispositionDroite.Text = My.Resources.lang.Droite
        tsmiDispositionBasDroite.Text = My.Resources.lang.Bas & " " & My.Resources.lang.Droite
        tsmiDispositionBas.Text = My.Resources.lang.Bas
        tsmiDispositionBasGauche.Text = My.Resources.lang.Bas & " " & My.Resources.lang.Gauche

        tsbSupprimerPoint.Text = My.Resources.lang.SupprimerPoint
        tsbSelectionnerImage.Text = My.Resources.lang.SelectionnerImage
        tsbSupprimerImage.Text = My.Resources.lang.SupprimerImage
        tsbCouleurFond.Text = My.Resources.lang.SelectionnerCouleurFond
        tsbZoomAvant.Text = My.Resources.lang.ZoomAvant
        tsbZoomArriere.Text = My.Resources.lang.ZoomArriere
        tslZoom.Text = MonControlCircuit.Zoom.ToString & "%"

        ' Barre d'état
        tsslConnexionReseau.Text = My.Resources.lang.ConnexionReseau & " :"
        tsslNombreVehicules.Text = My.Resources.lang.NombreVehicules & " :"
    End Sub

    ''' <summary>
    ''' Créer le menu Boucles de Chronométrage
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreerMenuBouclesChronometrage()
        ' Builds a "none" item with Tag 0, then nine chronometer items tagged 1 to 9, each with a
        ' sub-menu whose item Tags give the channel: STA is 1, BOX is 2 and B01 to B16 are 3 to
        ' 18.
        Dim i As Integer, j As Integer
        Dim tsmi As ToolStripMenuItem
        Dim tsmiMenu() As ToolStripMenuItem


        ' Suppresion d'une boucle
        tsmi = New ToolStripMenuItem()
        tsmi.Tag = 0
        AddHandler tsmi.Click, AddressOf tsddbBouclesChronometrage_Click
        tsddbBouclesChronometrage.DropDownItems.Add(tsmi)

        For i = 1 To NOMBRE_CHRONOMETRES
            tsmi = New ToolStripMenuItem()
            tsmi.Tag = i

            ' ReDim with an upper bound of NOMBRE_BOUCLES + 1 gives 18 slots, indices 0 to 17: the
            ' two fixed loops plus the sixteen numbered ones.
            ReDim tsmiMenu(NOMBRE_BOUCLES + 1)

            tsmiMenu(0) = New ToolStripMenuItem("STA")
            tsmiMenu(0).Tag = 1
            AddHandler tsmiMenu(0).Click, AddressOf tsddbBouclesChronometrage_Click

            tsmiMenu(1) = New ToolStripMenuItem("BOX")
            tsmiMenu(1).Tag = 2
            AddHandler tsmiMenu(1).Click, AddressOf tsddbBouclesChronometrage_Click

            For j = 2 To tsmiMenu.Length - 1
                ' Example: j = 2 gives caption "B01" with Tag 3, and j = 17 gives "B16" with Tag
                ' 18.
                tsmiMenu(j) = New ToolStripMenuItem("B" & (j - 1).ToString("D2"))
                tsmiMenu(j).Tag = j + 1
                AddHandler tsmiMenu(j).Click, AddressOf tsddbBouclesChronometrage_Click
            Next

            tsmi.DropDownItems.AddRange(tsmiMenu)
            ' Each sub-menu gets the same Opening handler as the main drop-down; the handler tells
            ' them apart by OwnerItem.
            AddHandler tsmi.DropDown.Opening, AddressOf tsddbBouclesChronometrage_DropDownOpening

            tsddbBouclesChronometrage.DropDownItems.Add(tsmi)
        Next

        AddHandler tsddbBouclesChronometrage.DropDown.Opening, AddressOf tsddbBouclesChronometrage_DropDownOpening

    End Sub

    Private Sub tsMenuDessin_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles tsMenuDessin.Layout

        ' Icons are swapped only when the toolbar's image scaling size changes, so the 16 or 24
        ' pixel set follows it.
        If e.AffectedProperty = "ImageScalingSize" Then
            AfficherImageMenuDessin()
        End If

    End Sub

    ''' <summary>
    ''' Afficher le circuit
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherCircuit()

        ' Applies the mode in MesParametres: menus and both connection states first, then either
        ' the last file (or a new circuit) in editing mode, or an empty circuit waiting for a
        ' TrackingCircuit frame in tracking mode. Called at Load and after Options is confirmed.
        ActiverMenuPrincipal()
        EtatConnexion()
        EtatConnexion2()

        If Not MesParametres.ModeSuiviVehicule Then
            If IO.File.Exists(MesParametres.DernierFichier) Then
                OuvrirFichier(MesParametres.DernierFichier)
                ActiverMenuDessin()
            Else
                ' PerformClick runs tsmiNouveau_Click, which resets the control, the file name and
                ' the title.
                tsmiNouveau.PerformClick()
            End If
        Else
            _MonCircuit = Nothing
            MonControlCircuit.AfficherCircuit(_MonCircuit, False)
            AfficherPositionVehicules()
            AfficherDrapeauxSecteurs()
            AfficherNombreVehicules()
        End If

        AfficherTitre()
    End Sub

    ''' <summary>
    ''' Ouvrir un fichier et afficher le circuit
    ''' </summary>
    ''' <param name="Fichier"></param>
    ''' <remarks></remarks>
    Private Sub OuvrirFichier(ByVal Fichier As String)
        ' Deserialises the XML file; a Nothing result gives an empty circuit, so a failed read
        ' still leaves something to edit. The file name is kept first so a later Save writes back
        ' to it.
        Dim MonCircuit As CircuitControl.Circuit

        _FichierCircuit = Fichier

        MonCircuit = CType(Syvivex.MyFunctions.SerialiserXml.Lire(Fichier, GetType(CircuitControl.Circuit)), CircuitControl.Circuit)
        If MonCircuit Is Nothing Then
            MonCircuit = New CircuitControl.Circuit
        End If

        MonControlCircuit.AfficherCircuit(MonCircuit, True)

    End Sub

    ''' <summary>
    ''' Sauvegarder le fichier et afficher le circuit
    ''' </summary>
    ''' <param name="Fichier"></param>
    ''' <remarks></remarks>
    Private Sub EnregistrerFichier(ByVal Fichier As String)

        _FichierCircuit = Fichier

        ' Writes the circuit held by MonControlCircuit, which is where edits live, not
        ' _MonCircuit.
        Syvivex.MyFunctions.SerialiserXml.Ecrire(Fichier, MonControlCircuit.MonCircuit)

    End Sub

    ''' <summary>
    ''' Activer ou non le menu Fichier
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ActiverMenuPrincipal()

        ' File commands and the drawing toolbar are shown only in editing mode, the status strip
        ' with connections and vehicle count only in tracking mode; the race name label stays
        ' hidden until RafraichirGrille has a name.
        tsmiNouveau.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiOuvrir.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiFichierSeparateur1.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiFichierSeparateur2.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiEnregistrer.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiEnregistrerSous.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiFichierSeparateur3.Visible = Not MesParametres.ModeSuiviVehicule
        tsmiSupprimer.Visible = Not MesParametres.ModeSuiviVehicule
        tsMenuDessin.Visible = Not MesParametres.ModeSuiviVehicule

        lblNomCourse.Visible = False

        ssInformations.Visible = MesParametres.ModeSuiviVehicule

    End Sub

    ''' <summary>
    ''' Nouveau Circuit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiNouveau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiNouveau.Click

        ' Clears the control's circuit and forgets the file, so the next Save asks for a name
        ' through Save As.
        MonControlCircuit.Initialisation()
        ActiverMenuDessin()

        _FichierCircuit = ""
        _MonCircuit = Nothing

        AfficherTitre()

    End Sub

    Private Sub tsmiOuvrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOuvrir.Click, tsmiEnregistrerSous.Click, tsmiSupprimer.Click
        Dim Mode As FormCircuit.EnumAction
        Dim FormCircuit As FormCircuit

        ' One handler serves Open, Save As and Delete; the clicked item picks the dialog mode, and
        ' FormCircuit.Fichier carries the chosen path back.
        If sender Is tsmiOuvrir Then
            Mode = FormCircuit.EnumAction.Ouvrir
        ElseIf sender Is tsmiEnregistrerSous Then
            Mode = FormCircuit.EnumAction.Enregistrer
        Else
            Mode = FormCircuit.EnumAction.Supprimer
        End If

        FormCircuit = New FormCircuit(MesParametres.RepertoireCircuits, Mode)

        If FormCircuit.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Select Case Mode
                Case FormCircuit.EnumAction.Ouvrir
                    OuvrirFichier(FormCircuit.Fichier)
                    ActiverMenuDessin()
                    ' Only an opened file becomes the file restored at the next start.
                    MesParametres.DernierFichier = FormCircuit.Fichier
                Case FormCircuit.EnumAction.Enregistrer
                    EnregistrerFichier(FormCircuit.Fichier)
                Case FormCircuit.EnumAction.Supprimer
                    ' Deleting the file being edited drops its name, so the next Save goes through
                    ' Save As.
                    If (FormCircuit.Fichier = _FichierCircuit) Then
                        _FichierCircuit = ""
                    End If
            End Select

            AfficherTitre()
        End If

        FormCircuit.Close()
        FormCircuit.Dispose()

    End Sub

    Private Sub tsbEdition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdition.Click
        ' Toggling edit mode goes through ActiverMenuDessin, which also hides the table and flag
        ' buttons while editing.
        MonControlCircuit.ModeEdition = Not MonControlCircuit.ModeEdition
        ActiverMenuDessin()
    End Sub

    Private Sub tsmiEnregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiEnregistrer.Click
        ' Without a file name, clicking Save As reuses its dialog handling.
        If _FichierCircuit <> "" Then
            EnregistrerFichier(_FichierCircuit)
        Else
            tsmiEnregistrerSous.PerformClick()
        End If
    End Sub

    Private Sub tsmiQuitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiQuitter.Click
        Me.Close()
    End Sub

    Private Sub tsmiOuvrirRepertoireLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOuvrirRepertoireLogs.Click
        Try
            ' Mono's Process.Start(folder) gives up before trying the desktop's opener, so under
            ' Mono (Unix) xdg-open is started by name, with the folder in Unix form.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("xdg-open", """" & MesParametres.RepertoireLogs.Replace("\", "/") & """")
            Else
                Process.Start(MesParametres.RepertoireLogs)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsmiOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOptions.Click

        Dim FormOptions As FormOptions

        FormOptions = New FormOptions()

        If FormOptions.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A confirmed dialog reapplies mode, connections and circuit through AfficherCircuit;
            ' a cancelled one changes nothing here.
            AfficherCircuit()
        End If

        FormOptions.Close()
        FormOptions.Dispose()

    End Sub

#Region "Barre d'état"

    ''' <summary>
    ''' Afficher le nombre de véhicules
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherNombreVehicules()
        ' The count comes from the control, which AjouterVehicule and SupprimerVehicules frames
        ' update.
        tsslNombreVehiculesValeur.Text = MonControlCircuit.NombreVehicules.ToString
    End Sub
#End Region

#Region "Suivi Vehicules"
    ''' <summary>
    ''' Rafraichir le nom de la course
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RafraichirGrille()
        ' The label is shown only in tracking mode with a non-empty race name; it is brought to
        ' front, then SplitContainer1 after it, which sets their z-order for layout.
        If _MaGrilleTv.NomCourse <> "" AndAlso MesParametres.ModeSuiviVehicule Then
            lblNomCourse.Visible = True
            lblNomCourse.Text = _MaGrilleTv.NomCourse
            lblNomCourse.BringToFront()
            SplitContainer1.BringToFront()
        Else
            lblNomCourse.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Afficher ou non la position des véhicules
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherPositionVehicules()
        Dim i As Integer

        ' In tracking view the table has one column per sector plus a last pit lane column;
        ' example: 3 sectors give 4 columns headed Secteur 1 to Secteur 3 and the pit lane text.
        ' With no sectors the table has no columns, so AjouterVehicule does nothing. Edit mode
        ' always collapses the panel.
        If Not MonControlCircuit.ModeEdition Then
            SplitContainer1.Panel2Collapsed = Not MesParametres.AfficherPositionVehicules
            If MonControlCircuit.NombreSecteurs <> 0 Then
                dgvClassement.ColumnCount = MonControlCircuit.NombreSecteurs + 1
                For i = 0 To dgvClassement.ColumnCount - 1
                    If i <> dgvClassement.ColumnCount - 1 Then
                        dgvClassement.Columns(i).HeaderText = My.Resources.lang.Secteur & " " & (i + 1).ToString
                    Else
                        dgvClassement.Columns(i).HeaderText = My.Resources.lang.VoieStands
                    End If
                Next
            Else
                dgvClassement.ColumnCount = 0
            End If
        Else
            SplitContainer1.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' Ajoute un véhicule
    ''' </summary>
    ''' <param name="Chronometre"></param>
    ''' <param name="Canal"></param>
    ''' <param name="Numero"></param>
    ''' <remarks></remarks>
    Private Sub AjouterVehicule(ByVal Chronometre As Integer, ByVal Canal As Integer, ByVal Numero As String)
        ' Places a vehicle number in the table column of the timing point matching Chronometre and
        ' Canal; RechercherPointChronometrage returns -1 when none matches and reports through
        ' VoiePrincipale which lane the point is on.
        Dim Colonne As Integer
        Dim VoiePrincipale As Boolean

        If dgvClassement.ColumnCount <> 0 Then
            Colonne = MonControlCircuit.RechercherPointChronometrage(Chronometre, Canal, VoiePrincipale)
            If Colonne <> -1 Then
                ' When VoiePrincipale is False, a result of 0 goes to the last column (pit lane)
                ' and any other result to column 0.
                If Not VoiePrincipale Then
                    If Colonne = 0 Then
                        Colonne = dgvClassement.ColumnCount - 1
                    Else
                        Colonne = 0
                    End If
                End If

                ' Si le véhicule était dans une autre colonne, le retirer
                SupprimerVehicule(Numero)

                ' The vehicle was first removed from wherever it was, so each number appears at
                ' most once. A row is added only when the target column's last cell is filled;
                ' example: with 2 rows and column 1 filled in both, a third row is added and used,
                ' while with only row 0 filled the number goes into row 1. SupprimerEspaceVide
                ' then moves it up to the column's first free cell.
                If Colonne < dgvClassement.ColumnCount Then
                    If dgvClassement.RowCount = 0 OrElse dgvClassement.Rows(dgvClassement.RowCount - 1).Cells(Colonne).Value IsNot Nothing Then
                        dgvClassement.RowCount += 1
                    End If
                    dgvClassement.Rows(dgvClassement.RowCount - 1).Cells(Colonne).Value = Numero
                End If

                ' Supprimer les places vides
                SupprimerEspaceVide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Supprimer les places vides de toutes les colonnes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SupprimerEspaceVide()
        ' Two passes: each column is compacted upward keeping the order of its numbers, for
        ' example [A, empty, B] becomes [A, B, empty]; then empty rows are dropped from the
        ' bottom.
        Dim i As Integer, j As Integer
        Dim Vehicules As List(Of String) = New List(Of String)
        Dim Supprimer As Boolean

        ' Pour chaque colonne
        For j = 0 To dgvClassement.ColumnCount - 1
            Vehicules.Clear()

            ' Récupérer les véhicules de la colonne
            For i = 0 To dgvClassement.RowCount - 1
                If dgvClassement.Rows(i).Cells(j).Value IsNot Nothing Then
                    Vehicules.Add(dgvClassement.Rows(i).Cells(j).Value.ToString)
                End If
            Next

            ' A column whose cells are all filled is left as is; any other is rewritten, which
            ' also clears the cells below its last number.
            If Vehicules.Count <> dgvClassement.RowCount Then
                ' Réécrire les véhicules sans laisser d'espace vide
                For i = 0 To dgvClassement.RowCount - 1
                    If i < Vehicules.Count Then
                        dgvClassement.Rows(i).Cells(j).Value = Vehicules(i)
                    Else
                        dgvClassement.Rows(i).Cells(j).Value = Nothing
                    End If

                Next
            End If
        Next

        ' Supprimer les lignes vides
        For i = dgvClassement.RowCount - 1 To 0 Step -1
            Supprimer = True

            For j = 0 To dgvClassement.ColumnCount - 1
                If dgvClassement.Rows(i).Cells(j).Value IsNot Nothing Then
                    Supprimer = False
                    Exit Sub
                End If
            Next

            If Supprimer Then
                dgvClassement.RowCount -= 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Supprime un véhicule
    ''' </summary>
    ''' <param name="Numero"></param>
    ''' <remarks></remarks>
    Private Sub SupprimerVehicule(ByVal Numero As String)
        ' Clears only the first cell holding Numero and leaves the gap; callers run
        ' SupprimerEspaceVide afterwards. Stopping at the first match relies on AjouterVehicule
        ' keeping numbers unique.
        Dim i As Integer, j As Integer

        For i = 0 To dgvClassement.RowCount - 1
            For j = 0 To dgvClassement.ColumnCount - 1
                If dgvClassement.Rows(i).Cells(j).Value IsNot Nothing AndAlso dgvClassement.Rows(i).Cells(j).Value.ToString = Numero Then
                    dgvClassement.Rows(i).Cells(j).Value = Nothing
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Supprimer un tableau de véhicules
    ''' </summary>
    ''' <param name="Numero"></param>
    ''' <remarks></remarks>
    Private Sub SupprimerVehicules(ByVal Numero As String())
        ' Clears each number, then compacts once for the whole batch rather than after each
        ' removal.
        Dim i As Integer

        For i = 0 To Numero.Length - 1
            SupprimerVehicule(Numero(i))
        Next

        ' Supprimer les places vides
        SupprimerEspaceVide()
    End Sub

    ''' <summary>
    ''' Afficher Drapeaux Secteurs
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfficherDrapeauxSecteurs()
        ' k counts free-text buttons across all sectors and is not reset between sectors, so turn
        ' numbers run on: 2 texts in sector 1 and 1 in sector 2 give names _1_1, _1_2 and _2_3,
        ' and DrapeauxClick sends that running number.
        Dim i As Integer, k As Integer = 1, j As Integer
        Dim TexteLibre() As String

        ' Supprimer les boutons (edit mode shows none)
        SupprimerBoutonsDrapeaux()

        ' Buttons are rebuilt from scratch on each call, so free-text buttons return to their
        ' starting yellow state whenever ActiverMenuDessin or a new circuit frame runs this.
        If Not MonControlCircuit.ModeEdition Then

            ' Créer les boutons
            If MesParametres.AfficherDrapeauxSecteurs AndAlso MonControlCircuit.NombreSecteurs <> 0 Then
                Dim Texte As String


                ' Row 0 is the whole track (green, yellow, slow zone, red); rows 1 to
                ' NombreSecteurs hold a sector's green and yellow buttons plus one button per free
                ' text of that sector.
                For i = 0 To MonControlCircuit.NombreSecteurs
                    flpPanel.Add(New FlowLayoutPanel())
                    flpPanel.Last.Name = "flpPanel_" & i
                    ' Height 51 is one button height of 50 plus its 1 pixel top margin.
                    flpPanel.Last.Height = 51
                    flpPanel.Last.Dock = DockStyle.Bottom


                    If i = 0 Then
                        Texte = My.Resources.lang.Piste
                    Else
                        Texte = My.Resources.lang.Secteur & " " & i.ToString
                    End If

                    ' Ajout du bouton drapeau vert
                    AjouterBoutonDrapeau(flpPanel.Last, "btDrapeauVert_" & i, Texte, CircuitControl.EnumDrapeaux.Aucun)

                    ' Ajout du bouton rouge
                    If i = 0 Then
                        AjouterBoutonDrapeau(flpPanel.Last, "btDrapeauJaune_" & i, My.Resources.lang.PisteJaune, CircuitControl.EnumDrapeaux.Jaune)
                        ' The slow-zone button carries sector number 254 in its name;
                        ' DrapeauxClick treats 254 like the track (0) locally but sends 254 in the
                        ' frame.
                        AjouterBoutonDrapeau(flpPanel.Last, "btZoneLente_254", My.Resources.lang.ZoneLente, CircuitControl.EnumDrapeaux.Jaune)
                        AjouterBoutonDrapeau(flpPanel.Last, "btDrapeauRouge_" & i, Texte, CircuitControl.EnumDrapeaux.Rouge)
                    Else
                        AjouterBoutonDrapeau(flpPanel.Last, "btDrapeauJaune_" & i, Texte, CircuitControl.EnumDrapeaux.Jaune)
                    End If

                    If Not i = 0 Then
                        ' On va chercher les boutons de texte libre
                        TexteLibre = MonControlCircuit.SecteursDrapeauxTexteLibre(i)
                        If TexteLibre IsNot Nothing Then
                            For j = 0 To TexteLibre.Length - 1
                                AjouterBoutonDrapeau(flpPanel.Last, "btDrapeauTexteLibre_" & i & "_" & k.ToString, TexteLibre(j), CircuitControl.EnumDrapeaux.Jaune)
                                k += 1
                            Next
                        End If
                    End If
                Next

                ' Panels are added in reverse and each brought to front because z-order decides
                ' how docked controls are stacked; SplitContainer1 is brought to front afterwards
                ' so it is laid out after the flag rows.
                For i = flpPanel.Count - 1 To 0 Step -1
                    Me.Controls.Add(flpPanel(i))
                    flpPanel(i).BringToFront()
                Next
            End If

            SplitContainer1.BringToFront()
        End If

    End Sub

    Private Sub SupprimerBoutonsDrapeaux()
        Dim i As Integer, j As Integer

        ' Both loops walk backwards because disposing a button or removing a panel shrinks the
        ' collection being walked.
        For i = flpPanel.Count - 1 To 0 Step -1
            For j = flpPanel(i).Controls.Count - 1 To 0 Step -1
                ' Each button's Click handler is detached before the button and its font are
                ' disposed, which takes the button out of its panel. The panel is then disposed.
                RemoveHandler flpPanel(i).Controls(j).Click, AddressOf DrapeauxClick
                flpPanel(i).Controls(j).Font.Dispose()
                flpPanel(i).Controls(j).Dispose()
            Next
            Me.Controls.Remove(flpPanel(i))
            flpPanel(i).Dispose()
        Next

        ' The list is emptied so AfficherDrapeauxSecteurs starts again at index 0 for the track
        ' row.
        flpPanel.Clear()
    End Sub

    Private Sub AjouterBoutonDrapeau(ByVal flp As FlowLayoutPanel, ByVal Nom As String, ByVal Texte As String, ByVal Drapeau As CircuitControl.EnumDrapeaux)
        Dim btn As Button

        ' Each button gets its own Font, which SupprimerBoutonsDrapeaux disposes. Tag holds the
        ' flag this button sends on its next click, and the image follows it: green for Aucun,
        ' yellow for Jaune, red for Rouge.
        btn = New Button()
        btn.Font = New Drawing.Font("Microsoft Sans Serif", 10.0!, Drawing.FontStyle.Regular)
        btn.TextAlign = Drawing.ContentAlignment.BottomCenter
        btn.ImageAlign = Drawing.ContentAlignment.TopCenter

        btn.Name = Nom
        btn.Tag = Drapeau
        btn.Text = Texte

        Select Case Drapeau
            Case CircuitControl.EnumDrapeaux.Aucun
                btn.Image = My.Resources.DrapeauVert24x24
            Case CircuitControl.EnumDrapeaux.Jaune
                btn.Image = My.Resources.DrapeauJaune24x24
            Case CircuitControl.EnumDrapeaux.Rouge
                btn.Image = My.Resources.DrapeauRouge24x24
        End Select

        btn.Size = New Drawing.Size(LARGEUR_DRAPEAU, HAUTEUR_DRAPEAU)
        btn.Margin = New Padding(0, 1, 0, 0)

        flp.Controls.Add(btn)
        ' The handler is removed again in SupprimerBoutonsDrapeaux before disposal.
        AddHandler flp.Controls(btn.Name).Click, AddressOf DrapeauxClick
    End Sub


    ''' <summary>
    ''' Lieu d'un clique sur un bouton drapeau
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DrapeauxClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim btn As System.Windows.Forms.Button
        Dim i As Integer, j As Integer, NumeroSecteur As Integer, NumeroVirage As Integer
        Dim Texte As String
        Dim Couleur As CircuitControl.EnumDrapeaux
        Dim TabName As String()

        ' Everything after the first underscore is split on "_": "btDrapeauTexteLibre_3_5" gives
        ' sector 3 and turn 5, "btDrapeauJaune_2" sector 2 and turn 0, "btZoneLente_254" sector
        ' 254. A field that fails to parse leaves 0.
        btn = DirectCast(sender, System.Windows.Forms.Button)

        TabName = btn.Name.Substring(btn.Name.IndexOf("_") + 1).Split("_")
        Integer.TryParse(TabName(0), NumeroSecteur)
        If TabName.Length > 1 Then
            Integer.TryParse(TabName(1), NumeroVirage)
        Else
            NumeroVirage = 0
        End If

        Couleur = CType(btn.Tag, CircuitControl.EnumDrapeaux)

        ' The confirmation and log text joins the flag word with the button caption; the slow-zone
        ' button uses the track word instead of the yellow one. Example: the yellow button of
        ' sector 2 reads the yellow flag text followed by the sector caption.
        If Couleur = CircuitControl.EnumDrapeaux.Aucun Then
            Texte = My.Resources.lang.DrapeauVert
        ElseIf Couleur = CircuitControl.EnumDrapeaux.Jaune Then
            If Not btn.Name.StartsWith("btZoneLente") Then
                Texte = My.Resources.lang.DrapeauJaune
            Else
                Texte = My.Resources.lang.Piste
            End If
        Else
            Texte = My.Resources.lang.DrapeauRouge
        End If

        Texte &= " " & btn.Text

        ' Green needs no confirmation; yellow and red proceed unless the user answers No.
        If Couleur = CircuitControl.EnumDrapeaux.Aucun OrElse System.Windows.Forms.MessageBox.Show(My.Resources.lang.MsgConfirmerDrapeau & vbNewLine & Texte, My.Resources.lang.Information, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.No Then

            ' A free-text button toggles after use: the colour read above is sent, then Tag and
            ' image switch to the other colour, so the button always shows the flag its next click
            ' will send.
            If NumeroVirage <> 0 Then
                ' Changer le sens
                If Couleur = CircuitControl.EnumDrapeaux.Aucun Then
                    btn.Tag = CircuitControl.EnumDrapeaux.Jaune
                    btn.Image = My.Resources.DrapeauJaune24x24
                Else
                    btn.Tag = CircuitControl.EnumDrapeaux.Aucun
                    btn.Image = My.Resources.DrapeauVert24x24
                End If
            End If

            ' Track-wide (0) and slow zone (254) frames keep their own number, but locally both
            ' flag the whole track as sector 0, and every free-text button of sectors 1 and up is
            ' reset to yellow. The loop starts at 1 because row 0 has no free-text buttons.
            If NumeroSecteur = 0 OrElse NumeroSecteur = 254 Then
                EnvoyerTrameDrapeau(Couleur, NumeroSecteur)

                NumeroSecteur = 0

                MonControlCircuit.DrapeauSecteur(Couleur, NumeroSecteur)

                ' Mettre tous les drapeaux jaune en vert
                For i = 1 To flpPanel.Count - 1
                    For j = 0 To flpPanel(i).Controls.Count - 1
                        If flpPanel(i).Controls(j).Name.StartsWith("btDrapeauTexteLibre") Then
                            btn = CType(flpPanel(i).Controls(j), System.Windows.Forms.Button)
                            btn.Tag = CircuitControl.EnumDrapeaux.Jaune
                            btn.Image = My.Resources.DrapeauJaune24x24
                        End If
                    Next
                Next
            Else
                ' Sector frames carry the button caption and the turn number; for a sector's own
                ' green or yellow button the turn is 0.
                EnvoyerTrameDrapeau(Couleur, NumeroSecteur, btn.Text, NumeroVirage)

                ' A sector-wide flag resets that sector's free-text buttons to yellow;
                ' flpPanel(NumeroSecteur) finds the row because panel index equals sector number.
                If NumeroVirage = 0 Then
                    For j = 0 To flpPanel(NumeroSecteur).Controls.Count - 1
                        If flpPanel(NumeroSecteur).Controls(j).Name.StartsWith("btDrapeauTexteLibre") Then
                            btn = CType(flpPanel(NumeroSecteur).Controls(j), System.Windows.Forms.Button)
                            btn.Tag = CircuitControl.EnumDrapeaux.Jaune
                            btn.Image = My.Resources.DrapeauJaune24x24
                        End If
                    Next
                Else
                    ' A turn's green clears the sector display only when none of its free-text
                    ' buttons still has Tag Aucun, meaning none still has its yellow raised. The
                    ' clicked button was already flipped back to Jaune above, so it counts as
                    ' cleared. A turn's yellow sends its frame without touching the local sector
                    ' display.
                    If Couleur = CircuitControl.EnumDrapeaux.Aucun Then
                        ' Tester si tous les boutons sont vert
                        Dim TousVerts As Boolean = True
                        For j = 0 To flpPanel(NumeroSecteur).Controls.Count - 1
                            If flpPanel(NumeroSecteur).Controls(j).Name.StartsWith("btDrapeauTexteLibre") Then
                                btn = CType(flpPanel(NumeroSecteur).Controls(j), System.Windows.Forms.Button)
                                If CType(btn.Tag, CircuitControl.EnumDrapeaux) = CircuitControl.EnumDrapeaux.Aucun Then
                                    TousVerts = False
                                End If
                            End If
                        Next
                        If TousVerts Then
                            MonControlCircuit.DrapeauSecteur(Couleur, NumeroSecteur)
                        End If
                    End If
                End If
            End If

            ' Every confirmed action is appended to the daily log.
            LogActions(Texte)
        End If
    End Sub

    Private Sub LogActions(ByVal Texte As String)
        ' Appends one line "HH:mm:ss - text" to a file named yyyy-MM-dd.txt for the current day in
        ' the logs folder, creating the folder if needed. Any failure is traced rather than shown,
        ' and the writer is closed in Finally whether or not writing succeeded.
        Dim fic As StreamWriter = Nothing

        Try
            ' Créer le dossier si inexistant
            If Not IO.Directory.Exists(MesParametres.RepertoireLogs) Then
                IO.Directory.CreateDirectory(MesParametres.RepertoireLogs)
            End If

            fic = New StreamWriter(MesParametres.RepertoireLogs & "\" & DateTime.Now.ToString("yyyy-MM-dd") & ".txt", True)
            fic.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " - " & Texte)
        Catch ex As Exception
            MyTrace.TraceApp.Ecrire(ex)
        Finally
            If fic IsNot Nothing Then fic.Close()
        End Try
    End Sub

    Private Sub AfficherImageMenuDessin()

        ' The 16 pixel icon set is used only for an exact 16 by 16 scaling size; any other size
        ' gets the 24 pixel set.
        If tsMenuDessin.ImageScalingSize.Equals(New Drawing.Size(16, 16)) Then
            tsbEdition.Image = My.Resources.Dessin16x16
            tsbVoiePrincipale.Image = My.Resources.VoiePrincipale16x16
            tsbVoieStands.Image = My.Resources.VoieStands16x16
            tsbSensHoraire.Image = My.Resources.SensHoraire16x16
            tsbSensAntiHoraire.Image = My.Resources.SensAntiHoraire16x16
            tsbDessinerDroite.Image = My.Resources.Droite16x16
            tsbDessinerCourbe.Image = My.Resources.Courbe16x16
            tsbSupprimerPoint.Image = My.Resources.Supprimer16x16
            tsddbBouclesChronometrage.Image = My.Resources.Chronometre16x16
            tsbTexteLibre.Image = My.Resources.Message16x16
            tsddbDisposition.Image = My.Resources.Disposition16x16
            tsbSelectionnerImage.Image = My.Resources.Image16x16
            tsbSupprimerImage.Image = My.Resources.ImageSupprimer16x16
            tsbCouleurFond.Image = My.Resources.Couleur16x16
            tsbZoomAvant.Image = My.Resources.ZoomPlus16x16
            tsbZoomArriere.Image = My.Resources.ZoomMoins16x16
        Else
            tsbEdition.Image = My.Resources.Dessin24x24
            tsbVoiePrincipale.Image = My.Resources.VoiePrincipale24x24
            tsbVoieStands.Image = My.Resources.VoieStands24x24
            tsbSensHoraire.Image = My.Resources.SensHoraire24x24
            tsbSensAntiHoraire.Image = My.Resources.SensAntiHoraire24x24
            tsbDessinerDroite.Image = My.Resources.Droite24x24
            tsbDessinerCourbe.Image = My.Resources.Courbe24x24
            tsbSupprimerPoint.Image = My.Resources.Supprimer24x24
            tsddbBouclesChronometrage.Image = My.Resources.Chronometre24x24
            tsbTexteLibre.Image = My.Resources.Message24x24
            tsddbDisposition.Image = My.Resources.Disposition24x24
            tsbSelectionnerImage.Image = My.Resources.Image24x24
            tsbSupprimerImage.Image = My.Resources.ImageSupprimer24x24
            tsbCouleurFond.Image = My.Resources.Couleur24x24
            tsbZoomAvant.Image = My.Resources.ZoomPlus24x24
            tsbZoomArriere.Image = My.Resources.ZoomMoins24x24
        End If

    End Sub

    ''' <summary>
    ''' Activer ou désactiver le menu dessin
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ActiverMenuDessin()

        ' Besides the toolbar this refreshes the tracking table columns, rebuilds the flag buttons
        ' and updates the vehicle count, so calling it after an edit or mode change keeps every
        ' view in step.
        AfficherPositionVehicules()
        AfficherDrapeauxSecteurs()
        AfficherNombreVehicules()

        tsbEdition.Checked = MonControlCircuit.ModeEdition

        ' Drawing tools are visible only in edit mode; the checked states below mirror the
        ' control's current lane and direction.
        tssSeparateur1.Visible = MonControlCircuit.ModeEdition
        tsbVoiePrincipale.Visible = MonControlCircuit.ModeEdition
        tsbVoieStands.Visible = MonControlCircuit.ModeEdition
        tssSeparateur2.Visible = MonControlCircuit.ModeEdition
        tsbSensHoraire.Visible = MonControlCircuit.ModeEdition
        tsbSensAntiHoraire.Visible = MonControlCircuit.ModeEdition
        tssSeparateur3.Visible = MonControlCircuit.ModeEdition
        tsbDessinerDroite.Visible = MonControlCircuit.ModeEdition
        tsbDessinerCourbe.Visible = MonControlCircuit.ModeEdition
        tsbSupprimerPoint.Visible = MonControlCircuit.ModeEdition
        tssSeparateur4.Visible = MonControlCircuit.ModeEdition
        tsddbBouclesChronometrage.Visible = MonControlCircuit.ModeEdition
        tsbTexteLibre.Visible = MonControlCircuit.ModeEdition
        tsddbDisposition.Visible = MonControlCircuit.ModeEdition
        tssSeparateur5.Visible = MonControlCircuit.ModeEdition
        tsbSelectionnerImage.Visible = MonControlCircuit.ModeEdition
        tsbSupprimerImage.Visible = MonControlCircuit.ModeEdition
        tsbCouleurFond.Visible = MonControlCircuit.ModeEdition
        tssSeparateur6.Visible = MonControlCircuit.ModeEdition
        tsbZoomAvant.Visible = MonControlCircuit.ModeEdition
        tsbZoomArriere.Visible = MonControlCircuit.ModeEdition
        tslZoom.Visible = MonControlCircuit.ModeEdition

        tsbVoiePrincipale.Checked = MonControlCircuit.VoiePrincipale
        tsbVoieStands.Checked = Not MonControlCircuit.VoiePrincipale
        tsbSensHoraire.Checked = MonControlCircuit.SensHoraire
        tsbSensAntiHoraire.Checked = Not MonControlCircuit.SensHoraire

        ' With a point selected the segment buttons show that point's type; otherwise they show
        ' the type used for the next drawn point.
        If Not MonControlCircuit.PointEstSelectionne Then
            tsbDessinerDroite.Checked = MonControlCircuit.DessinerDroite
        Else
            tsbDessinerDroite.Checked = MonControlCircuit.PointSelectionne.PointDroite
        End If
        tsbDessinerCourbe.Checked = Not tsbDessinerDroite.Checked

        ' Point tools (delete, timing loop, label, label position) need a selected point; image
        ' removal needs an image.
        tsbSupprimerPoint.Enabled = MonControlCircuit.PointEstSelectionne
        tsddbBouclesChronometrage.Enabled = MonControlCircuit.PointEstSelectionne

        If MonControlCircuit.PointEstSelectionne Then
            tsbTexteLibre.Enabled = True
            tsddbDisposition.Enabled = True
        Else
            tsbTexteLibre.Enabled = False
            tsddbDisposition.Enabled = False
        End If

        If MonControlCircuit.Image IsNot Nothing Then
            tsbSupprimerImage.Enabled = True
        Else
            tsbSupprimerImage.Enabled = False
        End If

        tslZoom.Text = MonControlCircuit.Zoom & "%"

    End Sub

    Private Sub tsbSensHoraire_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSensHoraire.Click, tsbSensAntiHoraire.Click
        ' Both direction buttons share this handler, which inverts the control's direction;
        ' ActiverMenuDessin then sets both checks from it.
        MonControlCircuit.SensHoraire = Not MonControlCircuit.SensHoraire
        ActiverMenuDessin()

    End Sub

    Private Sub tsbVoiePrincipale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbVoiePrincipale.Click, tsbVoieStands.Click
        MonControlCircuit.VoiePrincipale = Not MonControlCircuit.VoiePrincipale
        ActiverMenuDessin()
    End Sub

    Private Sub tsbDessinerDroite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDessinerDroite.Click, tsbDessinerCourbe.Click
        Dim TypeDroite As Boolean

        ' The clicked button picks straight or curve; without a selection that becomes the default
        ' for new points, with one it changes only the selected point.
        If sender Is tsbDessinerDroite Then
            TypeDroite = True
        Else
            TypeDroite = False
        End If

        If Not MonControlCircuit.PointEstSelectionne Then
            MonControlCircuit.DessinerDroite = TypeDroite
            tsbDessinerDroite.Checked = MonControlCircuit.DessinerDroite
            tsbDessinerCourbe.Checked = Not MonControlCircuit.DessinerDroite
        Else
            MonControlCircuit.ModifierPointDroite(TypeDroite)
        End If

        ActiverMenuDessin()
    End Sub

    Private Sub tsbSupprimerPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSupprimerPoint.Click
        MonControlCircuit.SupprimerPoint()
        ActiverMenuDessin()
    End Sub


    Private Sub tsddbBouclesChronometrage_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dd As ToolStripDropDownMenu
        Dim Boucle As Integer, BoucleSelectionnee As Integer
        Dim i As Integer

        ' In the main menu, the item whose Tag equals the selected point's Chronometre is checked.
        ' In a sub-menu, its channel item is checked only when the sub-menu's chronometer is the
        ' point's. Example: a point on chronometer 3, channel 2 checks item 3 in the main menu and
        ' BOX (Tag 2) only in sub-menu 3.
        dd = TryCast(sender, ToolStripDropDownMenu)

        If MonControlCircuit.PointEstSelectionne Then
            If dd.OwnerItem Is tsddbBouclesChronometrage Then
                BoucleSelectionnee = MonControlCircuit.PointSelectionne.Chronometre
            Else
                If dd.OwnerItem.Tag = MonControlCircuit.PointSelectionne.Chronometre Then
                    BoucleSelectionnee = MonControlCircuit.PointSelectionne.Canal
                Else
                    BoucleSelectionnee = 0
                End If
            End If
        Else
            BoucleSelectionnee = 0
        End If

        For i = 0 To dd.Items.Count - 1
            Boucle = dd.Items(i).Tag

            ' With no selected point nothing is checked, not even the "none" item with Tag 0.
            If MonControlCircuit.PointEstSelectionne AndAlso Boucle = BoucleSelectionnee Then
                DirectCast(dd.Items(i), ToolStripMenuItem).Checked = True
            Else
                DirectCast(dd.Items(i), ToolStripMenuItem).Checked = False
            End If
        Next
    End Sub

    Private Sub tsddbBouclesChronometrage_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Dim tsmi As ToolStripMenuItem

        tsmi = CType(Sender, ToolStripMenuItem)

        ' The clicked item's owner gives the chronometer and the item its channel; example: BOX
        ' under chronometer 3 calls ModifierPointBoucleChronometrage(3, 2). When the owner has no
        ' Tag, the point's loop is set to (0, 0).
        If tsmi.OwnerItem.Tag IsNot Nothing Then
            MonControlCircuit.ModifierPointBoucleChronometrage(tsmi.OwnerItem.Tag, tsmi.Tag)
        Else
            MonControlCircuit.ModifierPointBoucleChronometrage(0, 0)
        End If


        ActiverMenuDessin()
    End Sub

    Private Sub tsbTexteLibre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTexteLibre.Click
        Dim Texte As String

        ' The prompt starts from the point's current label. Semicolons are removed because the
        ' TrackingCircuit frame separates fields, including each point's label, with ";". An empty
        ' answer, which is also what InputBox returns on Cancel, leaves the label unchanged.
        Texte = InputBox(My.Resources.lang.TextePersonnalise & " :", , MonControlCircuit.PointSelectionne.Intitule)
        Texte = Texte.Replace(";", "")
        If Texte <> "" Then
            MonControlCircuit.ModifierIntitulePointBoucleChronometrage(Texte)
        End If

        ActiverMenuDessin()
    End Sub

    Private Sub tsddbDisposition_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsddbDisposition.DropDownOpening
        Dim i As Integer

        For i = 0 To tsddbDisposition.DropDownItems.Count - 1
            ' The item position is compared with the numeric disposition, so the designer order of
            ' the eight items must follow EnumDisposition.
            If i = MonControlCircuit.PointSelectionne.Disposition Then
                DirectCast(tsddbDisposition.DropDownItems(i), ToolStripMenuItem).Checked = True
            Else
                DirectCast(tsddbDisposition.DropDownItems(i), ToolStripMenuItem).Checked = False
            End If
        Next
    End Sub

    Private Sub tsmiDispositionGauche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDispositionGauche.Click, tsmiDispositionHautGauche.Click, tsmiDispositionHaut.Click, tsmiDispositionHautDroite.Click, tsmiDispositionDroite.Click, tsmiDispositionBas.Click, tsmiDispositionBasGauche.Click, tsmiDispositionBasDroite.Click

        If sender Is tsmiDispositionGauche Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.Gauche)
        ElseIf sender Is tsmiDispositionHautGauche Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.HautGauche)
        ElseIf sender Is tsmiDispositionHaut Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.Haut)
        ElseIf sender Is tsmiDispositionHautDroite Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.HautDroite)
        ElseIf sender Is tsmiDispositionDroite Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.Droite)
        ElseIf sender Is tsmiDispositionBasDroite Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.BasDroite)
        ElseIf sender Is tsmiDispositionBas Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.Bas)
        ElseIf sender Is tsmiDispositionBasGauche Then
            MonControlCircuit.ModifierDispositionIntitulePointBoucleChronometrage(CircuitControl.EnumDisposition.BasGauche)
        End If

        ActiverMenuDessin()
    End Sub

    Private Sub tsbSelectionnerImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectionnerImage.Click, tsbSupprimerImage.Click
        If sender Is tsbSelectionnerImage Then
            OpenFileDialog.Filter = My.Resources.lang.FichierImages & " (*.jpg, *.png, *.bmp; .gif)|*.jpg; *.png; *.bmp; *.gif"
            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The chosen file is loaded into a new Bitmap handed to the control as its image.
                MonControlCircuit.Image = New Bitmap(OpenFileDialog.FileName)
            End If
        Else
            MonControlCircuit.Image = Nothing
        End If
        ActiverMenuDessin()
    End Sub

    Private Sub tsbCouleurFond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCouleurFond.Click
        If ColorDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            MonControlCircuit.CouleurFondEdition = ColorDialog.Color
            ActiverMenuDessin()
        End If
    End Sub

    Private Sub tsbZoomAvant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbZoomAvant.Click, tsbZoomArriere.Click
        If sender Is tsbZoomAvant Then
            ' Zoom moves in steps of 25; for example 100 becomes 125 or 75. The label is refreshed
            ' by ActiverMenuDessin.
            MonControlCircuit.Zoom += 25
        Else
            MonControlCircuit.Zoom -= 25
        End If
        ActiverMenuDessin()
    End Sub

    ''' <summary>
    ''' Selecting or deselecting a point in the control refreshes which point tools are enabled.
    ''' </summary>
    Private Sub MonControlCircuit_SelectionPointChange(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MonControlCircuit.SelectionChange
        ActiverMenuDessin()
    End Sub

#End Region

    Private Sub MonClientTcp_ChangementConnexion(ByVal sender As Object, ByVal e As EventArgs) Handles MonClientTcp.ConnectionChanged
        EtatConnexion()
    End Sub

    Private Sub EtatConnexion()
        Dim ex As Exception

        Try
            ' ConnectionChanged can fire outside the UI thread; the call is then re-posted to the
            ' form with BeginInvoke so the status strip is only touched on the UI thread.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New DelegateEtatConnexion(AddressOf EtatConnexion))
            Else

                ' Définir l'état de la connexion
                If MesParametres.ModeSuiviVehicule Then
                    ' The link counts as up only when connected to the exact address and port in
                    ' the settings, so after the options change, a connection to the old endpoint
                    ' is treated as down. When up, "$1" with CR LF registers as a tracking client;
                    ' otherwise a connection to the configured endpoint is started. Outside
                    ' tracking mode the link is closed.
                    If MonClientTcp.Connecte AndAlso MesParametres.AdresseIp = MonClientTcp.IpDistante AndAlso MesParametres.Port = MonClientTcp.PortDistant Then
                        tsslConnexionReseauValeur.Image = My.Resources.ConnexionValide16x16
                        MonClientTcp.EnvoyerDonnees("$" & EnumTypeTrameClient.ConnexionTracking & vbNewLine)
                    Else
                        tsslConnexionReseauValeur.Image = My.Resources.ConnexionInvalide16x16
                        MonClientTcp.OuvrirConnexion(MesParametres.AdresseIp, MesParametres.Port, 0)
                    End If
                Else
                    tsslConnexionReseauValeur.Image = My.Resources.ConnexionInvalide16x16
                    MonClientTcp.FermerConnexion()
                End If

                tsslConnexionReseauValeur.Text = MesParametres.AdresseIp & ":" & MesParametres.Port
            End If

        Catch ex
            MyTrace.TraceApp.Ecrire(TraceLevel.Warning, ex)
        End Try

    End Sub


    Private Sub MonClientTcp2_ChangementConnexion(ByVal sender As Object, ByVal e As EventArgs) Handles MonClientTcp2.ConnectionChanged
        EtatConnexion2()
    End Sub

    Private Sub EtatConnexion2()
        Dim ex As Exception

        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New DelegateEtatConnexion(AddressOf EtatConnexion2))
            Else

                ' Définir l'état de la connexion
                If MesParametres.ModeSuiviVehicule Then
                    If MonClientTcp2.Connecte AndAlso MesParametres.AdresseIp2 = MonClientTcp2.IpDistante AndAlso MesParametres.Port2 = MonClientTcp2.PortDistant Then
                        tsslConnexionReseauValeur2.Image = My.Resources.ConnexionValide16x16
                        MonClientTcp2.EnvoyerDonnees("$" & EnumTypeTrameClient.ConnexionTracking & vbNewLine)
                    Else
                        tsslConnexionReseauValeur2.Image = My.Resources.ConnexionInvalide16x16
                        If MesParametres.AdresseIp2 <> "0.0.0.0" AndAlso (MesParametres.AdresseIp2 <> MesParametres.AdresseIp OrElse MesParametres.Port2 <> MesParametres.Port) Then
                            MonClientTcp2.OuvrirConnexion(MesParametres.AdresseIp2, MesParametres.Port2, 0)
                        End If
                    End If
                Else
                    tsslConnexionReseauValeur2.Image = My.Resources.ConnexionInvalide16x16
                    MonClientTcp2.FermerConnexion()
                End If

                tsslConnexionReseauValeur2.Text = MesParametres.AdresseIp2 & ":" & MesParametres.Port2
            End If

        Catch ex
            MyTrace.TraceApp.Ecrire(TraceLevel.Warning, ex)
        End Try
    End Sub

    Private Sub EnvoyerTrameDrapeau(ByVal Drapeau As CircuitControl.EnumDrapeaux, ByVal NumeroSecteur As Integer, Optional ByVal TexteVirage As String = "", Optional ByVal NumeroVirage As Integer = 0)
        Dim Trame As String

        ' Frame layout: "$2;flag;sector;text;turn" plus CR LF, with enums written as numbers.
        ' Example: a yellow free-text button captioned "Virage 4" with turn 5 in sector 3 sends
        ' "$2;<yellow value>;3;Virage 4;5". The same frame goes to both links.
        Trame = "$" & EnumTypeTrameClient.Drapeau & ";" & Drapeau & ";" & NumeroSecteur & ";" & TexteVirage & ";" & NumeroVirage & vbNewLine

        MonClientTcp.EnvoyerDonnees(Trame)
        MonClientTcp2.EnvoyerDonnees(Trame)
    End Sub

    Private Sub EnvoyerMessage(ByVal Texte As String)
        Dim Trame As String

        ' Message frame: "$5;NORMAL;" then the text and CR LF, sent to both links.
        Trame = "$" & EnumTypeTrameClient.Message & ";NORMAL;" & Texte & vbNewLine

        MonClientTcp.EnvoyerDonnees(Trame)
        MonClientTcp2.EnvoyerDonnees(Trame)
    End Sub


    ''' <summary>
    ''' Delegate pour l'affectation 
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub DelegateDonneesRecues()
    ''' <summary>
    ''' Both delegates take no parameters so the handlers can re-post themselves unchanged through
    ''' BeginInvoke.
    ''' </summary>
    Public Delegate Sub DelegateEtatConnexion()
#Region "Initialisation Communication"

    Private Sub MonClientTcp_DonneesRecues(ByVal sender As Object, ByVal e As MyNetwork.IpEventArgs) Handles MonClientTcp.DataReceived

        ' Data from the primary client is handed to DonneesRecues, which switches to the UI thread
        ' itself when needed.
        DonneesRecues()

    End Sub

    ''' <summary>
    ''' Réception de données
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DonneesRecues()
        ' Parses every complete frame in the primary client's buffer, applies each one to the race
        ' data, circuit control and table, removes the parsed text, then refreshes the affected
        ' views once according to the Maj flags.
        Dim i As Integer, j As Integer
        Dim DebutTrame As Integer = -1, FinTrame As Integer = -1
        Dim Buffer As String
        Dim TabDonnees As String()
        Dim Valeur As Integer
        Dim Chronometre As Integer, Canal As Integer, NumeroSecteur As Integer
        Dim Numero As String
        Dim TabNumero As List(Of String)
        Dim Drapeau As CircuitControl.EnumDrapeaux
        Dim DrapeauCourse As GrilleTv.EnumDrapeauCourse
        Dim CouleurFond As Drawing.Color, CouleurPolice As Drawing.Color
        Dim Duree As Integer
        Dim NombrePointsPrincipal As Integer, NombrePointsStands As Integer, VoiePrincipaleFermer As Boolean, SensHoraire As Boolean
        Dim NumeroPoint As Integer, CumulValeurs As Integer
        Dim Point As CircuitControl.CircuitPoint

        Dim MajLog As Boolean = False
        Dim MajSuivi As Boolean = False
        Dim MajGrille As Boolean = False
        Dim MajCircuit As Boolean = False


        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New DelegateDonneesRecues(AddressOf DonneesRecues))
            Else
                Buffer = MonClientTcp.ObtenirBuffer
                For i = 0 To Buffer.Length - 1
                    ' A "$" marks where a frame starts and a line feed where it ends.
                    If Buffer(i) = "$"c Then
                        DebutTrame = i
                    ElseIf Buffer(i) = vbLf Then
                        FinTrame = i
                        If DebutTrame <> -1 Then
                            ' On a une trame complète
                            TabDonnees = Buffer.Substring(DebutTrame + 1, (FinTrame - DebutTrame) - 2).Split(";"c)
                            ' A non-numeric type becomes 0, EcranAccueil, which has no case below
                            ' and is skipped.
                            Integer.TryParse(TabDonnees(0), Valeur)

                            Select Case CType(Valeur, EnumTypeTrameServeur)
                                Case EnumTypeTrameServeur.NomCourse
                                    _MaGrilleTv.NomCourse = TabDonnees(1)
                                    MajGrille = True
                                Case EnumTypeTrameServeur.TempsCourse
                                    ' A non-zero race time gets 1000 added; example: 60000 is
                                    ' stored as 61000, while 0 stays 0.
                                    Integer.TryParse(TabDonnees(1), _MaGrilleTv.TempsCourse)
                                    If _MaGrilleTv.TempsCourse <> 0 Then _MaGrilleTv.TempsCourse += 1000

                                    ' Field 2 "1" means field 3 is a remaining time, anything else
                                    ' a remaining lap count; -1 and an empty lap text mark
                                    ' whichever is absent. Example: ";1;45000" sets time 45000 and
                                    ' no laps, ";0;5" sets laps "5" and time -1.
                                    If TabDonnees(3) <> "" Then
                                        If TabDonnees(2) = "1" Then ' Temps
                                            Integer.TryParse(TabDonnees(3), _MaGrilleTv.TempsCourseRestant)
                                            _MaGrilleTv.ToursRestant = ""
                                        Else ' Tour
                                            _MaGrilleTv.TempsCourseRestant = -1
                                            _MaGrilleTv.ToursRestant = TabDonnees(3)
                                        End If
                                    Else
                                        ' Pas de restant
                                        _MaGrilleTv.TempsCourseRestant = -1
                                        _MaGrilleTv.ToursRestant = ""
                                    End If

                                    Try
                                        ' CType from a string parses it as a number, so a missing
                                        ' or non-numeric flag throws and falls back to Aucun.
                                        DrapeauCourse = CType(TabDonnees(4), GrilleTv.EnumDrapeauCourse)
                                    Catch ex As Exception
                                        DrapeauCourse = GrilleTv.EnumDrapeauCourse.Aucun
                                    End Try

                                    ' DrapeauPrecedent changes only when the flag changes, so it
                                    ' keeps the last different flag rather than the last one
                                    ' received.
                                    If DrapeauCourse <> _MaGrilleTv.Drapeau Then
                                        _MaGrilleTv.DrapeauPrecedent = _MaGrilleTv.Drapeau
                                        _MaGrilleTv.Drapeau = DrapeauCourse
                                    End If

                                    Try
                                        _MaGrilleTv.TypeClassement = CType(TabDonnees(5), GrilleTv.EnumTypeClassement)
                                    Catch ex As Exception
                                        _MaGrilleTv.TypeClassement = GrilleTv.EnumTypeClassement.MeilleurTour
                                    End Try

                                ' These frame types are recognised but change nothing in this
                                ' window.
                                Case EnumTypeTrameServeur.MeilleurTour

                                Case EnumTypeTrameServeur.CouleursPolices

                                Case EnumTypeTrameServeur.EnteteGrille

                                Case EnumTypeTrameServeur.DonneesGrille

                                Case EnumTypeTrameServeur.EnteteColonne

                                Case EnumTypeTrameServeur.PassagesGrille

                                Case EnumTypeTrameServeur.TrackingCircuit
                                    ' Layout: field 1 main lane point count, 2 pit lane count, 3
                                    ' main lane closed, 4 clockwise, then 7 fields per point from
                                    ' index 5: X, Y, chronometer, channel, straight, label,
                                    ' disposition, with all main lane points before the pit lane
                                    ' ones. Example: 2 main and 1 pit point need 5 + 3 × 7 = 26
                                    ' fields, and the pit point starts at index 19.
                                    Integer.TryParse(TabDonnees(1), NombrePointsPrincipal)
                                    Integer.TryParse(TabDonnees(2), NombrePointsStands)
                                    ' Boolean.TryParse accepts "True" or "False" in any letter
                                    ' case; anything else gives False.
                                    Boolean.TryParse(TabDonnees(3), VoiePrincipaleFermer)
                                    Boolean.TryParse(TabDonnees(4), SensHoraire)

                                    ' No points at all means no circuit; the control still gets
                                    ' the Nothing value below.
                                    If NombrePointsPrincipal = 0 AndAlso NombrePointsStands = 0 Then
                                        ' Supprimer circuit
                                        _MonCircuit = Nothing
                                    Else
                                        ' Construire le circuit
                                        _MonCircuit = New Syvivex.MyControls.CircuitControl.Circuit

                                        ' Recopier les paramètres
                                        _MonCircuit.VoiePrincipaleFermer = VoiePrincipaleFermer
                                        _MonCircuit.SensHoraire = SensHoraire

                                        CumulValeurs = 0
                                        ' Ajouter les points voie principale
                                        For NumeroPoint = 0 To NombrePointsPrincipal - 1
                                            Point = New CircuitControl.CircuitPoint()

                                            ' Coordinates use the invariant culture, so "12.5"
                                            ' reads the same whatever UI language ChangerLangue
                                            ' has set.
                                            Single.TryParse(TabDonnees(5 + CumulValeurs), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Point.Coordonnee.X)
                                            Single.TryParse(TabDonnees(6 + CumulValeurs), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Point.Coordonnee.Y)
                                            Integer.TryParse(TabDonnees(7 + CumulValeurs), Point.Chronometre)
                                            Integer.TryParse(TabDonnees(8 + CumulValeurs), Point.Canal)
                                            Boolean.TryParse(TabDonnees(9 + CumulValeurs), Point.PointDroite)
                                            Point.Intitule = TabDonnees(10 + CumulValeurs)
                                            ' The disposition arrives as its numeric value in
                                            ' text. CType on a non-numeric string throws, which
                                            ' ends this pass in the outer handler, where the frame
                                            ' is dropped.
                                            Point.Disposition = CType(TabDonnees(11 + CumulValeurs), CircuitControl.EnumDisposition)

                                            ' Ajoute le point
                                            _MonCircuit.PointsVoiePrincipale.Add(Point)

                                            ' CumulValeurs moves to the next point's 7 fields and
                                            ' is not reset, so the pit lane loop continues right
                                            ' after the main lane points.
                                            CumulValeurs += 7
                                        Next

                                        ' Ajouter les points voie stands
                                        For NumeroPoint = 0 To NombrePointsStands - 1
                                            Point = New CircuitControl.CircuitPoint()

                                            Single.TryParse(TabDonnees(5 + CumulValeurs), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Point.Coordonnee.X)
                                            Single.TryParse(TabDonnees(6 + CumulValeurs), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Point.Coordonnee.Y)
                                            Integer.TryParse(TabDonnees(7 + CumulValeurs), Point.Chronometre)
                                            Integer.TryParse(TabDonnees(8 + CumulValeurs), Point.Canal)
                                            Boolean.TryParse(TabDonnees(9 + CumulValeurs), Point.PointDroite)
                                            Point.Intitule = TabDonnees(10 + CumulValeurs)
                                            Point.Disposition = CType(TabDonnees(11 + CumulValeurs), CircuitControl.EnumDisposition)

                                            ' Ajoute le point
                                            _MonCircuit.PointsVoieStands.Add(Point)

                                            CumulValeurs += 7
                                        Next


                                    End If

                                    ' Afficher le circuit
                                    MonControlCircuit.AfficherCircuit(_MonCircuit, False)


                                    ' Mise à jour
                                    MajCircuit = True
                                Case EnumTypeTrameServeur.TrackingAjouterVehicule
                                    ' Layout: chronometer, channel, sector, vehicle number,
                                    ' duration in milliseconds, then background and text colours
                                    ' as signed ARGB integers; example: -16777216 is 0xFF000000,
                                    ' opaque black. The vehicle is placed in the control and then
                                    ' in the table.
                                    Integer.TryParse(TabDonnees(1), Chronometre)
                                    Integer.TryParse(TabDonnees(2), Canal)
                                    Integer.TryParse(TabDonnees(3), NumeroSecteur)
                                    Numero = TabDonnees(4)
                                    Integer.TryParse(TabDonnees(5), Duree)
                                    Integer.TryParse(TabDonnees(6), Valeur)
                                    CouleurFond = Drawing.Color.FromArgb(Valeur)
                                    Integer.TryParse(TabDonnees(7), Valeur)
                                    CouleurPolice = Drawing.Color.FromArgb(Valeur)

                                    ' Ajouter le véhicule
                                    MonControlCircuit.AjouterVehicule(Chronometre, Canal, NumeroSecteur, Numero, TimeSpan.FromMilliseconds(Duree), CouleurFond, CouleurPolice)

                                    ' Mise à jour
                                    MajSuivi = True

                                    ' Ajouter le véhicule au tableau
                                    AjouterVehicule(Chronometre, Canal, Numero)
                                Case EnumTypeTrameServeur.TrackingSupprimerVehicules
                                    TabNumero = New List(Of String)
                                    ' Every field after the type is a vehicle number to remove,
                                    ' from the drawing and then from the table.
                                    For j = 1 To TabDonnees.Length - 1
                                        TabNumero.Add(TabDonnees(j))
                                    Next

                                    ' Supprimer le véhicule
                                    MonControlCircuit.SupprimerVehicules(TabNumero.ToArray)

                                    ' Mise à jour
                                    MajSuivi = True

                                    ' Supprimer le véhicule
                                    SupprimerVehicules(TabNumero.ToArray)
                                Case EnumTypeTrameServeur.TrackingSupprimerTousLesVehicules
                                    ' Supprimer tous les véhicules
                                    MonControlCircuit.SupprimerLesVehicules()

                                    ' Mise à jour
                                    MajSuivi = True
                                    ' Clearing all vehicles also writes a separator line to the
                                    ' daily action log once parsing ends.
                                    MajLog = True

                                    ' Supprimer tous les véhicules
                                    dgvClassement.RowCount = 0
                                Case EnumTypeTrameServeur.TrackingDrapeauSecteur
                                    Try
                                        ' Slow zone 254 maps to the whole track (0) as in
                                        ' DrapeauxClick; sectors above the control's count are
                                        ' ignored, and a non-numeric flag throws in CType and is
                                        ' dropped by the empty Catch.
                                        Drapeau = CType(TabDonnees(1), CircuitControl.EnumDrapeaux)
                                        Integer.TryParse(TabDonnees(2), NumeroSecteur)

                                        If NumeroSecteur = 254 Then NumeroSecteur = 0

                                        ' Afficher le drapeau
                                        If NumeroSecteur <= MonControlCircuit.NombreSecteurs Then
                                            MonControlCircuit.DrapeauSecteur(Drapeau, NumeroSecteur)
                                        End If


                                    Catch ex As Exception

                                    End Try

                            End Select
                        End If

                    End If
                Next

                ' Everything up to and including the last line feed is dropped; a frame still
                ' arriving after it stays in the buffer for the next call.
                If FinTrame <> -1 Then
                    MonClientTcp.SupprimerBuffer(0, FinTrame + 1)
                    FinTrame = -1
                End If

                ' Views are refreshed once per call, however many frames set each flag.
                If MajSuivi Then
                    AfficherNombreVehicules()

                End If

                ' Mise à jour du circuit
                If MajCircuit Then
                    ' A new circuit can change the sector count, so table columns and flag rows
                    ' are rebuilt.
                    AfficherPositionVehicules()
                    AfficherDrapeauxSecteurs()
                End If

                If MajGrille Then
                    RafraichirGrille()
                End If

                If MajLog Then
                    LogActions("***************")
                End If
            End If

        Catch ex As Exception
            MyTrace.TraceApp.Ecrire(ex)
            ' A frame that throws is dropped with those before it, so the next call does not
            ' parse it again.
            If FinTrame <> -1 Then MonClientTcp.SupprimerBuffer(0, FinTrame + 1)
        End Try
    End Sub

#End Region
End Class
