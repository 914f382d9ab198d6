' Draws and edits a race circuit in a scrollable WinForms control and animates vehicles on it from
' timing reports. In edit mode, mouse actions change the point lists of the nested Circuit, and
' every change goes through CreerVoiesCircuit, which rebuilds the lane GraphicsPaths. Leaving edit
' mode runs CalculerPointsCircuit, which flattens the paths into dense point arrays and maps
' timing loops, flag sectors and labels onto indexes in them. AjouterVehicule turns each report
' into a start index, end index and duration. DessinerVehicules interpolates these on every paint,
' driven by a 50 ms one-shot timer, while a 1 s timer expires green flags.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml.Serialization
Imports System.Timers
Imports System.ComponentModel

Imports Syvivex.MyTrace

''' <summary>
''' Inherits ScrollableControl so that, in edit mode, the AutoScrollMinSize set by
''' ModifierTailleDefilement gives the scroll range, and AutoScrollPosition feeds both the paint
''' matrix and the mouse-to-circuit conversion.
''' </summary>
Public Class CircuitControl
    Inherits ScrollableControl

#Region "Variables"

    ' Déclaration des variables
    Private _MonCircuit As Circuit

    ''' <summary>
    ''' The two lane paths hold the drawn shape, made of lines and cardinal curves, in circuit
    ''' coordinates. They are also what CalculerPointsCircuit flattens. The three sector paths hold
    ''' only the stretches of main lane currently under a green, yellow or red flag. All five are
    ''' created once in the constructor and afterwards only Reset, so the code uses them without a
    ''' Nothing check.
    ''' </summary>
    Private _GraphicsPathVoiePrincipale As GraphicsPath
    Private _GraphicsPathVoieStands As GraphicsPath
    Private _GraphicsPathSecteursVert As GraphicsPath
    Private _GraphicsPathSecteursJaune As GraphicsPath
    Private _GraphicsPathSecteursRouge As GraphicsPath

    ''' <summary>
    ''' Vehicles currently known to the control. The list is re-sorted with CircuitVehiculeComparer
    ''' after each report, and DessinerVehicules relies on that order to queue stopped vehicles.
    ''' </summary>
    Private _MesVehicules As List(Of CircuitVehicule)
    ''' <summary>
    ''' Runs one-shot (AutoReset False) and is re-armed by its own Elapsed handler while
    ''' _TimerVehiculeStop is False, so repaint ticks never overlap.
    ''' </summary>
    Private WithEvents _MonTimerVehicule As Timers.Timer
    Private _TimerVehiculeStop As Boolean

    Private WithEvents _MonTimerSecteur As Timers.Timer

    ''' <summary>
    ''' Dense points along each lane, about one unit apart on the dominant axis, ordered in the
    ''' travel direction given by Circuit.SensHoraire. Every position used by vehicles, timing loops
    ''' and sectors is an index into these arrays. On the main lane an index may exceed the length
    ''' and is then taken Mod the length.
    ''' </summary>
    Private _MesPointsCalculesVoiePrincipale As PointF()
    Private _MesPointsCalculesVoieStands As PointF()
    ''' <summary>
    ''' Timing loops are points whose Chronometre and Canal are both non-zero; these arrays map them
    ''' to dense indexes. On the main lane, entry 0 is the loop with Chronometre 1 and Canal 1, and
    ''' entry i starts sector i.
    ''' </summary>
    Private _MesPointsChronometrageVoiePrincipale As CircuitPointChronometrage()
    Private _MesPointsChronometrageVoieStands As CircuitPointChronometrage()
    Private _MesPointsTexteLibre As CircuitPoint()

    ''' <summary>
    ''' One flag per main-lane sector: an EnumDrapeaux value, or -1 for none. The parallel timer
    ''' array holds the milliseconds a green flag has left, or 0 when no countdown runs. The third
    ''' array holds the free labels found in each sector.
    ''' </summary>
    Private _MesSecteursDrapeaux As Integer()
    Private _MesSecteursDrapeauxTimer As Integer()
    Private _MesSecteursDrapeauxTexteLibre As String()()

    ''' <summary>
    ''' Per-paint counters of vehicles already parked at each main-lane loop and on the pit lane;
    ''' each further parked vehicle takes the next slot back from the stopping point.
    ''' </summary>
    Private _MesVehiculesArreterVoiePrincipale As Integer()
    Private _MesVehiculesArreterVoieStands As Integer

    ''' <summary>
    ''' Index in the main dense array nearest to the end of the pit lane, or -1 unless both lanes
    ''' exist; vehicles leaving the pits restart from it.
    ''' </summary>
    Private _IndexPointIntersection As Integer

    ''' <summary>
    ''' Indexes into the point list of the lane being edited (PointsVoiePrincipale or
    ''' PointsVoieStands, chosen by _VoiePrincipale), -1 for none. The highlight follows the mouse;
    ''' the selection is set by a left press on the highlighted point.
    ''' </summary>
    Private _IndexPointSurbrillance As Integer
    Private _IndexPointSelection As Integer

    ''' <summary>
    ''' Last mouse position converted to circuit coordinates, so it compares directly with
    ''' CircuitPoint.Coordonnee.
    ''' </summary>
    Private _CoordonneeSouris As PointF

    ''' <summary>
    ''' True while the mouse is inside the control; it enables the line drawn from the last point to
    ''' the cursor.
    ''' </summary>
    Private _DessinerLigneProchainPoint As Boolean
    ''' <summary>
    ''' A left press on a highlighted point starts a drag. _PointDeplace records that at least one
    ''' move happened, so the release rebuilds the lane instead of adding a point.
    ''' </summary>
    Private _DeplacementPointEnCours As Boolean
    Private _PointDeplace As Boolean

    ''' <summary>
    ''' Straight or curved choice given to the points added by AjouterPoint.
    ''' </summary>
    Private _DessinerDroite As Boolean

    ''' <summary>
    ''' Edit-mode scale factor, kept between 0.25 and 3 by the Zoom property. Display mode computes
    ''' its own fit factor in OnPaint and ignores this one.
    ''' </summary>
    Private _Zoom As Single
    Private _ModeEdition As Boolean
    Private _VoiePrincipale As Boolean

    ''' <summary>
    ''' Set by VerifierVoieStandFermer when the first or last pit point lies on the main lane
    ''' outline. While the last-point flag is True, a left click adds no more pit points.
    ''' </summary>
    Private _PremierPointStandFermer As Boolean
    Private _DernierPointStandFermer As Boolean

    ''' <summary>
    ''' Bold font sized by the TaillePointVehicule setter so that two digits fit in a vehicle dot;
    ''' its family is also used for the label fonts.
    ''' </summary>
    Private _PoliceCaractereVehicule As Font
    Private _FormatTexteVehicule As StringFormat

    ' Déclaration des constantes
    Private Const TIMER_VEHICULE As Integer = 50
    ''' <summary>
    ''' Timer intervals in milliseconds: 50 for each vehicle repaint and 1000 for each step of the
    ''' flag countdown.
    ''' </summary>
    Private Const TIMER_SECTEUR_DRAPEAU As Integer = 1000

    ''' <summary>
    ''' A green flag lasts 5000 ms, which is five ticks of the sector timer, before its sector
    ''' returns to -1.
    ''' </summary>
    Private Const TEMPS_DRAPEAU_VERT As Integer = 5000

    Private Const TEMPS_ARRET_MAX As Integer = 180 * 1000
    Private Const TEMPS_ARRET_MAX_STAND As Integer = 2 * TEMPS_ARRET_MAX

#End Region

#Region "Evenement"

    ' Déclaration des événements
    Public Event SelectionChange(ByVal Sender As Object, ByVal e As EventArgs)

#End Region

#Region "Propriété"

    ' Déclaration des propriétés
    ' Propriétés accessibles au concepteur
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public ReadOnly Property MonCircuit() As Circuit
        Get
            Return _MonCircuit
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property PointEstSelectionne() As Boolean
        Get
            Dim EstSelectionne As Boolean

            If _IndexPointSelection <> -1 Then
                EstSelectionne = True
            Else
                EstSelectionne = False
            End If

            Return EstSelectionne
        End Get
    End Property

    ''' <summary>
    ''' The index refers to the lane currently edited. The VoiePrincipale setter clears the
    ''' selection, so after a switch the index is not read against the other lane.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property PointSelectionne() As CircuitPoint
        Get
            Dim PointTrouve As CircuitPoint

            If _IndexPointSelection <> -1 Then
                If _VoiePrincipale = True Then
                    PointTrouve = _MonCircuit.PointsVoiePrincipale(_IndexPointSelection)
                Else
                    PointTrouve = _MonCircuit.PointsVoieStands(_IndexPointSelection)
                End If
            Else
                PointTrouve = Nothing
            End If

            Return PointTrouve
        End Get
    End Property

    ''' <summary>
    ''' Changes are ignored outside edit mode, and a new value only affects the points added
    ''' afterwards.
    ''' </summary>
    Property DessinerDroite() As Boolean
        Get
            Return _DessinerDroite
        End Get
        Set(ByVal Value As Boolean)
            If _ModeEdition = True Then
                _DessinerDroite = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposed as a percentage. Setting 150 gives _Zoom 1.5; 400 is clamped to 3 and reads back as
    ''' 300; 10 is raised to 0.25 and reads back as 25. Ignored outside edit mode; the scroll range
    ''' is recomputed because it scales with the zoom.
    ''' </summary>
    Property Zoom() As Integer
        Get
            Return CInt(_Zoom * 100)
        End Get
        Set(ByVal Value As Integer)
            If _ModeEdition = True Then
                _Zoom = CSng(Value / 100)

                If _Zoom > 3 Then
                    _Zoom = 3
                ElseIf _Zoom < 0.25 Then
                    _Zoom = 0.25
                End If

                ModifierTailleDefilement()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The image belongs to the Circuit, so it is saved with it through ImageByte. The scroll range
    ''' is recomputed because the image can extend it.
    ''' </summary>
    Property Image() As Bitmap
        Get
            Return _MonCircuit.Image
        End Get
        Set(ByVal Value As Bitmap)
            If _ModeEdition = True Then
                _MonCircuit.Image = Value

                ModifierTailleDefilement()
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting the mode, even to its current value, rebuilds the lane paths. Switching to display
    ''' mode also recomputes the dense points, timing loops and sectors, and restarts the sector
    ''' timer.
    ''' </summary>
    Property ModeEdition() As Boolean
        Get
            Return _ModeEdition
        End Get
        Set(ByVal Value As Boolean)
            _ModeEdition = Value

            CreerVoiesCircuit()

            If _ModeEdition = False Then
                CalculerPointsCircuit()
            End If

            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Chooses which lane the mouse edits. The selection is reset, which raises SelectionChange if
    ''' a point was selected.
    ''' </summary>
    Property VoiePrincipale() As Boolean
        Get
            Return _VoiePrincipale
        End Get
        Set(ByVal Value As Boolean)
            _VoiePrincipale = Value
            IndexPointSelection = -1

            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Requested travel direction. CalculerPointsCircuit reverses the dense arrays when the drawn
    ''' direction differs from it. A new value takes effect on the next recomputation, on a mode
    ''' change or a layout, not in this setter.
    ''' </summary>
    Property SensHoraire() As Boolean
        Get
            Return _MonCircuit.SensHoraire
        End Get
        Set(ByVal Value As Boolean)
            _MonCircuit.SensHoraire = Value
        End Set
    End Property

    ' Propriétés inaccessibles au concepteur
    ReadOnly Property NombreSecteurs() As Integer
        Get
            Dim Nombre As Integer

            ' One sector per main-lane timing loop; 0 until display mode has computed them.
            If _MesSecteursDrapeaux IsNot Nothing Then
                Nombre = _MesSecteursDrapeaux.Length
            Else
                Nombre = 0
            End If

            Return Nombre
        End Get
    End Property

    Default ReadOnly Property SecteursDrapeauxTexteLibre(ByVal NumeroSecteur As Integer) As String()
        Get
            Dim StringArray As String()

            ' Sectors are numbered from 1: NumeroSecteur 1 returns element 0, while 0 or a number
            ' beyond the sector count returns Nothing. An existing sector may also hold Nothing
            ' when it has no labels.
            If _MesSecteursDrapeauxTexteLibre IsNot Nothing AndAlso _
                NumeroSecteur > 0 AndAlso NumeroSecteur <= _MesSecteursDrapeauxTexteLibre.Length Then
                StringArray = _MesSecteursDrapeauxTexteLibre(NumeroSecteur - 1)
            Else
                StringArray = Nothing
            End If

            Return StringArray
        End Get
    End Property

    Private Property IndexPointSelection() As Integer
        Get
            Return _IndexPointSelection
        End Get
        Set(ByVal Value As Integer)
            ' SelectionChange is raised only when the index really changes. Because the field
            ' starts at 0, the reset in Initialisation during construction raises it once.
            If _IndexPointSelection <> Value Then
                _IndexPointSelection = Value

                RaiseEvent SelectionChange(Me, New EventArgs)
            End If
        End Set
    End Property

    ' Propriétés inaccessibles au concepteur (Navigateur de propriété)
    Property CouleurFondEdition() As Color
        Get
            Return _CouleurFondEdition
        End Get
        Set(ByVal Value As Color)
            ' Each color and size setter in this group stores the value and repaints. The Edition
            ' colors are used in edit mode, the others in display mode.
            _CouleurFondEdition = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurFondEdition As Color

    Property CouleurFond() As Color
        Get
            Return _CouleurFond
        End Get
        Set(ByVal Value As Color)
            _CouleurFond = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurFond As Color

    Property CouleurVoiePrincipaleEdition() As Color
        Get
            Return _CouleurVoiePrincipaleEdition
        End Get
        Set(ByVal Value As Color)
            _CouleurVoiePrincipaleEdition = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurVoiePrincipaleEdition As Color

    Property CouleurVoieStandsEdition() As Color
        Get
            Return _CouleurVoieStandsEdition
        End Get
        Set(ByVal Value As Color)
            _CouleurVoieStandsEdition = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurVoieStandsEdition As Color

    Property CouleurVoiePrincipale() As Color
        Get
            Return _CouleurVoiePrincipale
        End Get
        Set(ByVal Value As Color)
            _CouleurVoiePrincipale = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurVoiePrincipale As Color

    Property CouleurVoieStands() As Color
        Get
            Return _CouleurVoieStands
        End Get
        Set(ByVal Value As Color)
            _CouleurVoieStands = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurVoieStands As Color

    Property CouleurPointDroite() As Color
        Get
            Return _CouleurPointDroite
        End Get
        Set(ByVal Value As Color)
            _CouleurPointDroite = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointDroite As Color

    Property CouleurPointCourbe() As Color
        Get
            Return _CouleurPointCourbe
        End Get
        Set(ByVal Value As Color)
            _CouleurPointCourbe = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointCourbe As Color

    Property CouleurPointChronometrageEdition() As Color
        Get
            Return _CouleurPointChronometrageEdition
        End Get
        Set(ByVal Value As Color)
            _CouleurPointChronometrageEdition = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointChronometrageEdition As Color

    Property CouleurPointSelection() As Color
        Get
            Return _CouleurPointSelection
        End Get
        Set(ByVal Value As Color)
            _CouleurPointSelection = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointSelection As Color

    Property CouleurPointSurbrillance() As Color
        Get
            Return _CouleurPointSurbrillance
        End Get
        Set(ByVal Value As Color)
            _CouleurPointSurbrillance = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointSurbrillance As Color

    Property CouleurPremierDernierPoint() As Color
        Get
            Return _CouleurPremierDernierPoint
        End Get
        Set(ByVal Value As Color)
            _CouleurPremierDernierPoint = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPremierDernierPoint As Color

    Property CouleurPointTexteLibreEdition() As Color
        Get
            Return _CouleurPointTexteLibreEdition
        End Get
        Set(ByVal Value As Color)
            _CouleurPointTexteLibreEdition = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointTexteLibreEdition As Color

    Property CouleurPointChronometrage() As Color
        Get
            Return _CouleurPointChronometrage
        End Get
        Set(ByVal Value As Color)
            _CouleurPointChronometrage = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointChronometrage As Color

    Property CouleurPointTexteLibre() As Color
        Get
            Return _CouleurPointTexteLibre
        End Get
        Set(ByVal Value As Color)
            _CouleurPointTexteLibre = Value

            Invalidate()
        End Set
    End Property
    Private _CouleurPointTexteLibre As Color

    Property TailleVoie() As Integer
        Get
            Return _TailleVoie
        End Get
        Set(ByVal Value As Integer)
            _TailleVoie = Value

            Invalidate()
        End Set
    End Property
    Private _TailleVoie As Integer

    Property TaillePointEdition() As Integer
        Get
            Return _TaillePointEdition
        End Get
        Set(ByVal Value As Integer)
            _TaillePointEdition = Value

            Invalidate()
        End Set
    End Property
    Private _TaillePointEdition As Integer

    Property TaillePointVehicule() As Integer
        Get
            Return _TaillePointVehicule
        End Get
        Set(ByVal Value As Integer)
            _TaillePointVehicule = Value

            Dim Taille As Size
            Dim TailleTexte As Integer

            ' Looks for the largest whole font size at which "00" is no wider than the dot. It
            ' starts one below the dot size and drops by one each time: with the default 24 it
            ' tries 23, then 22, and so on. Each discarded font is disposed before the next one is
            ' made.
            TailleTexte = _TaillePointVehicule
            Do
                TailleTexte -= 1
                If _PoliceCaractereVehicule IsNot Nothing Then _PoliceCaractereVehicule.Dispose()
                _PoliceCaractereVehicule = New Font("Microsoft Sans Serif", TailleTexte, FontStyle.Bold)
                Taille = TextRenderer.MeasureText("00", _PoliceCaractereVehicule)
            Loop While Taille.Width > _TaillePointVehicule

            Invalidate()
        End Set
    End Property
    Private _TaillePointVehicule As Integer

    Property TaillePointChronometrage() As Integer
        Get
            Return _TaillePointChronometrage
        End Get
        Set(ByVal Value As Integer)
            _TaillePointChronometrage = Value

            Invalidate()
        End Set
    End Property
    Private _TaillePointChronometrage As Integer

    Property BorderStyle() As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            _BorderStyle = Value

            ' RecreateHandle makes Windows read CreateParams again, which is where the border
            ' style is applied.
            RecreateHandle()
            Invalidate()
        End Set
    End Property
    Private _BorderStyle As BorderStyle

    ReadOnly Property NombreVehicules() As Integer
        Get
            Return _MesVehicules.Count
        End Get
    End Property

#End Region

#Region "Fonction"

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' Adds one style bit to ExStyle or to Style, depending on _BorderStyle; None adds
            ' nothing.
            Dim MyCreateParams As CreateParams = MyBase.CreateParams

            Select Case _BorderStyle
                Case Windows.Forms.BorderStyle.Fixed3D
                    MyCreateParams.ExStyle = MyCreateParams.ExStyle Or 131072
                Case Windows.Forms.BorderStyle.FixedSingle
                    MyCreateParams.Style = MyCreateParams.Style Or 8388608
            End Select

            Return MyCreateParams
        End Get
    End Property

    Public Sub New()
        ' Double buffering avoids flicker from the 50 ms repaint ticks. The lists, paths and
        ' timers are created before Initialisation because it clears and stops them.
        DoubleBuffered = True
        AutoScroll = True

        BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        _GraphicsPathVoiePrincipale = New GraphicsPath()
        _GraphicsPathVoieStands = New GraphicsPath()
        _GraphicsPathSecteursVert = New GraphicsPath()
        _GraphicsPathSecteursJaune = New GraphicsPath()
        _GraphicsPathSecteursRouge = New GraphicsPath()

        _MesVehicules = New List(Of CircuitVehicule)()
        _MonTimerVehicule = New Timers.Timer()
        _MonTimerVehicule.AutoReset = False
        _MonTimerVehicule.Interval = TIMER_VEHICULE
        ' SynchronizingObject makes both timers raise Elapsed on the control's thread, so their
        ' handlers can change fields and call Invalidate like any UI code.
        _MonTimerVehicule.SynchronizingObject = Me
        _MonTimerSecteur = New Timers.Timer()
        _MonTimerSecteur.AutoReset = False
        _MonTimerSecteur.Interval = TIMER_SECTEUR_DRAPEAU
        _MonTimerSecteur.SynchronizingObject = Me

        Initialisation()

        _DessinerLigneProchainPoint = False
        _DessinerDroite = True

        CouleurFondEdition = Color.White
        CouleurVoiePrincipaleEdition = Color.Orange
        CouleurVoieStandsEdition = Color.Orange
        CouleurPointDroite = Color.Lime
        CouleurPointCourbe = Color.Blue
        CouleurPointChronometrageEdition = Color.Red
        CouleurPointSelection = Color.Gold
        CouleurPointSurbrillance = Color.Gold
        CouleurPremierDernierPoint = Color.Aqua
        CouleurPointTexteLibreEdition = Color.Fuchsia
        CouleurFond = Color.White
        CouleurVoiePrincipale = Color.Black
        CouleurVoieStands = Color.DimGray
        CouleurPointChronometrage = Color.White
        CouleurPointTexteLibre = Color.Fuchsia
        TailleVoie = 5
        TaillePointEdition = 8
        ' Setting TaillePointVehicule builds _PoliceCaractereVehicule, which the paint code needs
        ' for its label fonts.
        TaillePointVehicule = 24
        TaillePointChronometrage = 10

        _FormatTexteVehicule = New StringFormat()
        _FormatTexteVehicule.Alignment = StringAlignment.Center
        _FormatTexteVehicule.LineAlignment = StringAlignment.Center
        _FormatTexteVehicule.FormatFlags = StringFormatFlags.NoWrap
        _FormatTexteVehicule.Trimming = StringTrimming.None
    End Sub

    ' Réinitialisation du circuit et des variables
    Public Sub Initialisation()
        ' Déclaration du circuit
        _MonCircuit = New Circuit

        ' Déclaration d'une sous-voie principale pour le circuit
        _GraphicsPathVoiePrincipale.Reset()

        ' Déclaration d'une sous-voie stands pour le circuit
        _GraphicsPathVoieStands.Reset()

        ' Déclaration d'un secteur vert pour le circuit
        _GraphicsPathSecteursVert.Reset()

        ' Déclaration d'un secteur jaune pour le circuit
        _GraphicsPathSecteursJaune.Reset()

        ' Déclaration d'un secteur rouge pour le circuit
        _GraphicsPathSecteursRouge.Reset()

        ' Editing state is reset directly on the fields, so the property side effects (path
        ' rebuild, clamping, the edit-mode checks) do not run. Only the selection goes through its
        ' property, so it may raise SelectionChange.
        _IndexPointSurbrillance = -1
        IndexPointSelection = -1
        _DeplacementPointEnCours = False
        _PointDeplace = False
        _PremierPointStandFermer = False
        _DernierPointStandFermer = False

        _Zoom = 1
        _ModeEdition = True
        _VoiePrincipale = True

        ' Vehicles are cleared and both timers stopped. The calculated arrays stay Nothing until
        ' the next CalculerPointsCircuit.
        _MesVehicules.Clear()
        _MonTimerVehicule.Stop()
        _TimerVehiculeStop = True

        _MonTimerSecteur.Stop()

        _MesPointsCalculesVoiePrincipale = Nothing
        _MesPointsCalculesVoieStands = Nothing
        _MesPointsChronometrageVoiePrincipale = Nothing
        _MesPointsChronometrageVoieStands = Nothing

        _MesSecteursDrapeaux = Nothing
        _MesSecteursDrapeauxTimer = Nothing

        _IndexPointIntersection = -1

        ' Mise à jour de la taille du défillement (zoom)
        ModifierTailleDefilement()
    End Sub

    ' Affichage d'un circuit
    Private _SuspendreAffichage As Boolean
    ''' <summary>
    ''' Replaces the displayed circuit only when the argument is Nothing, in which case an empty
    ''' Circuit is used, or when Circuit.Equals finds it different. Equals ignores the image. An
    ''' equal circuit leaves everything as it is, including the mode.
    ''' </summary>
    Public Sub AfficherCircuit(ByVal MonCircuit As Circuit, ByVal ModeEdition As Boolean)
        If MonCircuit Is Nothing OrElse _MonCircuit.Equals(MonCircuit) = False Then
            ' OnPaint returns at once while this flag is set, so a paint between the reset and the
            ' new assignment draws nothing half-built. The ModeEdition setter then builds the
            ' paths and, for display mode, all the calculated data.
            _SuspendreAffichage = True
            Initialisation()
            If MonCircuit IsNot Nothing Then
                _MonCircuit = MonCircuit
            Else
                _MonCircuit = New Circuit
            End If
            _SuspendreAffichage = False

            ' Affichage du circuit
            Me.ModeEdition = ModeEdition
        End If
    End Sub

    ' Fonction de création des différentes voies du circuit
    Private Sub CreerVoiesCircuit()
        ' Rebuilds the paths from the point lists and updates the direction flags and the pit
        ' joins. It runs after every edit; a lane with fewer than two points is left empty.
        _GraphicsPathVoiePrincipale.Reset()
        _GraphicsPathVoieStands.Reset()

        ' Voie principale
        If _MonCircuit.PointsVoiePrincipale.Count > 1 Then
            CreerGraphicsPath(_GraphicsPathVoiePrincipale, _MonCircuit.PointsVoiePrincipale)
        End If

        ' CloseFigure joins the last point back to the first. A lane can only be marked closed
        ' once it has at least three points.
        If _MonCircuit.VoiePrincipaleFermer = True Then
            _GraphicsPathVoiePrincipale.CloseFigure()
        End If

        ' Vérification du sens de la voie
        _MonCircuit.VoiePrincipaleSensHoraire = VoieSensHoraire(_MonCircuit.PointsVoiePrincipale)

        ' Voie stands
        If _MonCircuit.PointsVoieStands.Count > 1 Then
            ' The pit path is never closed. Its direction flag is copied from the main lane rather
            ' than computed, so CalculerPointsCircuit reverses both lanes together.
            CreerGraphicsPath(_GraphicsPathVoieStands, _MonCircuit.PointsVoieStands)
        End If

        ' Vérification du sens de la voie
        _MonCircuit.VoieStandsSensHoraire = _MonCircuit.VoiePrincipaleSensHoraire

        ' Vérification si les deux premiers et derniers points de la voie stands sont sur la voie principale
        VerifierVoieStandFermer()

        ' Mise à jour de la taille du défillement (zoom)
        If _DeplacementPointEnCours = False Then
            ' Skipped while a point is being dragged, so the scroll range does not change under
            ' the cursor; a later call made without a drag updates it.
            ModifierTailleDefilement()
        End If

        Invalidate()
    End Sub

    ' Fonction de création d'un GraphicsPath
    Private Sub CreerGraphicsPath(ByVal MonGraphicsPath As GraphicsPath, ByVal MesPointsCircuit As List(Of CircuitPoint))
        ' Splits the points into runs with equal PointDroite. The flag of point i describes the
        ' segment from i-1 to i, so the flag of point 0 is not used. Each run starts with the last
        ' point of the previous run so the segments join. Straight runs use AddLines, the others
        ' AddCurve. With flags -, T, T, F, F this gives lines through P0 P1 P2, then a curve
        ' through P2 P3 P4. At least two points are needed.
        Dim i As Integer
        Dim MesPoints As New List(Of PointF)
        MesPoints.Add(MesPointsCircuit(0).Coordonnee)

        ' Création du GraphicsPath
        Dim Droite As Boolean = MesPointsCircuit(1).PointDroite
        For i = 1 To MesPointsCircuit.Count - 1
            If MesPointsCircuit(i).PointDroite <> Droite Then
                If Droite = True Then
                    MonGraphicsPath.AddLines(MesPoints.ToArray())
                Else
                    MonGraphicsPath.AddCurve(MesPoints.ToArray())
                End If

                Droite = MesPointsCircuit(i).PointDroite
                MesPoints.Clear()
                MesPoints.Add(MesPointsCircuit(i - 1).Coordonnee)
            End If

            MesPoints.Add(MesPointsCircuit(i).Coordonnee)
        Next

        If MesPoints.Count > 0 Then
            If Droite = True Then
                MonGraphicsPath.AddLines(MesPoints.ToArray())
            Else
                MonGraphicsPath.AddCurve(MesPoints.ToArray())
            End If
        End If
    End Sub

    ' Fonction de calcul des points du circuit
    Private Sub CalculerPointsCircuit()
        ' Redéfinition du GraphicsPath plus finement
        If Not _GraphicsPathVoiePrincipale Is Nothing AndAlso _GraphicsPathVoiePrincipale.PointCount > 1 Then
            ' The clone is flattened so that the drawing path keeps its curves while the copy
            ' becomes straight segments. For a closed lane the first point is appended, so the
            ' walk returns to the start: 100 flattened points give 101, and CalculerPointsVoie
            ' later drops the repeated end.
            Dim GraphicsPath As GraphicsPath = CType(_GraphicsPathVoiePrincipale.Clone, GraphicsPath)
            GraphicsPath.Flatten()
            Dim PointsCalcules As PointF()

            If _MonCircuit.VoiePrincipaleFermer = True Then
                ReDim PointsCalcules(GraphicsPath.PathPoints.Length)
                Array.Copy(GraphicsPath.PathPoints, PointsCalcules, GraphicsPath.PathPoints.Length)
                PointsCalcules(PointsCalcules.Length - 1) = GraphicsPath.PathPoints(0)
            Else
                ReDim PointsCalcules(GraphicsPath.PathPoints.Length - 1)
                Array.Copy(GraphicsPath.PathPoints, PointsCalcules, GraphicsPath.PathPoints.Length)
            End If
            GraphicsPath.Dispose()

            ' Calcul des points entre les points inscrits dans l'objet Circuit
            _MesPointsCalculesVoiePrincipale = CalculerPointsVoie(PointsCalcules)

            ' After this reversal a growing index always means moving in the requested direction.
            ' Vehicle interpolation and sector slicing both rely on this.
            If _MonCircuit.VoiePrincipaleSensHoraire <> _MonCircuit.SensHoraire Then
                Array.Reverse(_MesPointsCalculesVoiePrincipale)
            End If

            ' Calcul des points de chronométrage
            _MesPointsChronometrageVoiePrincipale = CalculerPointsChronometrageVoiePrincipale()
            ' The loops are computed after the dense array is reversed, so their indexes already
            ' match it. Entry 0, the Chronometre 1 / Canal 1 loop, stays first and the others are
            ' reversed behind it: [C1, A, B, C] becomes [C1, C, B, A].
            If _MonCircuit.VoiePrincipaleSensHoraire <> _MonCircuit.SensHoraire AndAlso _
                _MesPointsChronometrageVoiePrincipale.Length > 1 Then
                Array.Reverse(_MesPointsChronometrageVoiePrincipale, 1, _MesPointsChronometrageVoiePrincipale.Length - 1)
            End If

            ' Recherche d'un secteur drapeau déjà initialisé
            Dim IndexSecteur As Integer
            ' ReDim Preserve keeps the flags and countdowns of sectors that still exist. Only new
            ' sectors are set to -1, and their timers start at 0. With no timing loops, both
            ' arrays become empty.
            Dim NombreSecteursExistants As Integer
            If _MesSecteursDrapeaux IsNot Nothing Then
                NombreSecteursExistants = _MesSecteursDrapeaux.Length
            Else
                NombreSecteursExistants = 0
            End If

            ' Création des nouveaux tableaux de drapeaux et de timers
            ReDim Preserve _MesSecteursDrapeaux(_MesPointsChronometrageVoiePrincipale.Length - 1)
            ReDim Preserve _MesSecteursDrapeauxTimer(_MesPointsChronometrageVoiePrincipale.Length - 1)

            For IndexSecteur = NombreSecteursExistants To _MesSecteursDrapeaux.Length - 1
                _MesSecteursDrapeaux(IndexSecteur) = -1
            Next

            ' Rebuilds the colored paths from the kept flags against the new indexes.
            CalculerPointsDrapeauSecteur()

            ' Création des nouveaux tableaux de textes libres par secteurs
            If _MesPointsChronometrageVoiePrincipale.Length <> 0 Then
                ' The label arrays are reallocated rather than preserved, since they come entirely
                ' from the point lists.
                ReDim _MesSecteursDrapeauxTexteLibre(_MesPointsChronometrageVoiePrincipale.Length - 1)
                CalculerSecteursDrapeauxTexteLibre()
            Else
                _MesSecteursDrapeauxTexteLibre = Nothing
            End If

            ' Stop followed by Start restarts the countdown interval. The handler stops re-arming
            ' once no green countdown remains.
            _MonTimerSecteur.Stop()
            _MonTimerSecteur.Start()
        Else
            _MesPointsCalculesVoiePrincipale = Nothing
            _MesPointsChronometrageVoiePrincipale = Nothing
            _MesSecteursDrapeaux = Nothing
            _MesSecteursDrapeauxTimer = Nothing
        End If

        ' Redéfinition du GraphicsPath plus finement
        If Not _GraphicsPathVoieStands Is Nothing AndAlso _GraphicsPathVoieStands.PointCount > 1 Then
            Dim GraphicsPath As GraphicsPath = CType(_GraphicsPathVoieStands.Clone, GraphicsPath)
            GraphicsPath.Flatten()
            Dim PointsCalcules As PointF()

            ' The pit lane is never closed, so no closing point is appended.
            ReDim PointsCalcules(GraphicsPath.PathPoints.Length - 1)
            Array.Copy(GraphicsPath.PathPoints, PointsCalcules, GraphicsPath.PathPoints.Length)
            GraphicsPath.Dispose()

            ' Calcul des points entre les points inscrits dans l'objet Circuit
            _MesPointsCalculesVoieStands = CalculerPointsVoie(PointsCalcules)

            If _MonCircuit.VoieStandsSensHoraire <> _MonCircuit.SensHoraire Then
                Array.Reverse(_MesPointsCalculesVoieStands)
            End If

            ' Calcul des points de chronométrage
            _MesPointsChronometrageVoieStands = CalculerPointsChronometrageVoieStand()
            ' Pit loops have no anchor loop, so the whole array is reversed.
            If _MonCircuit.VoieStandsSensHoraire <> _MonCircuit.SensHoraire Then
                Array.Reverse(_MesPointsChronometrageVoieStands)
            End If
        Else
            _MesPointsCalculesVoieStands = Nothing
            _MesPointsChronometrageVoieStands = Nothing
        End If

        ' Calcul du point d'intersection
        If _MesPointsCalculesVoiePrincipale IsNot Nothing AndAlso _MesPointsCalculesVoieStands IsNot Nothing Then
            ' With the pit flag copied from the main lane in CreerVoiesCircuit, the flags match
            ' and the last pit point in travel order is used; the other branch would use the
            ' first.
            If _MonCircuit.VoiePrincipaleSensHoraire = _MonCircuit.VoieStandsSensHoraire Then
                _IndexPointIntersection = CalculerPlusPetiteDistance(_MesPointsCalculesVoiePrincipale, _
                                                                     _MesPointsCalculesVoieStands.Last)
            Else
                _IndexPointIntersection = CalculerPlusPetiteDistance(_MesPointsCalculesVoiePrincipale, _
                                                                     _MesPointsCalculesVoieStands(0))
            End If
        Else
            _IndexPointIntersection = -1
        End If

        If _MonCircuit IsNot Nothing Then
            ' Calcul des points sans chrono ni canal
            _MesPointsTexteLibre = ObtenirPointsTexteLibre()
        Else
            _MesPointsTexteLibre = Nothing
        End If
    End Sub

    ' Fonction de calcul des points de la voie
    Private Function CalculerPointsVoie(ByVal Points As PointF()) As PointF()
        ' Densifies a polyline. For each segment it steps one unit along the longer axis, from
        ' start to end, and computes the other coordinate from the line equation. Neighbours are
        ' therefore at most about 1.41 units apart, so an index difference roughly measures
        ' distance. The segment (0,0) to (3,1) steps X through 0, 1, 2, 3 and gives Y 0, 0.33,
        ' 0.67, 1. Each segment starts again at its first point, so a shared vertex can appear
        ' twice.
        Dim i As Integer
        Dim Pente As Single
        Dim Ordonnee As Single
        Dim X As Single
        Dim Y As Single
        Dim AxeX As Boolean
        Dim DebutAxe As Single
        Dim FinAxe As Single
        Dim TailleAxe As Single
        Dim Sens As Single

        Dim MesPoints As New List(Of PointF)

        ' Calcul des valeurs entre les points
        For i = 1 To Points.Length - 1
            ' A vertical segment has no slope. Slope and intercept are set to 0, and the Y-axis
            ' branch below takes X from the endpoint instead.
            If Points(i).X <> Points(i - 1).X Then
                Pente = (Points(i).Y - Points(i - 1).Y) / (Points(i).X - Points(i - 1).X)
                Ordonnee = Points(i).Y - Pente * Points(i).X
            Else
                Pente = 0
                Ordonnee = 0
            End If

            If Math.Abs(Points(i).X - Points(i - 1).X) > Math.Abs(Points(i).Y - Points(i - 1).Y) Then
                AxeX = True
                DebutAxe = Points(i - 1).X
                FinAxe = Points(i).X
            Else
                AxeX = False
                DebutAxe = Points(i - 1).Y
                FinAxe = Points(i).Y
            End If

            ' A zero-length segment gets Sens -1, and the loop still runs once, adding one point.
            If DebutAxe < FinAxe Then
                Sens = 1
            Else
                Sens = -1
            End If

            ' With non-integral bounds, the steps start at DebutAxe and stop before passing
            ' FinAxe. The exact end of the segment may be missing; it is covered by the start of
            ' the next segment.
            For TailleAxe = DebutAxe To FinAxe Step Sens
                If AxeX = True Then
                    X = TailleAxe
                    Y = Pente * X + Ordonnee
                Else
                    Y = TailleAxe
                    If Pente <> 0 Then
                        X = (Y - Ordonnee) / Pente
                    Else
                        X = Points(i).X
                    End If
                End If

                MesPoints.Add(New PointF(X, Y))
            Next
        Next

        ' Suppression point final si identique au point initial
        If MesPoints(0).Equals(MesPoints.Last) = True Then
            MesPoints.RemoveAt(MesPoints.Count - 1)
        End If

        Return MesPoints.ToArray
    End Function

    ' Fonction de calcul des points de chronométrage du circuit
    Private Function CalculerPointsChronometrageVoiePrincipale() As CircuitPointChronometrage()
        ' Rotates the main-lane timing loops so the Chronometre 1 / Canal 1 loop comes first, then
        ' the loops after it in list order, then those before it. Each loop is mapped to its
        ' nearest dense index. Loops at list positions 2 (C1), 5 and 0 come out in the order 2, 5,
        ' 0. Without a Chronometre 1 / Canal 1 loop the result is empty, and the lane has no
        ' sectors.
        Dim i As Integer

        Dim MesPoints As New List(Of CircuitPointChronometrage)
        Dim IndexPointChronometrage As Integer
        Dim IndexPointCircuit As Integer

        IndexPointChronometrage = -1
        For i = 0 To _MonCircuit.PointsVoiePrincipale.Count - 1
            If _MonCircuit.PointsVoiePrincipale(i).Chronometre = 1 AndAlso _
                _MonCircuit.PointsVoiePrincipale(i).Canal = 1 Then
                IndexPointChronometrage = i
                Exit For
            End If
        Next

        ' Vérification de la présence d'un point de chronométrage 1
        If IndexPointChronometrage <> -1 Then
            ' Recherche des points de chrono qui suivent le chrono 1
            For i = IndexPointChronometrage To _MonCircuit.PointsVoiePrincipale.Count - 1
                If _MonCircuit.PointsVoiePrincipale(i).Chronometre <> 0 AndAlso _
                    _MonCircuit.PointsVoiePrincipale(i).Canal <> 0 Then
                    IndexPointCircuit = CalculerPlusPetiteDistance(_MesPointsCalculesVoiePrincipale, _
                        _MonCircuit.PointsVoiePrincipale(i).Coordonnee)

                    ' -1 comes back only when the dense array is empty.
                    If IndexPointCircuit <> -1 Then
                        MesPoints.Add(New CircuitPointChronometrage(_MonCircuit.PointsVoiePrincipale(i). _
                            Chronometre, _MonCircuit.PointsVoiePrincipale(i).Canal, _
                            _MonCircuit.PointsVoiePrincipale(i).Coordonnee, IndexPointCircuit, _
                            _MonCircuit.PointsVoiePrincipale(i).Intitule, _
                            _MonCircuit.PointsVoiePrincipale(i).Disposition))
                    End If
                End If
            Next

            If IndexPointChronometrage <> 0 Then
                ' Recherche des points de chrono qui précède le chrono 1
                For i = 0 To IndexPointChronometrage - 1
                    If _MonCircuit.PointsVoiePrincipale(i).Chronometre <> 0 AndAlso _
                        _MonCircuit.PointsVoiePrincipale(i).Canal <> 0 Then
                        IndexPointCircuit = CalculerPlusPetiteDistance(_MesPointsCalculesVoiePrincipale, _
                            _MonCircuit.PointsVoiePrincipale(i).Coordonnee)

                        If IndexPointCircuit <> -1 Then
                            MesPoints.Add(New CircuitPointChronometrage(_MonCircuit.PointsVoiePrincipale(i). _
                                Chronometre, _MonCircuit.PointsVoiePrincipale(i).Canal, _
                                _MonCircuit.PointsVoiePrincipale(i).Coordonnee, IndexPointCircuit, _
                                _MonCircuit.PointsVoiePrincipale(i).Intitule, _
                                _MonCircuit.PointsVoiePrincipale(i).Disposition))
                        End If
                    End If
                Next
            End If
        End If

        Return MesPoints.ToArray
    End Function

    ' Fonction de calcul des points de chronométrage sur la voie des stands
    Private Function CalculerPointsChronometrageVoieStand() As CircuitPointChronometrage()
        ' Pit loops keep their list order; there is no anchor loop.
        Dim i As Integer

        Dim MesPoints As New List(Of CircuitPointChronometrage)
        Dim IndexPointCircuit As Integer

        ' Recherche des points de chrono
        For i = 0 To _MonCircuit.PointsVoieStands.Count - 1
            If _MonCircuit.PointsVoieStands(i).Chronometre <> 0 AndAlso _
                _MonCircuit.PointsVoieStands(i).Canal <> 0 Then
                IndexPointCircuit = CalculerPlusPetiteDistance(_MesPointsCalculesVoieStands, _
                    _MonCircuit.PointsVoieStands(i).Coordonnee)

                If IndexPointCircuit <> -1 Then
                    MesPoints.Add(New CircuitPointChronometrage(_MonCircuit.PointsVoieStands(i). _
                        Chronometre, _MonCircuit.PointsVoieStands(i).Canal, _
                        _MonCircuit.PointsVoieStands(i).Coordonnee, IndexPointCircuit, _
                        _MonCircuit.PointsVoieStands(i).Intitule, _
                        _MonCircuit.PointsVoieStands(i).Disposition))
                End If
            End If
        Next

        Return MesPoints.ToArray
    End Function

    ' Fonction qui retourne les points de texte libre (sans chrono ni canal)
    Private Function ObtenirPointsTexteLibre() As CircuitPoint()
        ' Collects the labelled points of both lanes whose Chronometre and Canal are both 0. A
        ' point with only one of the two set is neither a loop nor a free label.
        Dim i As Integer

        Dim MesPoints As New List(Of CircuitPoint)

        ' Recherche des points de texte libre
        For i = 0 To _MonCircuit.PointsVoiePrincipale.Count - 1
            If _MonCircuit.PointsVoiePrincipale(i).Chronometre = 0 AndAlso _
                _MonCircuit.PointsVoiePrincipale(i).Canal = 0 AndAlso _
                _MonCircuit.PointsVoiePrincipale(i).Intitule <> "" Then
                MesPoints.Add(_MonCircuit.PointsVoiePrincipale(i))
            End If
        Next

        For i = 0 To _MonCircuit.PointsVoieStands.Count - 1
            If _MonCircuit.PointsVoieStands(i).Chronometre = 0 AndAlso _
                _MonCircuit.PointsVoieStands(i).Canal = 0 AndAlso _
                _MonCircuit.PointsVoieStands(i).Intitule <> "" Then
                MesPoints.Add(_MonCircuit.PointsVoieStands(i))
            End If
        Next

        Return MesPoints.ToArray
    End Function

    ' Fonction de calcul des textes libres par secteurs
    Private Sub CalculerSecteursDrapeauxTexteLibre()
        ' Fills one label list per sector by walking the lane in the same rotated order as the
        ' loops. Labels are gathered after the C1 loop, and each loop met closes the current
        ' sector. With the order C1, a, b, T2, c, then d before C1, sector 0 is [a, b] and sector
        ' 1 is [c, d], the latter written after the walk. Labels on loops themselves are not
        ' gathered. A closed sector with no labels gets an empty array; an empty last sector stays
        ' Nothing.
        Dim i As Integer

        Dim MesIntitules As New List(Of String)
        Dim IndexPointChrono1 As Integer = -1
        Dim IndexSecteur As Integer = 0

        For i = 0 To _MonCircuit.PointsVoiePrincipale.Count - 1
            If _MonCircuit.PointsVoiePrincipale(i).Chronometre = 1 AndAlso _
                _MonCircuit.PointsVoiePrincipale(i).Canal = 1 Then
                IndexPointChrono1 = i
                Exit For
            End If
        Next

        ' Vérification de la présence d'un point de chronométrage 1
        If IndexPointChrono1 <> -1 Then
            ' Recherche des points de chrono qui suivent le chrono 1
            For i = (IndexPointChrono1 + 1) To _MonCircuit.PointsVoiePrincipale.Count - 1
                If _MonCircuit.PointsVoiePrincipale(i).Chronometre <> 0 AndAlso _
                    _MonCircuit.PointsVoiePrincipale(i).Canal <> 0 Then
                    _MesSecteursDrapeauxTexteLibre(IndexSecteur) = MesIntitules.ToArray
                    IndexSecteur += 1
                    MesIntitules.Clear()
                ElseIf _MonCircuit.PointsVoiePrincipale(i).Intitule <> "" Then
                    MesIntitules.Add(_MonCircuit.PointsVoiePrincipale(i).Intitule)
                End If
            Next

            If IndexPointChrono1 <> 0 Then
                ' Recherche des points de chrono qui précède le chrono 1
                For i = 0 To IndexPointChrono1 - 1
                    If _MonCircuit.PointsVoiePrincipale(i).Chronometre <> 0 AndAlso _
                        _MonCircuit.PointsVoiePrincipale(i).Canal <> 0 Then
                        _MesSecteursDrapeauxTexteLibre(IndexSecteur) = MesIntitules.ToArray
                        IndexSecteur += 1
                        MesIntitules.Clear()
                    ElseIf _MonCircuit.PointsVoiePrincipale(i).Intitule <> "" Then
                        MesIntitules.Add(_MonCircuit.PointsVoiePrincipale(i).Intitule)
                    End If
                Next
            End If

            If MesIntitules.Count <> 0 Then
                _MesSecteursDrapeauxTexteLibre(IndexSecteur) = MesIntitules.ToArray
            End If
        End If

        ' Reverses the labels inside each sector, then the order of the sectors: [[a, b], [c]]
        ' becomes [[c], [b, a]].
        If _MonCircuit.VoiePrincipaleSensHoraire <> _MonCircuit.SensHoraire Then
            For i = 0 To _MesSecteursDrapeauxTexteLibre.Length - 1
                If _MesSecteursDrapeauxTexteLibre(i) IsNot Nothing Then
                    Array.Reverse(_MesSecteursDrapeauxTexteLibre(i), 0, _MesSecteursDrapeauxTexteLibre(i).Length)
                End If
            Next
            Array.Reverse(_MesSecteursDrapeauxTexteLibre, 0, _MesSecteursDrapeauxTexteLibre.Length)
        End If
    End Sub

    ' Fonction de recherche du point le plus proche d'un autre point
    Private Function CalculerPlusPetiteDistance(ByVal PointsVoieCalcules As PointF(), _
                                                ByVal PointVoie As PointF) As Integer
        ' Returns the index of the calculated point nearest to PointVoie, or -1 for an empty
        ' array. An exact hit ends the search at the first match.
        Dim i As Integer
        Dim IndexPlusProche As Integer
        Dim Distance As Double
        Dim PlusPetiteDistance As Double

        IndexPlusProche = -1
        PlusPetiteDistance = Double.MaxValue

        For i = 0 To PointsVoieCalcules.Length - 1
            Distance = CalculerDistancePoints(PointsVoieCalcules(i), PointVoie)

            ' A closer last element is accepted only when the current best is not index 0. With
            ' 100 points and best index 0, point 99 is ignored even if closer; with best index 5
            ' it can win. While nothing has been found (-1), the test passes.
            If Distance < PlusPetiteDistance Then
                ' pas le dernier point pour ne pas créer de problème dans le calcul des chrono 
                If IndexPlusProche <> 0 OrElse i <> PointsVoieCalcules.Length - 1 Then
                    IndexPlusProche = i
                    PlusPetiteDistance = Distance

                    ' Si la distance est 0, alors arrêter le calcul, c'est le point trouvé
                    If PlusPetiteDistance = 0 Then
                        Exit For
                    End If
                End If
            End If
        Next

        Return IndexPlusProche
    End Function

    ' Fonction de distance entre 2 points
    Private Function CalculerDistancePoints(ByVal Point1 As PointF, ByVal Point2 As PointF) As Double
        ' Euclidean distance, used for dense-index searches as well as for edit-point searches.
        Return Math.Sqrt(Math.Pow(Point1.X - Point2.X, 2) + Math.Pow(Point1.Y - Point2.Y, 2))
    End Function

    ' Fonction de recherche du rectangle du circuit
    Private Function ObtenirRectangleGraphicsPath() As RectangleF
        ' Takes the bounds of each lane in circuit coordinates and grows each non-empty one by 40
        ' units on every side (80 in all per axis), then unites them. With both lanes empty the
        ' result is empty, which callers use to skip sizing and drawing.
        Dim RectangleGraphicsPathVoiePrincipale As RectangleF
        Dim RectangleGraphicsPathVoieStands As RectangleF
        Dim RectangleGraphicsPath As RectangleF

        ' Confection du rectangle de la voie principale
        RectangleGraphicsPathVoiePrincipale = _GraphicsPathVoiePrincipale.GetBounds()
        If Not RectangleGraphicsPathVoiePrincipale.IsEmpty Then
            RectangleGraphicsPathVoiePrincipale.Inflate(40, 40)
        End If

        ' Confection du rectangle de la voie stands
        RectangleGraphicsPathVoieStands = _GraphicsPathVoieStands.GetBounds()
        If Not RectangleGraphicsPathVoieStands.IsEmpty Then
            RectangleGraphicsPathVoieStands.Inflate(40, 40)
        End If

        ' Confection du rectangle total
        If RectangleGraphicsPathVoiePrincipale.IsEmpty = False AndAlso _
            RectangleGraphicsPathVoieStands.IsEmpty = False Then
            RectangleGraphicsPath = RectangleF.Union(RectangleGraphicsPathVoiePrincipale, _
                                                     RectangleGraphicsPathVoieStands)
        ElseIf RectangleGraphicsPathVoieStands.IsEmpty Then
            RectangleGraphicsPath = RectangleGraphicsPathVoiePrincipale
        Else
            RectangleGraphicsPath = RectangleGraphicsPathVoieStands
        End If

        Return RectangleGraphicsPath
    End Function

    ' Fonction de recherche de la frontière englobant l'image et le circuit 
    ' afin de déterminer la taille du panneau de défilement
    Private Sub ModifierTailleDefilement()
        ' Only edit mode with at least one point gets a scroll range; display mode fits the
        ' circuit to the window, so the range is Empty. Each axis takes the larger of the zoomed
        ' image size and the zoomed right or bottom edge of the circuit, plus half the control
        ' size. Image 800 wide, zoom 1.5, circuit right edge 500, control 400 wide: max(1200, 750)
        ' + 200 = 1400.
        Dim Taille As Integer
        Dim SizeDefilement As New Size

        If _ModeEdition = True AndAlso _MonCircuit IsNot Nothing Then
            If _MonCircuit.PointsVoiePrincipale.Count > 0 OrElse _MonCircuit.PointsVoieStands.Count > 0 Then
                ' Vérification du Height et Width de l'image
                If _MonCircuit.Image IsNot Nothing Then
                    SizeDefilement.Width = CInt(_MonCircuit.Image.Width * _Zoom)
                    SizeDefilement.Height = CInt(_MonCircuit.Image.Height * _Zoom)
                End If

                ' Vérification du Height et Width du circuit
                Dim RectangleGraphicsPath As RectangleF = ObtenirRectangleGraphicsPath()
                If Not RectangleGraphicsPath.IsEmpty Then
                    Taille = CInt(Math.Ceiling(RectangleGraphicsPath.Right * _Zoom))
                    If Taille > SizeDefilement.Width Then
                        SizeDefilement.Width = Taille
                    End If

                    Taille = CInt(Math.Ceiling(RectangleGraphicsPath.Bottom * _Zoom))
                    If Taille > SizeDefilement.Height Then
                        SizeDefilement.Height = Taille
                    End If
                End If

                ' Augmentation de la taille des barres de défillement
                If SizeDefilement <> Size.Empty Then
                    ' Adding half the control size lets the far edge of the circuit be scrolled in
                    ' from the border.
                    SizeDefilement.Width += Me.Size.Width \ 2
                    SizeDefilement.Height += Me.Size.Height \ 2
                End If
            End If
        End If

        AutoScrollMinSize = SizeDefilement
    End Sub

    ' Fonction retournant si une voie est en sens horaire ou antihoraire
    Private Function VoieSensHoraire(ByVal PointsVoie As List(Of CircuitPoint)) As Boolean
        ' Uses the trapezoid form of the signed area, summing (x2 - x1)(y2 + y1)/2 over every
        ' edge. This includes the closing edge from the last point back to the first, even for an
        ' open lane; after the loop, i equals Count - 1, which gives that edge. With Y growing
        ' downwards, a sum of 0 or less means clockwise on screen: the square (0,0), (10,0),
        ' (10,10), (0,10) sums to -100 and returns True. Fewer than two points also return True.
        Dim i As Integer
        Dim Somme As Single = 0
        Dim EstSensHoraire As Boolean

        If PointsVoie.Count >= 2 Then
            For i = 0 To PointsVoie.Count - 2
                Somme += (PointsVoie(i + 1).Coordonnee.X - PointsVoie(i).Coordonnee.X) * _
                    (PointsVoie(i + 1).Coordonnee.Y + PointsVoie(i).Coordonnee.Y) / 2
            Next

            Somme += (PointsVoie(0).Coordonnee.X - PointsVoie(i).Coordonnee.X) * _
                (PointsVoie(0).Coordonnee.Y + PointsVoie(i).Coordonnee.Y) / 2
        End If

        If Somme <= 0 Then
            EstSensHoraire = True
        Else
            EstSensHoraire = False
        End If

        Return EstSensHoraire
    End Function

    ' Fonction pour vérifier si la voie stands est fermée par rapport à la voie principale
    Private Sub VerifierVoieStandFermer()
        ' A pit end counts as joined when IsOutlineVisible finds it on the outline of the main
        ' path drawn with a 1-unit pen. Both flags are cleared first, so shrinking the pit lane
        ' below three points unmarks them.
        _PremierPointStandFermer = False
        _DernierPointStandFermer = False

        ' Il doit y avoir au moins 3 points dans la voie des stands et 2 dans la voie principale sinon c'est impossible
        If _MonCircuit.PointsVoieStands.Count > 2 AndAlso _
            _MonCircuit.PointsVoiePrincipale.Count > 1 Then
            Dim Pen As New Pen(Color.Lime, 1)

            If _GraphicsPathVoiePrincipale.IsOutlineVisible(_MonCircuit.PointsVoieStands(0).Coordonnee, Pen) = True Then
                _PremierPointStandFermer = True
            End If

            If _GraphicsPathVoiePrincipale.IsOutlineVisible(_MonCircuit.PointsVoieStands.Last.Coordonnee, Pen) = True Then
                _DernierPointStandFermer = True
            End If

            Pen.Dispose()
        End If
    End Sub

    ' Fonction de modification du circuit
    Private Sub AjouterPoint(ByVal Coordonnee As PointF)
        ' The new point takes the current straight or curved choice and becomes highlighted, so
        ' its dot is marked at once; the selection is cleared.
        If _VoiePrincipale = True Then
            _MonCircuit.PointsVoiePrincipale.Add(New CircuitPoint(Coordonnee, _DessinerDroite, False))
            _IndexPointSurbrillance = _MonCircuit.PointsVoiePrincipale.Count - 1
        Else
            _MonCircuit.PointsVoieStands.Add(New CircuitPoint(Coordonnee, _DessinerDroite, False))
            _IndexPointSurbrillance = _MonCircuit.PointsVoieStands.Count - 1
        End If
        IndexPointSelection = -1

        CreerVoiesCircuit()
    End Sub

    Private Sub InsererPoint(ByVal Coordonnee As PointF)
        Dim Index As Integer

        ' Index is the insertion position from RechercherIndexPointPlusProcheVoie. It is -1 when
        ' the lane has fewer than two points, and then nothing happens.
        Index = RechercherIndexPointPlusProcheVoie(Coordonnee)

        If Index <> -1 Then
            If _VoiePrincipale = True Then
                ' The new point copies PointDroite from the point it pushes forward, so the split
                ' segment keeps its shape. Index 0 can only come from a closed main lane and means
                ' between the last point and the first, so the point is appended instead.
                If Index <> 0 Then
                    _MonCircuit.PointsVoiePrincipale.Insert(Index, New CircuitPoint(Coordonnee, _
                        _MonCircuit.PointsVoiePrincipale(Index).PointDroite, False))
                Else
                    _MonCircuit.PointsVoiePrincipale.Add(New CircuitPoint(Coordonnee, _
                        _MonCircuit.PointsVoiePrincipale.Last.PointDroite, False))
                    Index = _MonCircuit.PointsVoiePrincipale.Count - 1
                End If
            Else
                _MonCircuit.PointsVoieStands.Insert(Index, New CircuitPoint(Coordonnee, _
                    _MonCircuit.PointsVoieStands(Index).PointDroite, False))
            End If

            _IndexPointSurbrillance = Index

            CreerVoiesCircuit()
        End If
    End Sub

    ' Fonction de recherche du point le plus proche dans la voie
    Private Function RechercherIndexPointPlusProcheVoie(ByVal MonPoint As PointF) As Integer
        ' Finds the nearest existing point, then places the click before or after it. If the click
        ' is farther from the preceding point than the nearest point is, it lies beyond it and the
        ' index moves up by one. With an open lane A(0,0), B(10,0), C(20,0), a click at (14,1)
        ' gives 2 (between B and C) and one at (6,1) gives 1.
        Dim i As Integer
        Dim Distance As Double
        Dim PlusPetiteDistance As Double = Double.MaxValue
        Dim IndexInsertion As Integer = -1
        Dim Points As List(Of CircuitPoint)

        If _VoiePrincipale = True Then
            Points = _MonCircuit.PointsVoiePrincipale
        Else
            Points = _MonCircuit.PointsVoieStands
        End If

        If Points.Count > 1 Then
            ' Recherche du point le plus proche
            For i = 0 To Points.Count - 1
                Distance = CalculerDistancePoints(Points(i).Coordonnee, MonPoint)
                If Distance < PlusPetiteDistance Then
                    PlusPetiteDistance = Distance
                    IndexInsertion = i
                End If
            Next

            ' Open lanes and the pit lane never insert before point 0: a nearest index of 0
            ' becomes 1, and a nearest last point stays last, so the new point goes before it.
            If _MonCircuit.VoiePrincipaleFermer = False OrElse _VoiePrincipale = False Then
                If IndexInsertion = 0 Then
                    IndexInsertion += 1
                ElseIf IndexInsertion <> Points.Count - 1 Then
                    ' Recherche si le point trouvé est le point avant ou après le point le plus proche
                    If CalculerDistancePoints(Points(IndexInsertion - 1).Coordonnee, MonPoint) > _
                     CalculerDistancePoints(Points(IndexInsertion - 1).Coordonnee, Points(IndexInsertion).Coordonnee) Then
                        IndexInsertion += 1
                    End If
                End If
            Else
                ' On a closed main lane the predecessor of point 0 is the last point. Beyond the
                ' last point the position wraps to 0, which InsererPoint turns into an append.
                If IndexInsertion = 0 Then
                    ' Recherche si le point trouvé est le point avant ou après le point le plus proche
                    If CalculerDistancePoints(Points.Last.Coordonnee, MonPoint) > _
                     CalculerDistancePoints(Points.Last.Coordonnee, Points(IndexInsertion).Coordonnee) Then
                        IndexInsertion += 1
                    End If
                Else
                    ' Recherche si le point trouvé est le point avant ou après le point le plus proche
                    If CalculerDistancePoints(Points(IndexInsertion - 1).Coordonnee, MonPoint) > _
                     CalculerDistancePoints(Points(IndexInsertion - 1).Coordonnee, Points(IndexInsertion).Coordonnee) Then
                        If IndexInsertion <> Points.Count - 1 Then
                            IndexInsertion += 1
                        Else
                            IndexInsertion = 0
                        End If
                    End If
                End If
            End If
        End If

        Return IndexInsertion
    End Function

    ' Déplacement d'un point
    Private Sub DeplacerPoint()
        ' The point follows the mouse only while the mouse, in circuit coordinates, is more than
        ' half a point size times the zoom from the left and top edges. With size 8 and zoom 2,
        ' both coordinates must exceed 8.
        If _IndexPointSelection <> -1 AndAlso _
                _CoordonneeSouris.X > _TaillePointEdition / 2 * _Zoom AndAlso _
                _CoordonneeSouris.Y > _TaillePointEdition / 2 * _Zoom Then
            If _VoiePrincipale = True Then
                _MonCircuit.PointsVoiePrincipale(_IndexPointSelection).Coordonnee = _CoordonneeSouris
            Else
                _MonCircuit.PointsVoieStands(_IndexPointSelection).Coordonnee = _CoordonneeSouris
            End If

            CreerVoiesCircuit()
        End If
    End Sub

    ' Modification d'un point
    Public Sub ModifierPointDroite(ByVal PointDroite As Boolean)
        ' The selection is cleared after the change, which raises SelectionChange.
        If _ModeEdition = True AndAlso _IndexPointSelection <> -1 Then
            If _VoiePrincipale = True Then
                _MonCircuit.PointsVoiePrincipale(_IndexPointSelection).PointDroite = PointDroite
            Else
                _MonCircuit.PointsVoieStands(_IndexPointSelection).PointDroite = PointDroite
            End If

            CreerVoiesCircuit()

            IndexPointSelection = -1
        End If
    End Sub

    ' Déplacement d'un point de boucle de chronométrage
    Public Sub ModifierPointBoucleChronometrage(ByVal Chronometre As Integer, ByVal Canal As Integer)
        ' Gives the selected point a loop pair, then clears that pair from every other point of
        ' both lanes, so each Chronometre/Canal pair exists at most once. Passing 0, 0 turns the
        ' point back into an ordinary one, since clearing points already at 0, 0 changes nothing.
        If _ModeEdition = True AndAlso _IndexPointSelection <> -1 Then
            If _VoiePrincipale = True Then
                _MonCircuit.PointsVoiePrincipale(_IndexPointSelection).Chronometre = Chronometre
                _MonCircuit.PointsVoiePrincipale(_IndexPointSelection).Canal = Canal
            Else
                _MonCircuit.PointsVoieStands(_IndexPointSelection).Chronometre = Chronometre
                _MonCircuit.PointsVoieStands(_IndexPointSelection).Canal = Canal
            End If

            Dim i As Integer
            For i = 0 To _MonCircuit.PointsVoiePrincipale.Count - 1
                ' The selected point is skipped only in its own lane; the same index in the other
                ' lane belongs to an unrelated point.
                If i <> _IndexPointSelection OrElse _VoiePrincipale = False Then
                    If _MonCircuit.PointsVoiePrincipale(i).Chronometre = Chronometre AndAlso _
                        _MonCircuit.PointsVoiePrincipale(i).Canal = Canal Then
                        _MonCircuit.PointsVoiePrincipale(i).Chronometre = 0
                        _MonCircuit.PointsVoiePrincipale(i).Canal = 0
                    End If
                End If
            Next

            For i = 0 To _MonCircuit.PointsVoieStands.Count - 1
                If i <> _IndexPointSelection OrElse _VoiePrincipale = True Then
                    If _MonCircuit.PointsVoieStands(i).Chronometre = Chronometre AndAlso _
                        _MonCircuit.PointsVoieStands(i).Canal = Canal Then
                        _MonCircuit.PointsVoieStands(i).Chronometre = 0
                        _MonCircuit.PointsVoieStands(i).Canal = 0
                    End If
                End If
            Next

            CreerVoiesCircuit()
        End If
    End Sub

    ' Modification de l'intitulé d'un point
    Public Sub ModifierIntitulePointBoucleChronometrage(ByVal Intitule As String)
        If _ModeEdition = True AndAlso _IndexPointSelection <> -1 Then
            If _VoiePrincipale = True Then
                _MonCircuit.PointsVoiePrincipale(_IndexPointSelection).Intitule = Intitule
            Else
                _MonCircuit.PointsVoieStands(_IndexPointSelection).Intitule = Intitule
            End If

            ' CreerVoiesCircuit is called here for its repaint; a label does not change the path.
            CreerVoiesCircuit()
        End If
    End Sub

    Public Sub ModifierDispositionIntitulePointBoucleChronometrage(ByVal Disposition As EnumDisposition)
        If _ModeEdition = True AndAlso _IndexPointSelection <> -1 Then
            If _VoiePrincipale = True Then
                _MonCircuit.PointsVoiePrincipale(_IndexPointSelection).Disposition = Disposition
            Else
                _MonCircuit.PointsVoieStands(_IndexPointSelection).Disposition = Disposition
            End If

            CreerVoiesCircuit()
        End If
    End Sub

    ' Suppression d'un point
    Public Sub SupprimerPoint()
        ' The public form acts on the selection and does nothing without one.
        If _ModeEdition = True AndAlso _IndexPointSelection <> -1 Then
            SupprimerPoint(_IndexPointSelection)
        End If
    End Sub

    Private Sub SupprimerPoint(ByVal IndexPoint As Integer)
        If _ModeEdition = True Then
            If _VoiePrincipale = True Then
                ' Deleting point 0 of a closed main lane opens the lane instead of removing the
                ' point. Removing points down to two also opens it: a closed three-point lane that
                ' loses point 1 becomes open.
                If _MonCircuit.VoiePrincipaleFermer = True AndAlso IndexPoint = 0 Then
                    _MonCircuit.VoiePrincipaleFermer = False
                Else
                    _MonCircuit.PointsVoiePrincipale.RemoveAt(IndexPoint)

                    If _MonCircuit.PointsVoiePrincipale.Count < 3 Then
                        ' Si un circuit ne peut avoir moins de 3 points, alors il ne peut pas être fermé
                        _MonCircuit.VoiePrincipaleFermer = False
                    End If
                End If
            Else
                _MonCircuit.PointsVoieStands.RemoveAt(IndexPoint)
            End If

            IndexPointSelection = -1
            _IndexPointSurbrillance = -1
            CreerVoiesCircuit()
        End If
    End Sub

    ' Fonction de recherche du Point Surbrillance
    Private Sub TrouverPointSurbrillance()
        ' Hit-tests the mouse against a square of the point size centred on each point, in circuit
        ' coordinates, so its screen size grows with the zoom. The first point in list order wins,
        ' and a repaint happens only when the highlight changes.
        Dim i As Integer
        Dim IndexPoint As Integer = -1
        Dim RectanglePoint As New RectangleF(0, 0, _TaillePointEdition, _TaillePointEdition)
        Dim Points As List(Of CircuitPoint)
        Dim DemiTaillePoint As New SizeF(RectanglePoint.Width / 2, RectanglePoint.Height / 2)

        If _VoiePrincipale = True Then
            Points = _MonCircuit.PointsVoiePrincipale
        Else
            Points = _MonCircuit.PointsVoieStands
        End If

        ' Recherche du Point Surbrillance
        For i = 0 To Points.Count - 1
            RectanglePoint.Location = PointF.Subtract(Points(i).Coordonnee, DemiTaillePoint)
            If RectanglePoint.Contains(_CoordonneeSouris) Then
                IndexPoint = i
                Exit For
            End If
        Next

        If IndexPoint <> _IndexPointSurbrillance Then
            _IndexPointSurbrillance = IndexPoint
            Invalidate()
        End If
    End Sub

    ' Fonction de tranformation des coordonnées dans la matrice du système
    Private Function TransformerCoordonneesDansMatrice(ByVal Coordonnee As PointF, ByVal Zoom As Single, _
                                                       ByVal OffsetX As Single, ByVal OffsetY As Single) As PointF
        ' Builds the same scale-then-translate matrix as OnPaint and inverts it, giving circuit =
        ' screen / zoom - offset. With zoom 2 and AutoScrollPosition (-100, -50), the offsets are
        ' (-50, -25), and the mouse at (200, 100) maps to (150, 75).
        Dim Coordonnees As PointF() = {Coordonnee}
        Dim Matrice As New Matrix()

        Matrice.Scale(Zoom, Zoom)
        Matrice.Translate(OffsetX, OffsetY)
        Matrice.Invert()
        Matrice.TransformPoints(Coordonnees)
        Matrice.Dispose()

        Return Coordonnees(0)
    End Function

#Region "Override"

    ' Option au niveau du layout
    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        ' Layout happens on resize among other events. In display mode the dense data are
        ' recomputed, which also restarts the sector timer.
        ModifierTailleDefilement()

        If _ModeEdition = False Then
            CalculerPointsCircuit()
        End If

        Invalidate()
        MyBase.OnLayout(levent)
    End Sub

    ' Option de Zoom au niveau de la molette
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only Ctrl on its own counts. Each notch changes the zoom by 25 percent through the Zoom
        ' property, which clamps it and ignores it outside edit mode.
        If Control.ModifierKeys = Keys.Control Then
            If e.Delta > 0 Then
                Zoom += 25
            Else
                Zoom -= 25
            End If
        End If

        MyBase.OnMouseWheel(e)
    End Sub

    ' Déplacement d'un point par la souris
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Taking focus lets the control receive the mouse wheel used for zooming.
        If Focused = False Then
            Focus()
        End If

        ' A drag starts only from a highlighted point, which also becomes the selection.
        If _ModeEdition = True AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso _
            _IndexPointSurbrillance <> -1 Then
            _DeplacementPointEnCours = True
            IndexPointSelection = _IndexPointSurbrillance
        End If

        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _ModeEdition = True Then
            ' The release position is converted the same way as in OnMouseMove.
            Dim CoordonneeSurCircuit As PointF = TransformerCoordonneesDansMatrice(e.Location, _
                _Zoom, AutoScrollPosition.X / _Zoom, AutoScrollPosition.Y / _Zoom)

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' A click without movement does one of two things. It adds a point when nothing is
                ' highlighted and the lane can still grow: the main lane is open, or the last pit
                ' point is not yet on the main lane. Or it closes the main lane when point 0 of an
                ' open lane with at least three points is clicked.
                If _PointDeplace = False Then
                    ' Ajouter un Point
                    If (_IndexPointSurbrillance = -1 AndAlso ((_VoiePrincipale = True AndAlso _
                            _MonCircuit.VoiePrincipaleFermer = False) OrElse (_VoiePrincipale = False AndAlso _
                            _DernierPointStandFermer = False))) Then
                        AjouterPoint(CoordonneeSurCircuit)
                    Else
                        ' Fermer voie principale
                        If _IndexPointSurbrillance = 0 AndAlso _VoiePrincipale = True AndAlso _
                           _MonCircuit.VoiePrincipaleFermer = False AndAlso _
                           _MonCircuit.PointsVoiePrincipale.Count >= 3 Then
                            _MonCircuit.VoiePrincipaleFermer = True
                            CreerVoiesCircuit()
                        End If
                    End If
                Else
                    ' After a drag the lane is rebuilt once more.
                    CreerVoiesCircuit()
                    Invalidate()
                End If

                _PointDeplace = False
                _DeplacementPointEnCours = False
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' A right click inserts a point on empty space and deletes the highlighted point
                ' otherwise.
                If _IndexPointSurbrillance = -1 Then
                    InsererPoint(CoordonneeSurCircuit)
                Else
                    SupprimerPoint(_IndexPointSurbrillance)
                End If
            End If
        End If

        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _ModeEdition = True Then
            _CoordonneeSouris = TransformerCoordonneesDansMatrice(e.Location, _
                _Zoom, AutoScrollPosition.X / _Zoom, AutoScrollPosition.Y / _Zoom)

            ' Without a drag, the highlight is updated and, while the cursor is inside, the
            ' control repaints so the line to the cursor follows it. During a drag, each move
            ' relocates the selected point.
            If _DeplacementPointEnCours = False Then
                TrouverPointSurbrillance()
                If _DessinerLigneProchainPoint = True Then
                    Invalidate()
                End If
            Else
                DeplacerPoint()
                _PointDeplace = True
            End If
        End If

        MyBase.OnMouseMove(e)
    End Sub


    ' Gestion de Dessin d'une ligne jusqu'à la souris
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        ' Turns on the line from the last point to the cursor while the mouse is over the control.
        If _ModeEdition = True Then
            _DessinerLigneProchainPoint = True
            Invalidate()
        End If

        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        If _ModeEdition = True Then
            _DessinerLigneProchainPoint = False
            Invalidate()
        End If

        MyBase.OnMouseLeave(e)
    End Sub

    ' Gestion de l'affichage
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            If _SuspendreAffichage = True Then
                Exit Sub
            End If

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            Dim RectangleGraphicsPath As RectangleF
            Dim Zoom As Single
            ' Application des modifications d'affichage
            Dim Matrice As Matrix = New Matrix()

            ' Edit mode draws at the user zoom and scroll; the matrix matches
            ' TransformerCoordonneesDansMatrice. The image is drawn at (1, 1) in circuit units, so
            ' it scales with the zoom.
            If _ModeEdition = True Then
                e.Graphics.Clear(_CouleurFondEdition)

                Matrice.Scale(_Zoom, _Zoom)
                Matrice.Translate(AutoScrollPosition.X / _Zoom, AutoScrollPosition.Y / _Zoom)
                e.Graphics.Transform = Matrice

                ' Image de fond
                If _MonCircuit.Image IsNot Nothing Then
                    e.Graphics.DrawImageUnscaled(_MonCircuit.Image, 1, 1)
                End If

                ' Dessin du circuit
                DessinerTraces(e.Graphics)

                ' Dessin des points
                DessinerPoints(e.Graphics)
            Else
                e.Graphics.Clear(_CouleurFond)

                RectangleGraphicsPath = ObtenirRectangleGraphicsPath()

                ' Display mode fits the inflated circuit bounds into 95 percent of the control,
                ' with the factor floored to hundredths, then centres them. Control 800 x 600,
                ' bounds 400 x 500: min(1.9, 1.14) gives 1.14, and the X offset -X + (800 - 456) /
                ' 2 / 1.14 puts the left edge 172 pixels from the left.
                If RectangleGraphicsPath.IsEmpty = False Then
                    Zoom = CSng(Math.Floor(Math.Min(Width * 0.95 / RectangleGraphicsPath.Width * 100, _
                        Height * 0.95 / RectangleGraphicsPath.Height * 100)) / 100)

                    Matrice.Scale(Zoom, Zoom)
                    Matrice.Translate(-RectangleGraphicsPath.X + (Width - RectangleGraphicsPath.Width _
                        * Zoom) / 2 / Zoom, -RectangleGraphicsPath.Y + (Height - _
                        RectangleGraphicsPath.Height * Zoom) / 2 / Zoom)
                    e.Graphics.Transform = Matrice

                    ' Dessin des voies
                    DessinerVoies(e.Graphics, Zoom)

                    ' Dessin du ou des véhicules
                    DessinerVehicules(e.Graphics, Zoom)
                End If
            End If
            Matrice.Dispose()

            MyBase.OnPaint(e)
        Catch ex As Exception
            ' on ne faire rien afin d'éviter la fermeture brutale de l'application
        End Try

    End Sub

    ' Fonction pour dessiner les différents tracés
    Private Sub DessinerTraces(ByVal g As Graphics)
        ' The pit lane is drawn first so the main lane lies on top. The pen is 1 unit wide and
        ' therefore scales with the zoom.
        Dim Pen As New Pen(_CouleurVoieStandsEdition)

        g.DrawPath(Pen, _GraphicsPathVoieStands)

        Pen.Color = _CouleurVoiePrincipaleEdition

        g.DrawPath(Pen, _GraphicsPathVoiePrincipale)

        ' The line to the cursor shows where the next point will go. On the main lane it is also
        ' drawn while point 0 is highlighted, previewing the closing segment. On the pit lane it
        ' is drawn only while no point is highlighted.
        If _VoiePrincipale = True Then
            If _MonCircuit.VoiePrincipaleFermer = False AndAlso _DessinerLigneProchainPoint = True AndAlso _
                _MonCircuit.PointsVoiePrincipale.Count > 0 AndAlso _IndexPointSurbrillance <= 0 Then
                g.DrawLine(Pen, _MonCircuit.PointsVoiePrincipale.Last.Coordonnee, _CoordonneeSouris)
            End If
        Else
            If _DernierPointStandFermer = False AndAlso _DessinerLigneProchainPoint = True AndAlso _
                _MonCircuit.PointsVoieStands.Count > 0 AndAlso _IndexPointSurbrillance = -1 Then
                g.DrawLine(Pen, _MonCircuit.PointsVoieStands.Last.Coordonnee, _CoordonneeSouris)
            End If
        End If

        Pen.Dispose()
    End Sub

    ' Gestion de points 
    Private Sub DessinerPoints(ByVal g As Graphics)
        Dim i As Integer
        Dim RectanglePoint As New RectangleF(0, 0, _TaillePointEdition, _TaillePointEdition)
        Dim DemiTaillePoint As New SizeF(RectanglePoint.Width / 2, RectanglePoint.Height / 2)
        Dim Brush As New SolidBrush(Color.Black)
        Dim Points As List(Of CircuitPoint)
        Dim Texte As String
        Dim TailleIntitule As SizeF
        Dim CoordonneeTexte As PointF

        ' Takes its font family from _PoliceCaractereVehicule, so TaillePointVehicule must be set
        ' before the first paint, as the constructor does.
        Dim PoliceIntitule As New Font(_PoliceCaractereVehicule.FontFamily, _TaillePointEdition, FontStyle.Regular)

        If _VoiePrincipale = True Then
            Points = _MonCircuit.PointsVoiePrincipale
        Else
            Points = _MonCircuit.PointsVoieStands
        End If

        ' Gestion de point 
        For i = 0 To Points.Count - 1
            RectanglePoint.Location = PointF.Subtract(Points(i).Coordonnee, DemiTaillePoint)

            ' Selected or highlighted points get a disk twice the point size behind their normal
            ' dot.
            If i = _IndexPointSelection Then
                Brush.Color = _CouleurPointSelection
                g.FillEllipse(Brush, RectangleF.Inflate(RectanglePoint, DemiTaillePoint.Width, _
                    DemiTaillePoint.Height))
            ElseIf i = _IndexPointSurbrillance Then
                Brush.Color = _CouleurPointSurbrillance
                g.FillEllipse(Brush, RectangleF.Inflate(RectanglePoint, DemiTaillePoint.Width, _
                    DemiTaillePoint.Height))
            End If

            If Points(i).Intitule <> "" Then
                Texte = Points(i).Intitule
            Else
                Texte = ""
            End If

            ' Loop labels get the pair appended. Canal 1 shows STA, 2 shows BOX, and higher
            ' channels show B followed by Canal - 2 on two digits, so Chronometre 2 with Canal 5
            ' reads " (2 / B03)".
            If Points(i).Chronometre <> 0 AndAlso Points(i).Canal <> 0 Then
                Brush.Color = _CouleurPointChronometrageEdition

                Texte += " (" & Points(i).Chronometre.ToString & " / "
                If Points(i).Canal = 1 Then
                    Texte += "STA)"
                ElseIf Points(i).Canal = 2 Then
                    Texte += "BOX)"
                Else
                    Texte += "B" & (Points(i).Canal - 2).ToString("D2") & ")"
                End If
            Else
                Brush.Color = _CouleurPointTexteLibreEdition
            End If

            If Texte <> "" Then
                TailleIntitule = g.MeasureString(Texte, PoliceIntitule)
                CoordonneeTexte = ObtenirCoordonneeIntitule(Points(i).Coordonnee, TailleIntitule, _
                    Points(i).Disposition, _TaillePointChronometrage)
                g.DrawString(Texte, PoliceIntitule, Brush, CoordonneeTexte)
            End If

            ' Dot color priority: loop first, then labelled point, then straight or curved. The
            ' joined ends below override all of these.
            If Points(i).Chronometre <> 0 AndAlso Points(i).Canal <> 0 Then
                Brush.Color = _CouleurPointChronometrageEdition
            ElseIf Texte <> "" Then
                Brush.Color = _CouleurPointTexteLibreEdition
            ElseIf Points(i).PointDroite = True Then
                Brush.Color = _CouleurPointDroite
            Else
                Brush.Color = _CouleurPointCourbe
            End If

            ' The first point of a closed main lane, and pit ends lying on the main lane, are
            ' marked with CouleurPremierDernierPoint.
            If (_VoiePrincipale = True AndAlso _MonCircuit.VoiePrincipaleFermer = True AndAlso i = 0) OrElse _
                (_VoiePrincipale = False AndAlso ((i = 0 AndAlso _PremierPointStandFermer = True) OrElse _
                (i = Points.Count - 1 AndAlso _DernierPointStandFermer = True))) Then
                Brush.Color = _CouleurPremierDernierPoint
            End If

            g.FillEllipse(Brush, RectanglePoint)
        Next

        Brush.Dispose()
        PoliceIntitule.Dispose()
    End Sub

    ' Fonction pour dessiner les différents secteurs
    Private Sub DessinerVoies(ByVal g As Graphics, ByVal Zoom As Single)
        Dim i As Integer

        ' Widths and sizes are divided by the fit zoom so they keep the same size on screen:
        ' TailleVoie 5 at zoom 0.5 gives a 10-unit pen, drawn 5 pixels wide.
        Dim Pen As New Pen(_CouleurVoieStands, _TailleVoie / Zoom)

        g.DrawPath(Pen, _GraphicsPathVoieStands)

        Pen.Color = _CouleurVoiePrincipale

        g.DrawPath(Pen, _GraphicsPathVoiePrincipale)

        ' Flag sectors are drawn over the main lane with a pen one circuit unit wider, so they
        ' cover it.
        If _GraphicsPathSecteursVert.PointCount <> 0 Then
            Pen.Dispose()
            Pen = New Pen(Color.Lime, _TailleVoie / Zoom + 1)
            g.DrawPath(Pen, _GraphicsPathSecteursVert)
        End If

        If _GraphicsPathSecteursJaune.PointCount <> 0 Then
            Pen.Dispose()
            Pen = New Pen(Color.Yellow, _TailleVoie / Zoom + 1)
            g.DrawPath(Pen, _GraphicsPathSecteursJaune)
        End If

        If _GraphicsPathSecteursRouge.PointCount <> 0 Then
            Pen.Dispose()
            Pen = New Pen(Color.Red, _TailleVoie / Zoom + 1)
            g.DrawPath(Pen, _GraphicsPathSecteursRouge)
        End If

        ' Gestion de point de chronométrage
        Dim RectanglePoint As New RectangleF(0, 0, _TaillePointChronometrage / Zoom, _TaillePointChronometrage / _
            Zoom)
        Dim DemiTaillePoint As New SizeF(RectanglePoint.Width / 2, RectanglePoint.Height / 2)
        Dim BrushPoint As New SolidBrush(_CouleurPointChronometrage)
        Pen.Dispose()
        Pen = New Pen(_CouleurVoiePrincipale, 3 / Zoom)

        ' Gestion de l'affichage des noms des voies
        Dim PoliceIntitule As New Font(_PoliceCaractereVehicule.FontFamily, _TaillePointChronometrage / _
            Zoom, FontStyle.Regular)

        Dim TailleIntitule As SizeF
        Dim CoordonneeTexte As PointF
        If _MesPointsChronometrageVoiePrincipale IsNot Nothing Then
            For i = 0 To _MesPointsChronometrageVoiePrincipale.Length - 1
                RectanglePoint.Location = PointF.Subtract(_MesPointsChronometrageVoiePrincipale(i).Coordonnee, _
                    DemiTaillePoint)
                ' Each loop is drawn as an outlined disk filled with CouleurPointChronometrage;
                ' its label is written in the lane color.
                g.DrawEllipse(Pen, RectanglePoint)
                BrushPoint.Color = _CouleurPointChronometrage
                g.FillEllipse(BrushPoint, RectanglePoint)

                If _MesPointsChronometrageVoiePrincipale(i).Intitule <> "" Then
                    BrushPoint.Color = _CouleurVoiePrincipale
                    TailleIntitule = g.MeasureString(_MesPointsChronometrageVoiePrincipale(i).Intitule, PoliceIntitule)
                    CoordonneeTexte = ObtenirCoordonneeIntitule(_MesPointsChronometrageVoiePrincipale(i).Coordonnee, _
                        TailleIntitule, _MesPointsChronometrageVoiePrincipale(i).Disposition, _
                        _TaillePointChronometrage / Zoom)
                    g.DrawString(_MesPointsChronometrageVoiePrincipale(i).Intitule, PoliceIntitule, BrushPoint, _
                        CoordonneeTexte)
                End If
            Next
        End If

        Pen.Color = _CouleurVoieStands
        If _MesPointsChronometrageVoieStands IsNot Nothing Then
            For i = 0 To _MesPointsChronometrageVoieStands.Length - 1
                RectanglePoint.Location = PointF.Subtract(_MesPointsChronometrageVoieStands(i).Coordonnee, _
                    DemiTaillePoint)
                g.DrawEllipse(Pen, RectanglePoint)
                BrushPoint.Color = _CouleurPointChronometrage
                g.FillEllipse(BrushPoint, RectanglePoint)

                If _MesPointsChronometrageVoieStands(i).Intitule <> "" Then
                    BrushPoint.Color = _CouleurVoieStands
                    TailleIntitule = g.MeasureString(_MesPointsChronometrageVoieStands(i).Intitule, PoliceIntitule)
                    CoordonneeTexte = ObtenirCoordonneeIntitule(_MesPointsChronometrageVoieStands(i).Coordonnee, _
                        TailleIntitule, _MesPointsChronometrageVoieStands(i).Disposition, _
                        _TaillePointChronometrage / Zoom)
                    g.DrawString(_MesPointsChronometrageVoieStands(i).Intitule, PoliceIntitule, BrushPoint, _
                        CoordonneeTexte)
                End If
            Next
        End If

        ' Gestion de texte libre
        If _MesPointsTexteLibre IsNot Nothing Then
            For i = 0 To _MesPointsTexteLibre.Length - 1
                BrushPoint.Color = _CouleurPointTexteLibre
                TailleIntitule = g.MeasureString(_MesPointsTexteLibre(i).Intitule, PoliceIntitule)
                CoordonneeTexte = ObtenirCoordonneeIntitule(_MesPointsTexteLibre(i).Coordonnee, TailleIntitule, _
                    _MesPointsTexteLibre(i).Disposition, _TaillePointChronometrage / Zoom)
                g.DrawString(_MesPointsTexteLibre(i).Intitule, PoliceIntitule, BrushPoint, CoordonneeTexte)
            Next
        End If

        BrushPoint.Dispose()
        Pen.Dispose()
        PoliceIntitule.Dispose()
    End Sub

    ' Gestion de l'affichage du ou des véhicules sur le circuit
    Private Sub DessinerVehicules(ByVal g As Graphics, ByVal Zoom As Single)
        Dim IndexVehicule As Integer
        Dim NumeroArret As Integer
        Dim NouvellePosition As Integer

        ' Gestion du point de véhicule
        Dim RectanglePoint As New RectangleF(0, 0, _TaillePointVehicule / Zoom, _TaillePointVehicule / Zoom)
        Dim DemiTaillePoint As New SizeF(RectanglePoint.Width / 2, RectanglePoint.Height / 2)
        Dim BrushPoint As New SolidBrush(Color.Black)
        ' Gestion du numéro de véhicule
        Dim CoordonneeVehicule As PointF

        Dim PoliceVehicule As New Font(_PoliceCaractereVehicule.FontFamily, _PoliceCaractereVehicule.Size / Zoom, _
            _PoliceCaractereVehicule.Style)

        Dim TailleCanal As Integer = 0
        Dim TempsPassage As TimeSpan
        Dim DestructionVehicule As Boolean

        ' The stopped-vehicle counters restart at 0 on every paint, so queue slots are handed out
        ' afresh each frame.
        InitialiserNombreVehiculesArreter()

        ' Walks backward over a list sorted with moving vehicles first and stopped ones newest
        ' first. Stopped vehicles are therefore met oldest first and take the slots nearest the
        ' stopping point. Moving vehicles are drawn last, so the lowest Position ends up on top.
        For IndexVehicule = _MesVehicules.Count - 1 To 0 Step -1
            DestructionVehicule = False

            ' Gestion de la voie principale
            If _MesVehicules(IndexVehicule).VoiePrincipale = True Then
                ' A moving vehicle sits at a linear share of its stretch. Debut 100, Fin 600,
                ' TempsSimuler 10 s and 4 s elapsed give 100 + 4000 x 500 / 10000 = 300. Once its
                ' time is up, the vehicle is marked stopped.
                If _MesVehicules(IndexVehicule).TempsSimuler <> TimeSpan.Zero Then
                    TempsPassage = DateTime.Now.Subtract(_MesVehicules(IndexVehicule).DateHeurePassage)

                    If TempsPassage < _MesVehicules(IndexVehicule).TempsSimuler Then
                        NouvellePosition = _MesVehicules(IndexVehicule).IndexCoordonneeDebut + _
                            CInt(TempsPassage.TotalMilliseconds * (_MesVehicules(IndexVehicule). _
                            IndexCoordonneeFin - _MesVehicules(IndexVehicule).IndexCoordonneeDebut) / _
                            _MesVehicules(IndexVehicule).TempsSimuler.TotalMilliseconds)
                    Else
                        _MesVehicules(IndexVehicule).Arreter = True
                    End If
                Else
                    NouvellePosition = _MesVehicules(IndexVehicule).IndexCoordonneeDebut
                End If

                ' Gestion si la location est arrêtée
                If _MesVehicules(IndexVehicule).Arreter = True Then
                    If _MesVehiculesArreterVoiePrincipale IsNot Nothing AndAlso _
                        _MesVehicules(IndexVehicule).IndexPointChronometrage < _
                        _MesVehiculesArreterVoiePrincipale.Length Then
                        NumeroArret = _MesVehiculesArreterVoiePrincipale(_MesVehicules(IndexVehicule). _
                            IndexPointChronometrage)
                        _MesVehiculesArreterVoiePrincipale(_MesVehicules(IndexVehicule). _
                            IndexPointChronometrage) += 1
                    End If


                    ' Calcul des points

                    'Calcul de la taille du canal
                    If TailleCanal = 0 Then
                        TailleCanal = CInt(Math.Ceiling(_TaillePointVehicule / Zoom / 1.5))
                    End If

                    NouvellePosition = _MesVehicules(IndexVehicule).IndexCoordonneeFin - NumeroArret * TailleCanal
                    If NouvellePosition < 0 Then
                        NouvellePosition += _MesPointsCalculesVoiePrincipale.Length
                    End If
                    If NouvellePosition < _MesVehicules(IndexVehicule).IndexCoordonneeDebut AndAlso _
                        _MesVehicules(IndexVehicule).IndexCoordonneeDebut <> _
                        _MesVehicules(IndexVehicule).IndexCoordonneeFin Then
                        NouvellePosition = _MesVehicules(IndexVehicule).IndexCoordonneeDebut
                    End If
                End If

                ' Fin may exceed the array length for stretches crossing index 0, hence the Mod.
                CoordonneeVehicule = _MesPointsCalculesVoiePrincipale(NouvellePosition Mod _
                    _MesPointsCalculesVoiePrincipale.Length)
            Else
                ' The pit lane uses the same interpolation. A stopped vehicle queues back from the
                ' last pit loop, or from the end of the lane when there is only one pit loop, and
                ' never goes below index 0.
                TempsPassage = DateTime.Now.Subtract(_MesVehicules(IndexVehicule).DateHeurePassage)

                If TempsPassage < _MesVehicules(IndexVehicule).TempsSimuler Then
                    NouvellePosition = _MesVehicules(IndexVehicule).IndexCoordonneeDebut + _
                        CInt(TempsPassage.TotalMilliseconds * (_MesVehicules(IndexVehicule). _
                        IndexCoordonneeFin - _MesVehicules(IndexVehicule).IndexCoordonneeDebut) / _
                        _MesVehicules(IndexVehicule).TempsSimuler.TotalMilliseconds)
                Else
                    _MesVehicules(IndexVehicule).Arreter = True
                End If

                ' Gestion si la location est arrêtée
                If _MesVehicules(IndexVehicule).Arreter = True Then
                    NumeroArret = _MesVehiculesArreterVoieStands
                    _MesVehiculesArreterVoieStands += 1

                    'Calcul de la taille du canal
                    If TailleCanal = 0 Then
                        TailleCanal = CInt(Math.Ceiling(_TaillePointVehicule / Zoom / 1.5))
                    End If

                    If _MesPointsChronometrageVoieStands.Length = 1 Then
                        NouvellePosition = _MesPointsCalculesVoieStands.Length - 1 - NumeroArret * TailleCanal
                    Else
                        NouvellePosition = _MesPointsChronometrageVoieStands(_MesPointsChronometrageVoieStands. _
                            Length - 1).Index - NumeroArret * TailleCanal
                    End If
                    If NouvellePosition < 0 Then
                        NouvellePosition = 0
                    End If
                End If
                CoordonneeVehicule = _MesPointsCalculesVoieStands(NouvellePosition Mod _
                    _MesPointsCalculesVoieStands.Length)
            End If


            ' Vehicles with Afficher False keep their state but are not drawn.
            If _MesVehicules(IndexVehicule).Afficher = True Then
                RectanglePoint.Location = PointF.Subtract(CoordonneeVehicule, DemiTaillePoint)
                BrushPoint.Color = _MesVehicules(IndexVehicule).CouleurFond
                g.FillEllipse(BrushPoint, RectanglePoint)

                BrushPoint.Color = _MesVehicules(IndexVehicule).CouleurTexte
                g.DrawString(_MesVehicules(IndexVehicule).Numero, PoliceVehicule, BrushPoint, RectanglePoint, _
                    _FormatTexteVehicule)
            ElseIf DestructionVehicule = True Then
                _MesVehicules.RemoveAt(IndexVehicule)
            End If
        Next

        BrushPoint.Dispose()
        PoliceVehicule.Dispose()
    End Sub

    Private Function ObtenirCoordonneeIntitule(ByVal CoordonneePoint As PointF, ByVal TailleIntitule As SizeF, _
                                               ByVal Disposition As EnumDisposition, _
                                               ByVal TaillePointChronometrage As Single) As PointF
        ' Returns the top-left corner for DrawString so the text sits on the chosen side of the
        ' point, with the point size setting the gap. Droite starts two point sizes to the right
        ' of the point and centres the text vertically. Haut centres it horizontally with its
        ' bottom one text height above the point.
        Dim Position As PointF

        Select Case Disposition
            Case EnumDisposition.Gauche
                Position = New PointF(CoordonneePoint.X - TaillePointChronometrage * 2 - TailleIntitule.Width, _
                    CoordonneePoint.Y - TailleIntitule.Height / 2)
            Case EnumDisposition.HautGauche
                Position = New PointF(CoordonneePoint.X - TaillePointChronometrage / 2 - TailleIntitule.Width, _
                    CoordonneePoint.Y - TailleIntitule.Height * 2)
            Case EnumDisposition.Haut
                Position = New PointF(CoordonneePoint.X - TailleIntitule.Width / 2, _
                    CoordonneePoint.Y - TailleIntitule.Height * 2)
            Case EnumDisposition.HautDroite
                Position = New PointF(CoordonneePoint.X + TaillePointChronometrage, _
                    CoordonneePoint.Y - TailleIntitule.Height * 2)
            Case EnumDisposition.Droite
                Position = New PointF(CoordonneePoint.X + TaillePointChronometrage * 2, _
                    CoordonneePoint.Y - TailleIntitule.Height / 2)
            Case EnumDisposition.BasDroite
                Position = New PointF(CoordonneePoint.X + TaillePointChronometrage, _
                    CoordonneePoint.Y + TailleIntitule.Height)
            Case EnumDisposition.Bas
                Position = New PointF(CoordonneePoint.X - TailleIntitule.Width / 2, _
                    CoordonneePoint.Y + TailleIntitule.Height)
            Case EnumDisposition.BasGauche
                Position = New PointF(CoordonneePoint.X - TaillePointChronometrage / 2 - TailleIntitule.Width, _
                    CoordonneePoint.Y + TailleIntitule.Height)
        End Select

        Return Position
    End Function

#End Region

#Region "Gestion des véhicules"

    Public Function RechercherPointChronometrage(ByVal Chronometre As Integer, ByVal Canal As Integer, ByRef VoiePrincipale As Boolean) As Integer
        Dim i As Integer

        ' Main loops are searched first, and the ByRef flag tells which array the returned index
        ' belongs to. -1 means the pair is on neither lane, and the flag is then False.
        VoiePrincipale = True

        If _MesPointsChronometrageVoiePrincipale IsNot Nothing Then
            For i = 0 To _MesPointsChronometrageVoiePrincipale.Length - 1
                If _MesPointsChronometrageVoiePrincipale(i).Chronometre = Chronometre AndAlso _
                     _MesPointsChronometrageVoiePrincipale(i).Canal = Canal Then
                    Return i
                End If
            Next
        End If

        VoiePrincipale = False
        If _MesPointsChronometrageVoieStands IsNot Nothing Then
            For i = 0 To _MesPointsChronometrageVoieStands.Length - 1
                If _MesPointsChronometrageVoieStands(i).Chronometre = Chronometre AndAlso _
                     _MesPointsChronometrageVoieStands(i).Canal = Canal Then
                    Return i
                End If
            Next
        End If

        Return -1
    End Function

    Public Function RechercherPointChronometrageIntersection() As Integer
        Dim IndexPoint As Integer
        Dim i As Integer

        If _MesPointsChronometrageVoiePrincipale IsNot Nothing Then
            ' Returns the entry before the first loop, from entry 1 on, whose index lies beyond
            ' the rejoin point. If no loop does, the rejoin point follows the last loop, which is
            ' returned. Without main loops it is -1.
            For i = 1 To _MesPointsChronometrageVoiePrincipale.Length - 1
                If _IndexPointIntersection < _MesPointsChronometrageVoiePrincipale(i).Index Then
                    Return i - 1
                End If
            Next

            IndexPoint = _MesPointsChronometrageVoiePrincipale.Length - 1
        Else
            IndexPoint = -1
        End If

        Return IndexPoint
    End Function

    Public Function RechercherVehicule(ByVal Numero As String) As Integer
        Dim IndexVehicule As Integer
        Dim i As Integer

        ' Numbers are compared ordinally, so case matters. Not found is detected by i equalling
        ' Count after a full loop, which also covers an empty list.
        For i = 0 To _MesVehicules.Count - 1
            If String.CompareOrdinal(_MesVehicules(i).Numero, Numero) = 0 Then
                IndexVehicule = i
                Exit For
            End If
        Next

        If i = _MesVehicules.Count Then
            IndexVehicule = -1
        End If

        Return IndexVehicule
    End Function

    Private Sub InitialiserNombreVehiculesArreter()
        ' The array is reused and zeroed when its size still matches the loop count, and
        ' reallocated otherwise.
        If _MesPointsChronometrageVoiePrincipale IsNot Nothing Then
            If _MesVehiculesArreterVoiePrincipale IsNot Nothing AndAlso _
                _MesPointsChronometrageVoiePrincipale.Length = _MesVehiculesArreterVoiePrincipale.Length Then
                Array.Clear(_MesVehiculesArreterVoiePrincipale, 0, _MesVehiculesArreterVoiePrincipale.Length)
            Else
                ReDim _MesVehiculesArreterVoiePrincipale(_MesPointsChronometrageVoiePrincipale.Length - 1)
            End If
        Else
            _MesVehiculesArreterVoiePrincipale = Nothing
        End If
        _MesVehiculesArreterVoieStands = 0
    End Sub

    Public Sub AjouterVehicule(ByVal Chronometre As Integer, ByVal Canal As Integer, ByVal Position As Integer, _
                               ByVal Numero As String, ByVal TempsPassage As TimeSpan, ByVal CouleurFond As Color, _
                               ByVal CouleurTexte As Color)
        ' Turns one timing report into an animation stretch for the vehicle: its current start
        ' index, end index and duration. Reports for pairs that are not known loops are ignored.
        ' An unknown number creates a new vehicle, which starts parked.
        Dim IndexPointChronometrage As Integer
        Dim IndexVehicule As Integer
        Dim IndexPoint As Integer
        Dim DistanceTotal As Integer
        Dim DistanceRestante As Integer
        Dim TempsPassagePrecedent As TimeSpan
        Dim TempsSimuler As TimeSpan
        Dim NouveauTempsSimuler As TimeSpan
        Dim RapportVoiePrincipale As Boolean

        IndexPoint = RechercherPointChronometrage(Chronometre, Canal, RapportVoiePrincipale)
        If IndexPoint <> -1 Then
            IndexVehicule = RechercherVehicule(Numero)
            If IndexVehicule = -1 Then
                _MesVehicules.Add(New CircuitVehicule)
                IndexVehicule = _MesVehicules.Count - 1
            End If

            _MesVehicules(IndexVehicule).Afficher = True
            _MesVehicules(IndexVehicule).Position = Position
            _MesVehicules(IndexVehicule).Numero = Numero
            _MesVehicules(IndexVehicule).CouleurTexte = CouleurTexte
            _MesVehicules(IndexVehicule).CouleurFond = CouleurFond
            _MesVehicules(IndexVehicule).VoiePrincipale = RapportVoiePrincipale

            ' Times are kept per loop in 9 x 18 arrays indexed by Chronometre - 1 and Canal - 1,
            ' so Chronometre runs from 1 to 9 and Canal from 1 to 18. After this shift,
            ' TempsSimuler holds the time last reported at this loop, one lap ago, and
            ' TempsPassagePrecedent the one before that.
            TempsPassagePrecedent = _MesVehicules(IndexVehicule).TempsPassagePrecedent(Chronometre - 1, Canal - 1)

            TempsSimuler = _MesVehicules(IndexVehicule).TempsPassage(Chronometre - 1, Canal - 1)

            _MesVehicules(IndexVehicule).TempsPassagePrecedent(Chronometre - 1, Canal - 1) = _
                _MesVehicules(IndexVehicule).TempsPassage(Chronometre - 1, Canal - 1)

            _MesVehicules(IndexVehicule).TempsPassage(Chronometre - 1, Canal - 1) = TempsPassage

            If RapportVoiePrincipale = True Then
                TraceApp.Ecrire(TraceLevel.Verbose, "-------------------------------------------")
                TraceApp.Ecrire(TraceLevel.Verbose, "Arreter=" & _MesVehicules(IndexVehicule).Arreter & _
                                ", IndexCoordonneeDebut=" & _MesVehicules(IndexVehicule).IndexCoordonneeDebut & _
                                ", IndexCoordonneeFin=" & _MesVehicules(IndexVehicule).IndexCoordonneeFin Mod _
                                _MesPointsCalculesVoiePrincipale.Length)

                ' The first main loop reported after a pit pass is remembered. When a later report
                ' looks ahead to that loop, the older lap's times are used instead.
                If _MesVehicules(IndexVehicule).PassageStand = True Then
                    _MesVehicules(IndexVehicule).IndexPointChronometrageApresStand = IndexPoint
                    _MesVehicules(IndexVehicule).PassageStand = False
                End If

                ' A parked vehicle, or one reporting the loop it was heading for, starts a new
                ' stretch from this loop.
                If _MesVehicules(IndexVehicule).Arreter = True OrElse _
                    _MesPointsChronometrageVoiePrincipale(IndexPoint).Index = _MesVehicules(IndexVehicule). _
                    IndexCoordonneeFin Mod _MesPointsCalculesVoiePrincipale.Length Then
                    _MesVehicules(IndexVehicule).IndexCoordonneeDebut = _
                        _MesPointsChronometrageVoiePrincipale(IndexPoint).Index
                    _MesVehicules(IndexVehicule).DateHeurePassage = DateTime.Now

                    Dim PointTrouver As Boolean = False
                    Dim CalculTempsPassage As Boolean = False

                    ' Looks ahead loop by loop, wrapping round, for the first loop whose last time
                    ' is later than this loop's time one lap ago; the difference is how long the
                    ' last lap took between the two loops. With loop 0 at index 0 and loop 1 at
                    ' index 500, last reported at 60 s and 80 s, a new report at loop 0 gives 20 s
                    ' to travel from 0 to 500.
                    If _MesPointsChronometrageVoiePrincipale.Length > 1 Then
                        If IndexPoint < _MesPointsChronometrageVoiePrincipale.Count - 1 Then
                            IndexPointChronometrage = IndexPoint + 1
                        Else
                            IndexPointChronometrage = 0
                        End If

                        Do
                            ' When the candidate loop is the one marked on pit exit, both this
                            ' loop's time and all following candidates switch to the older pair of
                            ' times. The marker is cleared, so this happens once.
                            If _MesVehicules(IndexVehicule).IndexPointChronometrageApresStand = _
                                IndexPointChronometrage Then
                                TempsSimuler = TempsPassagePrecedent
                                _MesVehicules(IndexVehicule).IndexPointChronometrageApresStand = -1
                                CalculTempsPassage = True
                            End If

                            If CalculTempsPassage = False Then
                                NouveauTempsSimuler = _MesVehicules(IndexVehicule). _
                                TempsPassage(_MesPointsChronometrageVoiePrincipale(IndexPointChronometrage). _
                                Chronometre - 1, _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage). _
                                Canal - 1)
                            Else
                                NouveauTempsSimuler = _MesVehicules(IndexVehicule). _
                                TempsPassagePrecedent(_MesPointsChronometrageVoiePrincipale(IndexPointChronometrage). _
                                Chronometre - 1, _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage). _
                                Canal - 1)
                            End If

                            If NouveauTempsSimuler <> TimeSpan.Zero AndAlso NouveauTempsSimuler > TempsSimuler Then
                                ' An end loop behind the start in index order lies in the next
                                ' lap, so the lane length is added.
                                If _MesVehicules(IndexVehicule).IndexCoordonneeDebut < _
                                    _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage).Index Then
                                    _MesVehicules(IndexVehicule).IndexCoordonneeFin = _
                                        _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage). _
                                        Index
                                Else
                                    _MesVehicules(IndexVehicule).IndexCoordonneeFin = _
                                        _MesPointsCalculesVoiePrincipale.Length + _
                                        _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage).Index
                                End If
                                _MesVehicules(IndexVehicule).IndexPointChronometrage = IndexPointChronometrage
                                PointTrouver = True
                            End If

                            If IndexPointChronometrage < _MesPointsChronometrageVoiePrincipale.Count - 1 Then
                                IndexPointChronometrage = IndexPointChronometrage + 1
                            Else
                                IndexPointChronometrage = 0
                            End If
                        Loop Until IndexPointChronometrage = IndexPoint OrElse PointTrouver = True
                    End If

                    ' Without a later loop, the stretch is a full lap, timed by this report minus
                    ' the previous one at the same loop.
                    If PointTrouver = False Then
                        NouveauTempsSimuler = TempsPassage
                        _MesVehicules(IndexVehicule).IndexCoordonneeFin = _MesPointsCalculesVoiePrincipale.Length + _
                            _MesVehicules(IndexVehicule).IndexCoordonneeDebut
                    End If

                    ' Without a usable earlier time, the vehicle parks at this loop with zero
                    ' duration.
                    If TempsSimuler <> TimeSpan.Zero AndAlso NouveauTempsSimuler > TempsSimuler Then
                        _MesVehicules(IndexVehicule).TempsSimuler = NouveauTempsSimuler.Subtract(TempsSimuler)
                        _MesVehicules(IndexVehicule).Arreter = False
                    Else
                        _MesVehicules(IndexVehicule).IndexPointChronometrage = IndexPoint
                        _MesVehicules(IndexVehicule).IndexCoordonneeFin = _MesVehicules(IndexVehicule). _
                            IndexCoordonneeDebut
                        _MesVehicules(IndexVehicule).TempsSimuler = TimeSpan.Zero
                        _MesVehicules(IndexVehicule).Arreter = True
                    End If

                    TraceApp.Ecrire(TraceLevel.Verbose, "IndexCoordonneeDebut=" & _MesVehicules(IndexVehicule). _
                                    IndexCoordonneeDebut & ", IndexCoordonneeFin=" & _MesVehicules(IndexVehicule). _
                                    IndexCoordonneeFin)
                    TraceApp.Ecrire(TraceLevel.Verbose, "TempsPassage=" & TempsPassage.ToString() & _
                                    ", TempsSimuler=" & _MesVehicules(IndexVehicule). _
                                    TempsSimuler.ToString())
                ElseIf _MesVehicules(IndexVehicule).IndexCoordonneeDebut < _MesPointsChronometrageVoiePrincipale( _
                    IndexPoint).Index AndAlso _
                    _MesPointsChronometrageVoiePrincipale(IndexPoint).Index < _MesVehicules(IndexVehicule). _
                    IndexCoordonneeFin Then
                    ' A report from a loop strictly between the start and the end re-anchors the
                    ' vehicle there. The time left, TempsSimuler minus the time since the start,
                    ' becomes the new duration toward the same end; when none is left, the vehicle
                    ' parks.
                    TempsSimuler = DateTime.Now.Subtract(_MesVehicules(IndexVehicule).DateHeurePassage)

                    If _MesVehicules(IndexVehicule).TempsSimuler > TempsSimuler Then
                        _MesVehicules(IndexVehicule).IndexCoordonneeDebut = _
                            _MesPointsChronometrageVoiePrincipale(IndexPoint).Index
                        _MesVehicules(IndexVehicule).TempsSimuler = _
                            _MesVehicules(IndexVehicule).TempsSimuler.Subtract(TempsSimuler)
                        _MesVehicules(IndexVehicule).DateHeurePassage = DateTime.Now
                        _MesVehicules(IndexVehicule).Arreter = False
                    Else
                        _MesVehicules(IndexVehicule).TempsSimuler = TimeSpan.Zero
                        _MesVehicules(IndexVehicule).Arreter = True
                    End If

                    TraceApp.Ecrire(TraceLevel.Verbose, "NouveauTempsPassage=" & TempsSimuler.ToString() & _
                                    ", NouveauTempsSimuler=" & _MesVehicules(IndexVehicule). _
                                    TempsSimuler.ToString())
                End If
            Else
                ' On the pit lane, any loop but the last, or the only loop, starts a single pit
                ' pass. The pass runs from the first pit loop to the last one, or to the end of
                ' the lane with one loop, in a fixed 10 s. Further pit reports are ignored while
                ' PassageStand is set.
                If _MesPointsChronometrageVoieStands.Length = 1 OrElse _
                    IndexPoint < _MesPointsChronometrageVoieStands.Length - 1 Then
                    If _MesVehicules(IndexVehicule).PassageStand = False Then
                        _MesVehicules(IndexVehicule).DateHeurePassage = DateTime.Now
                        _MesVehicules(IndexVehicule).IndexCoordonneeDebut = _
                            _MesPointsChronometrageVoieStands(0).Index
                        If _MesPointsChronometrageVoieStands.Length = 1 Then
                            _MesVehicules(IndexVehicule).IndexCoordonneeFin = _MesPointsCalculesVoieStands.Length - 1
                        Else
                            _MesVehicules(IndexVehicule).IndexCoordonneeFin = _
                                _MesPointsChronometrageVoieStands(_MesPointsChronometrageVoieStands.Length - 1).Index
                        End If
                        ' The fixed duration does not use the reported times.
                        _MesVehicules(IndexVehicule).TempsSimuler = TimeSpan.FromSeconds(10)
                        _MesVehicules(IndexVehicule).Arreter = False
                        _MesVehicules(IndexVehicule).PassageStand = True
                    End If
                Else
                    ' The last pit loop moves the vehicle back to the main lane, starting at the
                    ' rejoin index and heading for the main loop after it.
                    _MesVehicules(IndexVehicule).VoiePrincipale = True

                    ' Recherche du point de chronométrage précédant l'intersection
                    IndexPoint = RechercherPointChronometrageIntersection()
                    If IndexPoint <> -1 Then
                        TempsSimuler = _MesVehicules(IndexVehicule). _
                        TempsPassage(_MesPointsChronometrageVoiePrincipale(IndexPoint).Chronometre - 1, _
                        _MesPointsChronometrageVoiePrincipale(IndexPoint).Canal - 1)
                        _MesVehicules(IndexVehicule).IndexCoordonneeDebut = _IndexPointIntersection
                        _MesVehicules(IndexVehicule).DateHeurePassage = DateTime.Now

                        If IndexPoint < _MesPointsChronometrageVoiePrincipale.Count - 1 Then
                            IndexPointChronometrage = IndexPoint + 1
                        Else
                            IndexPointChronometrage = 0
                        End If

                        NouveauTempsSimuler = _MesVehicules(IndexVehicule). _
                            TempsPassage(_MesPointsChronometrageVoiePrincipale(IndexPointChronometrage).Chronometre - 1, _
                            _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage).Canal - 1)


                        If _MesVehicules(IndexVehicule).IndexCoordonneeDebut < _MesPointsChronometrageVoiePrincipale( _
                            IndexPointChronometrage).Index Then
                            _MesVehicules(IndexVehicule).IndexCoordonneeFin = _
                                _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage).Index
                        Else
                            _MesVehicules(IndexVehicule).IndexCoordonneeFin = _MesPointsCalculesVoiePrincipale.Length + _
                                _MesPointsChronometrageVoiePrincipale(IndexPointChronometrage).Index
                        End If

                        _MesVehicules(IndexVehicule).IndexPointChronometrage = IndexPointChronometrage

                        ' The last-lap time between the main loops around the rejoin point is
                        ' scaled by the share of that stretch still ahead. Loops at 200 and 800,
                        ' rejoin at 500 and 30 s between them give 30 x 300 / 600 = 15 s.
                        If TempsSimuler <> TimeSpan.Zero AndAlso _
                            NouveauTempsSimuler > TempsSimuler Then

                            TempsSimuler = NouveauTempsSimuler.Subtract(TempsSimuler)

                            If _MesVehicules(IndexVehicule).IndexCoordonneeFin > _IndexPointIntersection Then
                                DistanceTotal = _MesVehicules(IndexVehicule).IndexCoordonneeFin - _
                                    _IndexPointIntersection
                            Else
                                DistanceTotal = _MesVehicules(IndexVehicule).IndexCoordonneeFin - _
                                    _IndexPointIntersection + _MesPointsCalculesVoiePrincipale.Length
                            End If

                            If _MesVehicules(IndexVehicule).IndexCoordonneeFin > _
                                _MesPointsChronometrageVoiePrincipale(IndexPoint).Index Then
                                DistanceRestante = _MesVehicules(IndexVehicule).IndexCoordonneeFin - _
                                    _MesPointsChronometrageVoiePrincipale(IndexPoint).Index
                            Else
                                DistanceRestante = _MesVehicules(IndexVehicule).IndexCoordonneeFin - _
                                    _MesPointsChronometrageVoiePrincipale(IndexPoint).Index + _
                                    _MesPointsCalculesVoiePrincipale.Length
                            End If

                            _MesVehicules(IndexVehicule).TempsSimuler = TimeSpan.FromMilliseconds( _
                                TempsSimuler.TotalMilliseconds * DistanceTotal / DistanceRestante)

                            _MesVehicules(IndexVehicule).Arreter = False
                        Else
                            _MesVehicules(IndexVehicule).TempsSimuler = TimeSpan.Zero
                            _MesVehicules(IndexVehicule).Arreter = True
                        End If

                        TraceApp.Ecrire(TraceLevel.Verbose, "-------------------------------------------")
                        TraceApp.Ecrire(TraceLevel.Verbose, "TempsPassageCanalSuivant-TempsPassageCanal=" & _
                                        TempsSimuler.ToString() & ", NouveauTempsSimuler=" & _
                                        _MesVehicules(IndexVehicule).TempsSimuler.ToString())
                    End If
                End If
            End If

            ' DessinerVehicules relies on this sorted order for its queue order.
            _MesVehicules.Sort(New CircuitVehiculeComparer)

            ' The repaint timer starts with the first vehicle and is stopped when the last one is
            ' removed.
            If _TimerVehiculeStop Then
                _TimerVehiculeStop = False
                _MonTimerVehicule.Start()
            End If

            Invalidate()
        End If
    End Sub

    Public Sub SupprimerVehicules(ByVal Numeros As String())
        Dim IndexVehicule As Integer
        Dim i As Integer
        ' Unknown numbers are ignored.
        For i = 0 To Numeros.Length - 1
            IndexVehicule = RechercherVehicule(Numeros(i))
            If IndexVehicule <> -1 Then
                _MesVehicules.RemoveAt(IndexVehicule)
            End If
        Next

        If _MesVehicules.Count = 0 Then
            _TimerVehiculeStop = True
            _MonTimerVehicule.Stop()
        End If

        InitialiserNombreVehiculesArreter()

        Invalidate()
    End Sub

    Public Sub SupprimerLesVehicules()
        ' Also clears all flags and countdowns, leaving every sector without color.
        _MesVehicules.Clear()
        _MonTimerVehicule.Stop()
        _TimerVehiculeStop = True

        _GraphicsPathSecteursVert.Reset()
        _GraphicsPathSecteursJaune.Reset()
        _GraphicsPathSecteursRouge.Reset()

        Dim i As Integer
        If _MesSecteursDrapeaux IsNot Nothing AndAlso _MesSecteursDrapeaux.Length > 0 Then
            For i = 0 To _MesSecteursDrapeaux.Length - 1
                _MesSecteursDrapeaux(i) = -1
                _MesSecteursDrapeauxTimer(i) = 0
            Next
        End If

        InitialiserNombreVehiculesArreter()

        Invalidate()
    End Sub

    Private Sub _MonTimerVehicule_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) _
        Handles _MonTimerVehicule.Elapsed

        ' Re-arming here, after the previous tick's work, schedules one 50 ms repaint at a time.
        If _TimerVehiculeStop = False Then
            _MonTimerVehicule.Start()
        End If

        Invalidate()
    End Sub

    Private Sub _MonTimerSecteur_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) _
        Handles _MonTimerSecteur.Elapsed
        Dim i As Integer
        Dim RestartTimer As Boolean
        Dim RecalculerDrapeaux As Boolean
        RestartTimer = False
        RecalculerDrapeaux = False

        ' Each tick takes 1000 ms off every running countdown. A countdown of 5000 goes 4000,
        ' 3000, 2000, 1000, 0; at 0 the sector loses its flag and the colored paths are rebuilt.
        ' The timer is re-armed only while some countdown is still running.
        For i = 0 To _MesSecteursDrapeauxTimer.Length - 1
            If _MesSecteursDrapeauxTimer(i) > 0 Then
                _MesSecteursDrapeauxTimer(i) -= TIMER_SECTEUR_DRAPEAU
                If _MesSecteursDrapeauxTimer(i) <> 0 Then
                    RestartTimer = True
                Else
                    RecalculerDrapeaux = True
                    _MesSecteursDrapeaux(i) = -1
                End If
            End If
        Next i

        If RecalculerDrapeaux = True Then
            CalculerPointsDrapeauSecteur()
        End If

        If RestartTimer = True Then
            _MonTimerSecteur.Start()
        End If

        Invalidate()
    End Sub

    Public Sub DrapeauSecteur(ByVal Drapeau As EnumDrapeaux, Optional ByVal NumeroSecteur As Integer = 0)
        Dim i As Integer
        Dim RestartTimer As Boolean
        RestartTimer = False

        If _MesSecteursDrapeaux IsNot Nothing AndAlso _MesSecteursDrapeaux.Length > 0 Then
            ' 0 and 254 address every sector; other values are sector numbers starting at 1. Only
            ' green gets a countdown, and other flags stay until replaced.
            If NumeroSecteur = 0 OrElse NumeroSecteur = 254 Then
                For i = 0 To _MesSecteursDrapeaux.Length - 1
                    _MesSecteursDrapeaux(i) = Drapeau
                    If Drapeau = EnumDrapeaux.DrapeauVert Then
                        _MesSecteursDrapeauxTimer(i) = TEMPS_DRAPEAU_VERT
                        RestartTimer = True
                    Else
                        _MesSecteursDrapeauxTimer(i) = 0
                    End If
                Next
            Else
                _MesSecteursDrapeaux(NumeroSecteur - 1) = Drapeau
                If Drapeau = EnumDrapeaux.DrapeauVert Then
                    _MesSecteursDrapeauxTimer(NumeroSecteur - 1) = TEMPS_DRAPEAU_VERT
                    RestartTimer = True
                Else
                    _MesSecteursDrapeauxTimer(NumeroSecteur - 1) = 0
                End If
            End If

            CalculerPointsDrapeauSecteur()

            If RestartTimer = True Then
                _MonTimerSecteur.Stop()
                _MonTimerSecteur.Start()
            End If

            Invalidate()
        End If
    End Sub

    Private Sub CalculerPointsDrapeauSecteur()
        ' For each flagged sector, copies the dense points from its loop's index to the next
        ' loop's index into a figure of its own, so separate sectors are not joined; the last
        ' sector ends at loop 0. A stretch crossing the array end is copied in two parts: with
        ' 1000 points, a sector from 900 to 100 takes 900 to 999, then 0 to 99. With a single
        ' loop, its sector covers the whole lane.
        Dim i As Integer

        _GraphicsPathSecteursVert.Reset()
        _GraphicsPathSecteursJaune.Reset()
        _GraphicsPathSecteursRouge.Reset()

        Dim PointsCalcules As PointF()
        For i = 0 To _MesSecteursDrapeaux.Length - 1
            If i <> _MesSecteursDrapeaux.Length - 1 Then
                If _MesPointsChronometrageVoiePrincipale(i + 1).Index > _MesPointsChronometrageVoiePrincipale( _
                    i).Index Then
                    ReDim PointsCalcules(_MesPointsChronometrageVoiePrincipale(i + 1).Index - _
                        _MesPointsChronometrageVoiePrincipale(i).Index)
                    Array.Copy(_MesPointsCalculesVoiePrincipale, _MesPointsChronometrageVoiePrincipale(i).Index, _
                        PointsCalcules, 0, PointsCalcules.Length)
                Else
                    ReDim PointsCalcules(_MesPointsCalculesVoiePrincipale.Length - 1 - _
                        _MesPointsChronometrageVoiePrincipale(i).Index + _
                        _MesPointsChronometrageVoiePrincipale(i + 1).Index)
                    Array.Copy(_MesPointsCalculesVoiePrincipale, _MesPointsChronometrageVoiePrincipale(i).Index, _
                        PointsCalcules, 0, _MesPointsCalculesVoiePrincipale.Length - _
                        _MesPointsChronometrageVoiePrincipale(i).Index)
                    Array.Copy(_MesPointsCalculesVoiePrincipale, 0, PointsCalcules, _
                        _MesPointsCalculesVoiePrincipale.Length - _MesPointsChronometrageVoiePrincipale(i).Index, _
                        _MesPointsChronometrageVoiePrincipale(i + 1).Index)
                End If
            Else
                If _MesPointsChronometrageVoiePrincipale(i).Index < _MesPointsChronometrageVoiePrincipale(0).Index Then
                    ReDim PointsCalcules(_MesPointsChronometrageVoiePrincipale(0).Index - _
                                         _MesPointsChronometrageVoiePrincipale(i).Index)
                    Array.Copy(_MesPointsCalculesVoiePrincipale, _MesPointsChronometrageVoiePrincipale(i).Index, _
                        PointsCalcules, 0, PointsCalcules.Length)
                Else
                    ReDim PointsCalcules(_MesPointsCalculesVoiePrincipale.Length - 1 - _
                        _MesPointsChronometrageVoiePrincipale(i).Index + _
                        _MesPointsChronometrageVoiePrincipale(0).Index)
                    Array.Copy(_MesPointsCalculesVoiePrincipale, _MesPointsChronometrageVoiePrincipale(i).Index, _
                        PointsCalcules, 0, _MesPointsCalculesVoiePrincipale.Length - _
                        _MesPointsChronometrageVoiePrincipale(i).Index)
                    Array.Copy(_MesPointsCalculesVoiePrincipale, 0, PointsCalcules, _
                        _MesPointsCalculesVoiePrincipale.Length - _MesPointsChronometrageVoiePrincipale(i).Index, _
                        _MesPointsChronometrageVoiePrincipale(0).Index)
                End If
            End If

            ' A flag of -1 matches no branch and draws nothing.
            If _MesSecteursDrapeaux(i) = EnumDrapeaux.DrapeauVert Then
                _GraphicsPathSecteursVert.StartFigure()
                _GraphicsPathSecteursVert.AddLines(PointsCalcules)
            ElseIf _MesSecteursDrapeaux(i) = EnumDrapeaux.DrapeauJaune Then
                _GraphicsPathSecteursJaune.StartFigure()
                _GraphicsPathSecteursJaune.AddLines(PointsCalcules)
            ElseIf _MesSecteursDrapeaux(i) = EnumDrapeaux.DrapeauRouge Then
                _GraphicsPathSecteursRouge.StartFigure()
                _GraphicsPathSecteursRouge.AddLines(PointsCalcules)
            End If
        Next i
    End Sub

#End Region

#Region "Classes"

    ' Déclaration des classes
    <Serializable()> _
    Public Class Circuit
        ''' <summary>
        ''' XmlSerializer stores the public fields and ImageByte. The two direction flags are
        ''' XmlIgnore because CreerVoiesCircuit recomputes them from the points.
        ''' </summary>
        Public PointsVoiePrincipale As List(Of CircuitPoint)

        Public PointsVoieStands As List(Of CircuitPoint)

        Public VoiePrincipaleFermer As Boolean
        Public SensHoraire As Boolean

        Private _Image As Bitmap

        <XmlIgnore()> Public VoiePrincipaleSensHoraire As Boolean
        <XmlIgnore()> Public VoieStandsSensHoraire As Boolean

        <XmlIgnore()> Public Property Image() As Bitmap
            Get
                Return _Image
            End Get
            Set(ByVal Value As Bitmap)
                _Image = Value
            End Set
        End Property

        <XmlElement("Image")> Public Property ImageByte() As Byte()
            Get
                ' Re-encodes the image in its own format when that format is JPEG, PNG, BMP or
                ' GIF. Any other format returns Nothing, so the image is not stored.
                Dim Information As Byte()
                Dim ms As MemoryStream

                If _Image IsNot Nothing Then
                    ms = New MemoryStream()
                    If _Image.RawFormat.Equals(Imaging.ImageFormat.Jpeg) Then
                        _Image.Save(ms, Imaging.ImageFormat.Jpeg)
                    ElseIf _Image.RawFormat.Equals(Imaging.ImageFormat.Png) Then
                        _Image.Save(ms, Imaging.ImageFormat.Png)
                    ElseIf _Image.RawFormat.Equals(Imaging.ImageFormat.Bmp) Then
                        _Image.Save(ms, Imaging.ImageFormat.Bmp)
                    ElseIf _Image.RawFormat.Equals(Imaging.ImageFormat.Gif) Then
                        _Image.Save(ms, Imaging.ImageFormat.Gif)
                    Else
                        Return Nothing
                    End If
                    Information = ms.ToArray()
                Else
                    Information = Nothing
                End If

                Return Information
            End Get
            Set(ByVal Value As Byte())
                Dim ms As MemoryStream

                ' Nothing clears the image.
                If Value IsNot Nothing Then
                    ms = New MemoryStream(Value)
                    _Image = New Bitmap(ms)
                Else
                    _Image = Nothing
                End If
            End Set
        End Property

        Public Sub New()
            PointsVoiePrincipale = New List(Of CircuitPoint)

            PointsVoieStands = New List(Of CircuitPoint)

            VoiePrincipaleFermer = False
            SensHoraire = True

            _Image = Nothing
        End Sub

        ''' <summary>
        ''' Two circuits are equal when their closure, requested direction and every point of both
        ''' lanes match, in order. The image is not compared.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim i As Integer
            Dim CircuitTemp As Circuit = CType(obj, Circuit)

            If PointsVoiePrincipale.Count <> CircuitTemp.PointsVoiePrincipale.Count Then
                Return False
            ElseIf PointsVoieStands.Count <> CircuitTemp.PointsVoieStands.Count Then
                Return False
            ElseIf SensHoraire <> CircuitTemp.SensHoraire Then
                Return False
            ElseIf VoiePrincipaleFermer <> CircuitTemp.VoiePrincipaleFermer Then
                Return False
            End If

            For i = 0 To PointsVoiePrincipale.Count - 1
                If PointsVoiePrincipale(i).Equals(CircuitTemp.PointsVoiePrincipale(i)) = False Then
                    Return False
                End If
            Next i

            For i = 0 To PointsVoieStands.Count - 1
                If PointsVoieStands(i).Equals(CircuitTemp.PointsVoieStands(i)) = False Then
                    Return False
                End If
            Next i

            Return True
        End Function
    End Class


    <Serializable()> Public Class CircuitPoint
        ''' <summary>
        ''' Coordinates in circuit units, before zoom.
        ''' </summary>
        Public Coordonnee As PointF

        ''' <summary>
        ''' Whether the segment ending at this point is straight or curved.
        ''' </summary>
        Public PointDroite As Boolean

        ''' <summary>
        ''' With both non-zero the point is a timing loop; with both 0 and an Intitule it is a free
        ''' label.
        ''' </summary>
        Public Chronometre As Integer
        Public Canal As Integer

        Public Intitule As String
        Public Disposition As EnumDisposition

        ''' <summary>
        ''' The parameterless constructor lets XmlSerializer create points.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' New points start as ordinary points with an empty label placed above.
        ''' </summary>
        Public Sub New(ByVal Coordonnee As PointF, ByVal PointDroite As Boolean, ByVal PointBoucleChronometrage As Boolean)
            Me.Coordonnee = Coordonnee
            Me.PointDroite = PointDroite

            Chronometre = 0
            Canal = 0

            Intitule = ""
            Disposition = EnumDisposition.Haut
        End Sub

        ''' <summary>
        ''' Compares all six fields exactly, floating-point coordinates included.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim PointTemp As CircuitPoint = CType(obj, CircuitPoint)

            If Coordonnee.Equals(PointTemp.Coordonnee) = False Then
                Return False
            ElseIf PointDroite <> PointTemp.PointDroite Then
                Return False
            ElseIf Chronometre <> PointTemp.Chronometre Then
                Return False
            ElseIf Canal <> PointTemp.Canal Then
                Return False
            ElseIf Intitule <> PointTemp.Intitule Then
                Return False
            ElseIf Disposition <> PointTemp.Disposition Then
                Return False
            End If

            Return True
        End Function
    End Class

    Public Class CircuitPointChronometrage
        Public Chronometre As Integer
        Public Canal As Integer
        Public Coordonnee As PointF
        ''' <summary>
        ''' Position of the loop in the lane's dense point array.
        ''' </summary>
        Public Index As Integer

        Public Intitule As String
        Public Disposition As EnumDisposition

        Public Sub New()
        End Sub

        Public Sub New(ByVal Chronometre As Integer, ByVal Canal As Integer, ByVal Coordonnee As PointF, _
                       ByVal Index As Integer, ByVal Intitule As String, ByVal Disposition As EnumDisposition)
            Me.Chronometre = Chronometre
            Me.Canal = Canal
            Me.Coordonnee = Coordonnee
            Me.Index = Index

            Me.Intitule = Intitule
            Me.Disposition = Disposition
        End Sub
    End Class

    ''' <summary>
    ''' Side of a point where its label goes, read by ObtenirCoordonneeIntitule.
    ''' </summary>
    Public Enum EnumDisposition
        Gauche
        HautGauche
        Haut
        HautDroite
        Droite
        BasDroite
        Bas
        BasGauche
    End Enum

    Public Class CircuitVehicule
        ''' <summary>
        ''' Position is used only for sorting; Numero identifies the vehicle in reports.
        ''' </summary>
        Public Position As Integer
        Public Numero As String
        Public CouleurTexte As Color
        Public CouleurFond As Color

        Public VoiePrincipale As Boolean
        Public IndexPointChronometrage As Integer

        ''' <summary>
        ''' Current stretch in dense indexes. On the main lane, Fin may exceed the array length for
        ''' a stretch crossing index 0. DateHeurePassage and TempsSimuler give the start time and
        ''' the duration of the stretch.
        ''' </summary>
        Public IndexCoordonneeDebut As Integer
        Public IndexCoordonneeFin As Integer
        ''' <summary>
        ''' PassageStand is set during a pit pass. IndexPointChronometrageApresStand holds the first
        ''' main loop reported after it, or -1.
        ''' </summary>
        Public PassageStand As Boolean
        Public IndexPointChronometrageApresStand As Integer
        Public DateHeurePassage As Date
        Public TempsSimuler As TimeSpan
        Public Afficher As Boolean
        Public Arreter As Boolean

        ''' <summary>
        ''' Last and before-last times for each Chronometre/Canal pair.
        ''' </summary>
        Public TempsPassage(8, 17) As TimeSpan
        Public TempsPassagePrecedent(8, 17) As TimeSpan

        Public Sub New()
            ' A new vehicle starts parked, with no pit-exit marker.
            Arreter = True
            IndexPointChronometrageApresStand = -1
        End Sub
    End Class

    Public Class CircuitVehiculeComparer
        Implements System.Collections.Generic.IComparer(Of CircuitVehicule)

        ''' <summary>
        ''' Moving vehicles come first, by ascending Position, followed by stopped ones with the
        ''' most recent DateHeurePassage first.
        ''' </summary>
        Public Function Compare(ByVal x As CircuitVehicule, ByVal y As CircuitVehicule) As Integer Implements System.Collections.Generic.IComparer(Of CircuitVehicule).Compare
            If x.Arreter = False Then
                If y.Arreter = False Then
                    If x.Position < y.Position Then
                        Return -1
                    ElseIf x.Position > y.Position Then
                        Return 1
                    Else
                        Return 0
                    End If
                Else
                    Return -1
                End If
            Else
                If y.Arreter = False Then
                    Return 1
                Else
                    If x.DateHeurePassage < y.DateHeurePassage Then
                        Return 1
                    ElseIf x.DateHeurePassage > y.DateHeurePassage Then
                        Return -1
                    Else
                        Return 0
                    End If
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Stored as 0, 1 and 2 in _MesSecteursDrapeaux, with -1 meaning no flag. Aucun, Jaune and
    ''' Rouge are the names FormMain uses for the same three values.
    ''' </summary>
    Public Enum EnumDrapeaux
        DrapeauVert
        DrapeauJaune
        DrapeauRouge
        Aucun = DrapeauVert
        Jaune = DrapeauJaune
        Rouge = DrapeauRouge
    End Enum

#End Region

#End Region

End Class
