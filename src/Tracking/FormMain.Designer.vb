<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmiFichier = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNouveau = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOuvrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFichierSeparateur1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiEnregistrer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiEnregistrerSous = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFichierSeparateur2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSupprimer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFichierSeparateur3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiQuitter = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOutils = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLangue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOutilsSeparateur1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiOuvrirRepertoireLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOutilsSeparateur2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.tsMenuDessin = New System.Windows.Forms.ToolStrip()
        Me.tsbEdition = New System.Windows.Forms.ToolStripButton()
        Me.tssSeparateur1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbVoiePrincipale = New System.Windows.Forms.ToolStripButton()
        Me.tsbVoieStands = New System.Windows.Forms.ToolStripButton()
        Me.tssSeparateur2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSensHoraire = New System.Windows.Forms.ToolStripButton()
        Me.tsbSensAntiHoraire = New System.Windows.Forms.ToolStripButton()
        Me.tssSeparateur3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDessinerDroite = New System.Windows.Forms.ToolStripButton()
        Me.tsbDessinerCourbe = New System.Windows.Forms.ToolStripButton()
        Me.tsbSupprimerPoint = New System.Windows.Forms.ToolStripButton()
        Me.tssSeparateur4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbBouclesChronometrage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbTexteLibre = New System.Windows.Forms.ToolStripButton()
        Me.tsddbDisposition = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiDispositionGauche = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionHautGauche = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionHaut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionHautDroite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionDroite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionBasDroite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionBas = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDispositionBasGauche = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSeparateur5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSelectionnerImage = New System.Windows.Forms.ToolStripButton()
        Me.tsbSupprimerImage = New System.Windows.Forms.ToolStripButton()
        Me.tsbCouleurFond = New System.Windows.Forms.ToolStripButton()
        Me.tssSeparateur6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbZoomAvant = New System.Windows.Forms.ToolStripButton()
        Me.tsbZoomArriere = New System.Windows.Forms.ToolStripButton()
        Me.tslZoom = New System.Windows.Forms.ToolStripLabel()
        Me.ssInformations = New System.Windows.Forms.StatusStrip()
        Me.tsslConnexionReseau = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslConnexionReseauValeur = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslNombreVehicules = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslNombreVehiculesValeur = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblNomCourse = New System.Windows.Forms.Label()
        Me.MonControlCircuit = New Syvivex.MyControls.CircuitControl()
        Me.dgvClassement = New System.Windows.Forms.DataGridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tsslConnexionReseauValeur2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1.SuspendLayout()
        Me.tsMenuDessin.SuspendLayout()
        Me.ssInformations.SuspendLayout()
        CType(Me.dgvClassement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFichier, Me.tsmiOutils})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1328, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmiFichier
        '
        Me.tsmiFichier.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiNouveau, Me.tsmiOuvrir, Me.tsmiFichierSeparateur1, Me.tsmiEnregistrer, Me.tsmiEnregistrerSous, Me.tsmiFichierSeparateur2, Me.tsmiSupprimer, Me.tsmiFichierSeparateur3, Me.tsmiQuitter})
        Me.tsmiFichier.Name = "tsmiFichier"
        Me.tsmiFichier.Size = New System.Drawing.Size(77, 20)
        Me.tsmiFichier.Text = "tsmiFichier"
        '
        'tsmiNouveau
        '
        Me.tsmiNouveau.Image = My.Resources.Resources.Nouveau16x16
        Me.tsmiNouveau.Name = "tsmiNouveau"
        Me.tsmiNouveau.Size = New System.Drawing.Size(178, 22)
        Me.tsmiNouveau.Text = "tsmiNouveau"
        '
        'tsmiOuvrir
        '
        Me.tsmiOuvrir.Image = My.Resources.Resources.Ouvrir16x16
        Me.tsmiOuvrir.Name = "tsmiOuvrir"
        Me.tsmiOuvrir.Size = New System.Drawing.Size(178, 22)
        Me.tsmiOuvrir.Text = "tsmiOuvrir"
        '
        'tsmiFichierSeparateur1
        '
        Me.tsmiFichierSeparateur1.Name = "tsmiFichierSeparateur1"
        Me.tsmiFichierSeparateur1.Size = New System.Drawing.Size(175, 6)
        '
        'tsmiEnregistrer
        '
        Me.tsmiEnregistrer.Image = My.Resources.Resources.Enregistrer16x16
        Me.tsmiEnregistrer.Name = "tsmiEnregistrer"
        Me.tsmiEnregistrer.Size = New System.Drawing.Size(178, 22)
        Me.tsmiEnregistrer.Text = "tsmiEnregistrer"
        '
        'tsmiEnregistrerSous
        '
        Me.tsmiEnregistrerSous.Image = My.Resources.Resources.EnregistrerSous16x16
        Me.tsmiEnregistrerSous.Name = "tsmiEnregistrerSous"
        Me.tsmiEnregistrerSous.Size = New System.Drawing.Size(178, 22)
        Me.tsmiEnregistrerSous.Text = "tsmiEnregistrerSous"
        '
        'tsmiFichierSeparateur2
        '
        Me.tsmiFichierSeparateur2.Name = "tsmiFichierSeparateur2"
        Me.tsmiFichierSeparateur2.Size = New System.Drawing.Size(175, 6)
        '
        'tsmiSupprimer
        '
        Me.tsmiSupprimer.Image = My.Resources.Resources.Supprimer16x16
        Me.tsmiSupprimer.Name = "tsmiSupprimer"
        Me.tsmiSupprimer.Size = New System.Drawing.Size(178, 22)
        Me.tsmiSupprimer.Text = "tsmiSupprimer"
        '
        'tsmiFichierSeparateur3
        '
        Me.tsmiFichierSeparateur3.Name = "tsmiFichierSeparateur3"
        Me.tsmiFichierSeparateur3.Size = New System.Drawing.Size(175, 6)
        '
        'tsmiQuitter
        '
        Me.tsmiQuitter.Image = My.Resources.Resources.Quitter16x16
        Me.tsmiQuitter.Name = "tsmiQuitter"
        Me.tsmiQuitter.Size = New System.Drawing.Size(178, 22)
        Me.tsmiQuitter.Text = "tsmiQuitter"
        '
        'tsmiOutils
        '
        Me.tsmiOutils.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiLangue, Me.tsmiOutilsSeparateur1, Me.tsmiOuvrirRepertoireLogs, Me.tsmiOutilsSeparateur2, Me.tsmiOptions})
        Me.tsmiOutils.Name = "tsmiOutils"
        Me.tsmiOutils.Size = New System.Drawing.Size(73, 20)
        Me.tsmiOutils.Text = "tsmiOutils"
        '
        'tsmiLangue
        '
        Me.tsmiLangue.Name = "tsmiLangue"
        Me.tsmiLangue.Size = New System.Drawing.Size(209, 22)
        Me.tsmiLangue.Text = "tsmiLangue"
        '
        'tsmiOutilsSeparateur1
        '
        Me.tsmiOutilsSeparateur1.Name = "tsmiOutilsSeparateur1"
        Me.tsmiOutilsSeparateur1.Size = New System.Drawing.Size(206, 6)
        '
        'tsmiOuvrirRepertoireLogs
        '
        Me.tsmiOuvrirRepertoireLogs.Image = My.Resources.Resources.Ouvrir16x16
        Me.tsmiOuvrirRepertoireLogs.Name = "tsmiOuvrirRepertoireLogs"
        Me.tsmiOuvrirRepertoireLogs.Size = New System.Drawing.Size(209, 22)
        Me.tsmiOuvrirRepertoireLogs.Text = "tsmiOuvrirRepertoireLogs"
        '
        'tsmiOutilsSeparateur2
        '
        Me.tsmiOutilsSeparateur2.Name = "tsmiOutilsSeparateur2"
        Me.tsmiOutilsSeparateur2.Size = New System.Drawing.Size(206, 6)
        '
        'tsmiOptions
        '
        Me.tsmiOptions.Image = My.Resources.Resources.Options16x16
        Me.tsmiOptions.Name = "tsmiOptions"
        Me.tsmiOptions.Size = New System.Drawing.Size(209, 22)
        Me.tsmiOptions.Text = "tsmiOptions"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'ColorDialog
        '
        Me.ColorDialog.AnyColor = True
        Me.ColorDialog.FullOpen = True
        '
        'tsMenuDessin
        '
        Me.tsMenuDessin.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMenuDessin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEdition, Me.tssSeparateur1, Me.tsbVoiePrincipale, Me.tsbVoieStands, Me.tssSeparateur2, Me.tsbSensHoraire, Me.tsbSensAntiHoraire, Me.tssSeparateur3, Me.tsbDessinerDroite, Me.tsbDessinerCourbe, Me.tsbSupprimerPoint, Me.tssSeparateur4, Me.tsddbBouclesChronometrage, Me.tsbTexteLibre, Me.tsddbDisposition, Me.tssSeparateur5, Me.tsbSelectionnerImage, Me.tsbSupprimerImage, Me.tsbCouleurFond, Me.tssSeparateur6, Me.tsbZoomAvant, Me.tsbZoomArriere, Me.tslZoom})
        Me.tsMenuDessin.Location = New System.Drawing.Point(0, 24)
        Me.tsMenuDessin.Name = "tsMenuDessin"
        Me.tsMenuDessin.Size = New System.Drawing.Size(1328, 25)
        Me.tsMenuDessin.TabIndex = 1
        Me.tsMenuDessin.Text = "ToolStrip1"
        '
        'tsbEdition
        '
        Me.tsbEdition.Image = My.Resources.Resources.Dessin16x16
        Me.tsbEdition.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdition.Name = "tsbEdition"
        Me.tsbEdition.Size = New System.Drawing.Size(80, 22)
        Me.tsbEdition.Text = "tsbEdition"
        '
        'tssSeparateur1
        '
        Me.tssSeparateur1.Name = "tssSeparateur1"
        Me.tssSeparateur1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbVoiePrincipale
        '
        Me.tsbVoiePrincipale.Image = My.Resources.Resources.VoiePrincipale16x16
        Me.tsbVoiePrincipale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVoiePrincipale.Name = "tsbVoiePrincipale"
        Me.tsbVoiePrincipale.Size = New System.Drawing.Size(117, 22)
        Me.tsbVoiePrincipale.Text = "tsbVoiePrincipale"
        '
        'tsbVoieStands
        '
        Me.tsbVoieStands.Image = My.Resources.Resources.VoieStands16x16
        Me.tsbVoieStands.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVoieStands.Name = "tsbVoieStands"
        Me.tsbVoieStands.Size = New System.Drawing.Size(100, 22)
        Me.tsbVoieStands.Text = "tsbVoieStands"
        '
        'tssSeparateur2
        '
        Me.tssSeparateur2.Name = "tssSeparateur2"
        Me.tssSeparateur2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSensHoraire
        '
        Me.tsbSensHoraire.Image = My.Resources.Resources.SensHoraire16x16
        Me.tsbSensHoraire.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSensHoraire.Name = "tsbSensHoraire"
        Me.tsbSensHoraire.Size = New System.Drawing.Size(106, 22)
        Me.tsbSensHoraire.Text = "tsbSensHoraire"
        '
        'tsbSensAntiHoraire
        '
        Me.tsbSensAntiHoraire.Image = My.Resources.Resources.SensAntiHoraire16x16
        Me.tsbSensAntiHoraire.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSensAntiHoraire.Name = "tsbSensAntiHoraire"
        Me.tsbSensAntiHoraire.Size = New System.Drawing.Size(128, 22)
        Me.tsbSensAntiHoraire.Text = "tsbSensAntiHoraire"
        '
        'tssSeparateur3
        '
        Me.tssSeparateur3.Name = "tssSeparateur3"
        Me.tssSeparateur3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbDessinerDroite
        '
        Me.tsbDessinerDroite.Checked = True
        Me.tsbDessinerDroite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbDessinerDroite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDessinerDroite.Image = My.Resources.Resources.Droite16x16
        Me.tsbDessinerDroite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDessinerDroite.Name = "tsbDessinerDroite"
        Me.tsbDessinerDroite.Size = New System.Drawing.Size(23, 22)
        Me.tsbDessinerDroite.Text = "tsbDessinerDroite"
        '
        'tsbDessinerCourbe
        '
        Me.tsbDessinerCourbe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDessinerCourbe.Image = My.Resources.Resources.Courbe16x16
        Me.tsbDessinerCourbe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDessinerCourbe.Name = "tsbDessinerCourbe"
        Me.tsbDessinerCourbe.Size = New System.Drawing.Size(23, 22)
        Me.tsbDessinerCourbe.Text = "tsbDessinerCourbe"
        '
        'tsbSupprimerPoint
        '
        Me.tsbSupprimerPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSupprimerPoint.Image = My.Resources.Resources.Supprimer16x16
        Me.tsbSupprimerPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSupprimerPoint.Name = "tsbSupprimerPoint"
        Me.tsbSupprimerPoint.Size = New System.Drawing.Size(23, 22)
        Me.tsbSupprimerPoint.Text = "tsbSupprimerPoint"
        '
        'tssSeparateur4
        '
        Me.tssSeparateur4.Name = "tssSeparateur4"
        Me.tssSeparateur4.Size = New System.Drawing.Size(6, 25)
        '
        'tsddbBouclesChronometrage
        '
        Me.tsddbBouclesChronometrage.AutoToolTip = False
        Me.tsddbBouclesChronometrage.Image = My.Resources.Resources.Chronometre16x16
        Me.tsddbBouclesChronometrage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbBouclesChronometrage.Name = "tsddbBouclesChronometrage"
        Me.tsddbBouclesChronometrage.Size = New System.Drawing.Size(191, 22)
        Me.tsddbBouclesChronometrage.Text = "tsddbBouclesChronometrage"
        '
        'tsbTexteLibre
        '
        Me.tsbTexteLibre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTexteLibre.Image = My.Resources.Resources.Message16x16
        Me.tsbTexteLibre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTexteLibre.Name = "tsbTexteLibre"
        Me.tsbTexteLibre.Size = New System.Drawing.Size(23, 22)
        Me.tsbTexteLibre.Text = "tsbTexteLibre"
        '
        'tsddbDisposition
        '
        Me.tsddbDisposition.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddbDisposition.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDispositionGauche, Me.tsmiDispositionHautGauche, Me.tsmiDispositionHaut, Me.tsmiDispositionHautDroite, Me.tsmiDispositionDroite, Me.tsmiDispositionBasDroite, Me.tsmiDispositionBas, Me.tsmiDispositionBasGauche})
        Me.tsddbDisposition.Image = My.Resources.Resources.Disposition16x16
        Me.tsddbDisposition.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbDisposition.Name = "tsddbDisposition"
        Me.tsddbDisposition.Size = New System.Drawing.Size(29, 22)
        Me.tsddbDisposition.Text = "tsddbDisposition"
        '
        'tsmiDispositionGauche
        '
        Me.tsmiDispositionGauche.Image = My.Resources.Resources.DispositionGauche16x16
        Me.tsmiDispositionGauche.Name = "tsmiDispositionGauche"
        Me.tsmiDispositionGauche.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionGauche.Text = "tsmiDispositionGauche"
        '
        'tsmiDispositionHautGauche
        '
        Me.tsmiDispositionHautGauche.Image = My.Resources.Resources.DispositionHautGauche16x16
        Me.tsmiDispositionHautGauche.Name = "tsmiDispositionHautGauche"
        Me.tsmiDispositionHautGauche.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionHautGauche.Text = "tsmiDispositionHautGauche"
        '
        'tsmiDispositionHaut
        '
        Me.tsmiDispositionHaut.Image = My.Resources.Resources.DispositionHaut16x16
        Me.tsmiDispositionHaut.Name = "tsmiDispositionHaut"
        Me.tsmiDispositionHaut.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionHaut.Text = "tsmiDispositionHaut"
        '
        'tsmiDispositionHautDroite
        '
        Me.tsmiDispositionHautDroite.Image = My.Resources.Resources.DispositionHautDroite16x16
        Me.tsmiDispositionHautDroite.Name = "tsmiDispositionHautDroite"
        Me.tsmiDispositionHautDroite.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionHautDroite.Text = "tsmiDispositionHautDroite"
        '
        'tsmiDispositionDroite
        '
        Me.tsmiDispositionDroite.Image = My.Resources.Resources.DispositionDroite16x16
        Me.tsmiDispositionDroite.Name = "tsmiDispositionDroite"
        Me.tsmiDispositionDroite.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionDroite.Text = "tsmiDispositionDroite"
        '
        'tsmiDispositionBasDroite
        '
        Me.tsmiDispositionBasDroite.Image = My.Resources.Resources.DispositionBasDroite16x16
        Me.tsmiDispositionBasDroite.Name = "tsmiDispositionBasDroite"
        Me.tsmiDispositionBasDroite.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionBasDroite.Text = "tsmiDispositionBasDroite"
        '
        'tsmiDispositionBas
        '
        Me.tsmiDispositionBas.Image = My.Resources.Resources.DispositionBas16x16
        Me.tsmiDispositionBas.Name = "tsmiDispositionBas"
        Me.tsmiDispositionBas.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionBas.Text = "tsmiDispositionBas"
        '
        'tsmiDispositionBasGauche
        '
        Me.tsmiDispositionBasGauche.Image = My.Resources.Resources.DispositionBasGauche16x16
        Me.tsmiDispositionBasGauche.Name = "tsmiDispositionBasGauche"
        Me.tsmiDispositionBasGauche.Size = New System.Drawing.Size(222, 22)
        Me.tsmiDispositionBasGauche.Text = "tsmiDispositionBasGauche"
        '
        'tssSeparateur5
        '
        Me.tssSeparateur5.Name = "tssSeparateur5"
        Me.tssSeparateur5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSelectionnerImage
        '
        Me.tsbSelectionnerImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelectionnerImage.Image = My.Resources.Resources.Image16x16
        Me.tsbSelectionnerImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectionnerImage.Name = "tsbSelectionnerImage"
        Me.tsbSelectionnerImage.Size = New System.Drawing.Size(23, 22)
        Me.tsbSelectionnerImage.Text = "tsbSelectionnerImage"
        '
        'tsbSupprimerImage
        '
        Me.tsbSupprimerImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSupprimerImage.Enabled = False
        Me.tsbSupprimerImage.Image = My.Resources.Resources.ImageSupprimer16x16
        Me.tsbSupprimerImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSupprimerImage.Name = "tsbSupprimerImage"
        Me.tsbSupprimerImage.Size = New System.Drawing.Size(23, 22)
        Me.tsbSupprimerImage.Text = "tsbSupprimerImage"
        '
        'tsbCouleurFond
        '
        Me.tsbCouleurFond.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCouleurFond.Image = My.Resources.Resources.Couleur16x16
        Me.tsbCouleurFond.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCouleurFond.Name = "tsbCouleurFond"
        Me.tsbCouleurFond.Size = New System.Drawing.Size(23, 22)
        Me.tsbCouleurFond.Text = "tsbCouleurFond"
        '
        'tssSeparateur6
        '
        Me.tssSeparateur6.Name = "tssSeparateur6"
        Me.tssSeparateur6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbZoomAvant
        '
        Me.tsbZoomAvant.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomAvant.Image = My.Resources.Resources.ZoomPlus16x16
        Me.tsbZoomAvant.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomAvant.Name = "tsbZoomAvant"
        Me.tsbZoomAvant.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomAvant.Text = "tsbZoomAvant"
        '
        'tsbZoomArriere
        '
        Me.tsbZoomArriere.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomArriere.Image = My.Resources.Resources.ZoomMoins16x16
        Me.tsbZoomArriere.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomArriere.Name = "tsbZoomArriere"
        Me.tsbZoomArriere.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomArriere.Text = "tsbZoomArriere"
        '
        'tslZoom
        '
        Me.tslZoom.Name = "tslZoom"
        Me.tslZoom.Size = New System.Drawing.Size(51, 22)
        Me.tslZoom.Text = "tslZoom"
        '
        'ssInformations
        '
        Me.ssInformations.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslConnexionReseau, Me.tsslConnexionReseauValeur, Me.tsslConnexionReseauValeur2, Me.tsslNombreVehicules, Me.tsslNombreVehiculesValeur})
        Me.ssInformations.Location = New System.Drawing.Point(0, 705)
        Me.ssInformations.Name = "ssInformations"
        Me.ssInformations.Size = New System.Drawing.Size(1328, 24)
        Me.ssInformations.SizingGrip = False
        Me.ssInformations.TabIndex = 6
        Me.ssInformations.Text = "StatusStrip1"
        '
        'tsslConnexionReseau
        '
        Me.tsslConnexionReseau.Name = "tsslConnexionReseau"
        Me.tsslConnexionReseau.Size = New System.Drawing.Size(118, 19)
        Me.tsslConnexionReseau.Text = "tsslConnexionReseau"
        '
        'tsslConnexionReseauValeur
        '
        Me.tsslConnexionReseauValeur.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsslConnexionReseauValeur.Name = "tsslConnexionReseauValeur"
        Me.tsslConnexionReseauValeur.Size = New System.Drawing.Size(4, 19)
        '
        'tsslNombreVehicules
        '
        Me.tsslNombreVehicules.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsslNombreVehicules.Name = "tsslNombreVehicules"
        Me.tsslNombreVehicules.Size = New System.Drawing.Size(121, 19)
        Me.tsslNombreVehicules.Text = "tsslNombreVehicules"
        '
        'tsslNombreVehiculesValeur
        '
        Me.tsslNombreVehiculesValeur.Name = "tsslNombreVehiculesValeur"
        Me.tsslNombreVehiculesValeur.Size = New System.Drawing.Size(0, 19)
        '
        'lblNomCourse
        '
        Me.lblNomCourse.BackColor = System.Drawing.Color.White
        Me.lblNomCourse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNomCourse.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNomCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomCourse.Location = New System.Drawing.Point(0, 49)
        Me.lblNomCourse.Name = "lblNomCourse"
        Me.lblNomCourse.Size = New System.Drawing.Size(1328, 23)
        Me.lblNomCourse.TabIndex = 0
        Me.lblNomCourse.Text = "lblNomCourse"
        Me.lblNomCourse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MonControlCircuit
        '
        Me.MonControlCircuit.AutoScroll = True
        Me.MonControlCircuit.BackColor = System.Drawing.Color.Black
        Me.MonControlCircuit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MonControlCircuit.CouleurFond = System.Drawing.Color.White
        Me.MonControlCircuit.CouleurFondEdition = System.Drawing.Color.White
        Me.MonControlCircuit.CouleurPointChronometrage = System.Drawing.Color.White
        Me.MonControlCircuit.CouleurPointChronometrageEdition = System.Drawing.Color.Red
        Me.MonControlCircuit.CouleurPointCourbe = System.Drawing.Color.Blue
        Me.MonControlCircuit.CouleurPointDroite = System.Drawing.Color.Lime
        Me.MonControlCircuit.CouleurPointSelection = System.Drawing.Color.Gold
        Me.MonControlCircuit.CouleurPointSurbrillance = System.Drawing.Color.Gold
        Me.MonControlCircuit.CouleurPointTexteLibre = System.Drawing.Color.Fuchsia
        Me.MonControlCircuit.CouleurPointTexteLibreEdition = System.Drawing.Color.Fuchsia
        Me.MonControlCircuit.CouleurPremierDernierPoint = System.Drawing.Color.Aqua
        Me.MonControlCircuit.CouleurVoiePrincipale = System.Drawing.Color.Black
        Me.MonControlCircuit.CouleurVoiePrincipaleEdition = System.Drawing.Color.Orange
        Me.MonControlCircuit.CouleurVoieStands = System.Drawing.Color.DimGray
        Me.MonControlCircuit.CouleurVoieStandsEdition = System.Drawing.Color.Orange
        Me.MonControlCircuit.DessinerDroite = True
        Me.MonControlCircuit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MonControlCircuit.Image = Nothing
        Me.MonControlCircuit.Location = New System.Drawing.Point(0, 0)
        Me.MonControlCircuit.ModeEdition = False
        Me.MonControlCircuit.Name = "MonControlCircuit"
        Me.MonControlCircuit.SensHoraire = True
        Me.MonControlCircuit.Size = New System.Drawing.Size(983, 633)
        Me.MonControlCircuit.TabIndex = 2
        Me.MonControlCircuit.TabStop = False
        Me.MonControlCircuit.TaillePointChronometrage = 10
        Me.MonControlCircuit.TaillePointEdition = 8
        Me.MonControlCircuit.TaillePointVehicule = 24
        Me.MonControlCircuit.TailleVoie = 5
        Me.MonControlCircuit.VoiePrincipale = True
        Me.MonControlCircuit.Zoom = 100
        '
        'dgvClassement
        '
        Me.dgvClassement.AllowUserToAddRows = False
        Me.dgvClassement.AllowUserToDeleteRows = False
        Me.dgvClassement.AllowUserToResizeColumns = False
        Me.dgvClassement.AllowUserToResizeRows = False
        Me.dgvClassement.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvClassement.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvClassement.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvClassement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClassement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvClassement.Location = New System.Drawing.Point(0, 0)
        Me.dgvClassement.Name = "dgvClassement"
        Me.dgvClassement.ReadOnly = True
        Me.dgvClassement.RowHeadersVisible = False
        Me.dgvClassement.Size = New System.Drawing.Size(341, 633)
        Me.dgvClassement.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 72)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MonControlCircuit)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvClassement)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(1328, 633)
        Me.SplitContainer1.SplitterDistance = 983
        Me.SplitContainer1.TabIndex = 7
        '
        'tsslConnexionReseauValeur2
        '
        Me.tsslConnexionReseauValeur2.Margin = New System.Windows.Forms.Padding(3, 3, 0, 2)
        Me.tsslConnexionReseauValeur2.Name = "tsslConnexionReseauValeur2"
        Me.tsslConnexionReseauValeur2.Size = New System.Drawing.Size(0, 19)
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1328, 729)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lblNomCourse)
        Me.Controls.Add(Me.ssInformations)
        Me.Controls.Add(Me.tsMenuDessin)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormMain"
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tsMenuDessin.ResumeLayout(False)
        Me.tsMenuDessin.PerformLayout()
        Me.ssInformations.ResumeLayout(False)
        Me.ssInformations.PerformLayout()
        CType(Me.dgvClassement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MonControlCircuit As Syvivex.MyControls.CircuitControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiFichier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNouveau As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOuvrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFichierSeparateur1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiEnregistrer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiEnregistrerSous As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOutils As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOutilsSeparateur1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiLangue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFichierSeparateur3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiQuitter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsmiSupprimer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMenuDessin As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbDessinerDroite As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDessinerCourbe As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssSeparateur1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSupprimerPoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSelectionnerImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCouleurFond As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomAvant As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomArriere As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslZoom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbSupprimerImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssSeparateur4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbVoiePrincipale As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssSeparateur2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssSeparateur3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssSeparateur5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsddbBouclesChronometrage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbSensHoraire As System.Windows.Forms.ToolStripButton
    Friend WithEvents ssInformations As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslConnexionReseau As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslConnexionReseauValeur As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslNombreVehicules As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslNombreVehiculesValeur As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmiFichierSeparateur2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbTexteLibre As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsddbDisposition As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiDispositionGauche As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionHautGauche As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionHaut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionHautDroite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionDroite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionBasDroite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionBas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDispositionBasGauche As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbEdition As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblNomCourse As System.Windows.Forms.Label
    Friend WithEvents tsmiOuvrirRepertoireLogs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOutilsSeparateur2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbVoieStands As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSensAntiHoraire As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssSeparateur6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvClassement As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsslConnexionReseauValeur2 As System.Windows.Forms.ToolStripStatusLabel

End Class
