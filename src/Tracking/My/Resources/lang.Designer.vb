Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class lang
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Tracking.lang", GetType(lang).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property AccesEcriture() As String
            Get
                Return ResourceManager.GetString("AccesEcriture", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AccesLecture() As String
            Get
                Return ResourceManager.GetString("AccesLecture", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AdresseIp() As String
            Get
                Return ResourceManager.GetString("AdresseIp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AfficherDrapeauxSecteurs() As String
            Get
                Return ResourceManager.GetString("AfficherDrapeauxSecteurs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AfficherPositionVehicules() As String
            Get
                Return ResourceManager.GetString("AfficherPositionVehicules", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AlignementTextePersonnalise() As String
            Get
                Return ResourceManager.GetString("AlignementTextePersonnalise", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Annuler() As String
            Get
                Return ResourceManager.GetString("Annuler", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Apercu() As String
            Get
                Return ResourceManager.GetString("Apercu", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Attention() As String
            Get
                Return ResourceManager.GetString("Attention", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Aucun() As String
            Get
                Return ResourceManager.GetString("Aucun", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Bas() As String
            Get
                Return ResourceManager.GetString("Bas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property BouclesIntermediaires() As String
            Get
                Return ResourceManager.GetString("BouclesIntermediaires", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CheminRepertoires() As String
            Get
                Return ResourceManager.GetString("CheminRepertoires", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Chronometres() As String
            Get
                Return ResourceManager.GetString("Chronometres", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Circuit() As String
            Get
                Return ResourceManager.GetString("Circuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConnexionReseau() As String
            Get
                Return ResourceManager.GetString("ConnexionReseau", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DessinerCourbe() As String
            Get
                Return ResourceManager.GetString("DessinerCourbe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DessinerDroite() As String
            Get
                Return ResourceManager.GetString("DessinerDroite", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DrapeauJaune() As String
            Get
                Return ResourceManager.GetString("DrapeauJaune", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DrapeauRouge() As String
            Get
                Return ResourceManager.GetString("DrapeauRouge", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DrapeauVert() As String
            Get
                Return ResourceManager.GetString("DrapeauVert", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Droite() As String
            Get
                Return ResourceManager.GetString("Droite", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Enregistrer() As String
            Get
                Return ResourceManager.GetString("Enregistrer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnregistrerSous() As String
            Get
                Return ResourceManager.GetString("EnregistrerSous", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Erreur() As String
            Get
                Return ResourceManager.GetString("Erreur", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fermer() As String
            Get
                Return ResourceManager.GetString("Fermer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Fichier() As String
            Get
                Return ResourceManager.GetString("Fichier", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FichierImages() As String
            Get
                Return ResourceManager.GetString("FichierImages", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Gauche() As String
            Get
                Return ResourceManager.GetString("Gauche", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Haut() As String
            Get
                Return ResourceManager.GetString("Haut", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Information() As String
            Get
                Return ResourceManager.GetString("Information", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Langue() As String
            Get
                Return ResourceManager.GetString("Langue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModeCreationCircuit() As String
            Get
                Return ResourceManager.GetString("ModeCreationCircuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModeEdition() As String
            Get
                Return ResourceManager.GetString("ModeEdition", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModeLogiciel() As String
            Get
                Return ResourceManager.GetString("ModeLogiciel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ModeSuiviVehicules() As String
            Get
                Return ResourceManager.GetString("ModeSuiviVehicules", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgConfirmerDrapeau() As String
            Get
                Return ResourceManager.GetString("MsgConfirmerDrapeau", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgEcraserCircuit() As String
            Get
                Return ResourceManager.GetString("MsgEcraserCircuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgEcraserCircuit2() As String
            Get
                Return ResourceManager.GetString("MsgEcraserCircuit2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgEnregistrerCircuit() As String
            Get
                Return ResourceManager.GetString("MsgEnregistrerCircuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgEnregistrerCircuit2() As String
            Get
                Return ResourceManager.GetString("MsgEnregistrerCircuit2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgErreurSurvenue() As String
            Get
                Return ResourceManager.GetString("MsgErreurSurvenue", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgErreurSurvenue2() As String
            Get
                Return ResourceManager.GetString("MsgErreurSurvenue2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgQuitter() As String
            Get
                Return ResourceManager.GetString("MsgQuitter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MsgSupprimerCircuit() As String
            Get
                Return ResourceManager.GetString("MsgSupprimerCircuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NombreVehicules() As String
            Get
                Return ResourceManager.GetString("NombreVehicules", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Non() As String
            Get
                Return ResourceManager.GetString("Non", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Nouveau() As String
            Get
                Return ResourceManager.GetString("Nouveau", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Options() As String
            Get
                Return ResourceManager.GetString("Options", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Oui() As String
            Get
                Return ResourceManager.GetString("Oui", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Outils() As String
            Get
                Return ResourceManager.GetString("Outils", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Ouvrir() As String
            Get
                Return ResourceManager.GetString("Ouvrir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OuvrirRepertoireLogs() As String
            Get
                Return ResourceManager.GetString("OuvrirRepertoireLogs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Piste() As String
            Get
                Return ResourceManager.GetString("Piste", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PisteJaune() As String
            Get
                Return ResourceManager.GetString("PisteJaune", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Port() As String
            Get
                Return ResourceManager.GetString("Port", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PositionVehicule() As String
            Get
                Return ResourceManager.GetString("PositionVehicule", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Quitter() As String
            Get
                Return ResourceManager.GetString("Quitter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Secteur() As String
            Get
                Return ResourceManager.GetString("Secteur", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectionnerCircuit() As String
            Get
                Return ResourceManager.GetString("SelectionnerCircuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectionnerCouleurFond() As String
            Get
                Return ResourceManager.GetString("SelectionnerCouleurFond", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectionnerImage() As String
            Get
                Return ResourceManager.GetString("SelectionnerImage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectionnerRepertoiresCircuits() As String
            Get
                Return ResourceManager.GetString("SelectionnerRepertoiresCircuits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SelectionnerRepertoiresLog() As String
            Get
                Return ResourceManager.GetString("SelectionnerRepertoiresLog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SensAntiHoraire() As String
            Get
                Return ResourceManager.GetString("SensAntiHoraire", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SensHoraire() As String
            Get
                Return ResourceManager.GetString("SensHoraire", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Supprimer() As String
            Get
                Return ResourceManager.GetString("Supprimer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SupprimerImage() As String
            Get
                Return ResourceManager.GetString("SupprimerImage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SupprimerPoint() As String
            Get
                Return ResourceManager.GetString("SupprimerPoint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TextePersonnalise() As String
            Get
                Return ResourceManager.GetString("TextePersonnalise", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TousLesSecteurs() As String
            Get
                Return ResourceManager.GetString("TousLesSecteurs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VoiePrincipale() As String
            Get
                Return ResourceManager.GetString("VoiePrincipale", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VoieStands() As String
            Get
                Return ResourceManager.GetString("VoieStands", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ZoneLente() As String
            Get
                Return ResourceManager.GetString("ZoneLente", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ZoomArriere() As String
            Get
                Return ResourceManager.GetString("ZoomArriere", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ZoomAvant() As String
            Get
                Return ResourceManager.GetString("ZoomAvant", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
