' Stores the application settings and saves them as Settings.xml in the data directory. The
' constructor gives every field a default and creates the circuits and log folders if they are
' absent. LireParametres reads that file and falls back to a new default instance when reading
' yields Nothing, and EcrireParametres writes an instance to the same path.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Globalization
Imports System.Drawing.Printing
Imports Syvivex
<Serializable()> _
Public Class Parametres
    Public RepertoireCircuits As String
    Public RepertoireLogs As String
    Public DernierFichier As String
    Public Langue As String
    Public ModeSuiviVehicule As Boolean
    Public AdresseIp As String
    Public Port As Integer
    Public AdresseIp2 As String
    Public Port2 As Integer
    ''' <summary>
    ''' The shared paths are computed once from the data directory and left out of the XML; each
    ''' instance copies them into its own folder fields.
    ''' </summary>
    <XmlIgnore()> Public Shared REPERTOIRE_CIRCUITS As String = MyFunctions.Fichier.ObtenirRepertoireData() & "\Data"
    <XmlIgnore()> Public Shared REPERTOIRE_LOGS As String = MyFunctions.Fichier.ObtenirRepertoireData() & "\Log"
    Public AfficherDrapeauxSecteurs As Boolean
    Public AfficherPositionVehicules As Boolean
    Public DistanceSeparateur As Integer
    Public Sub New()
        RepertoireCircuits = REPERTOIRE_CIRCUITS
        If Not Directory.Exists(RepertoireCircuits) Then
            Directory.CreateDirectory(RepertoireCircuits)
        End If
        RepertoireLogs = REPERTOIRE_LOGS
        If Not Directory.Exists(RepertoireLogs) Then
            Directory.CreateDirectory(RepertoireLogs)
        End If
        Dim Langues() As String = MyFunctions.Langue.ObtenirLangues()
        ' Recherche la langue active
        Langue = CultureInfo.InstalledUICulture.TwoLetterISOLanguageName
        ' Vérifie que la langue est une langue gérée et sinon adopte la langue anglaise pour les pays qui n'ont pas leur fichier de langue
        If Array.IndexOf(Of String)(Langues, Langue) = -1 Then
            Langue = "en"
        End If

        DernierFichier = ""
        ModeSuiviVehicule = False
        AfficherDrapeauxSecteurs = True
        AfficherPositionVehicules = True
        DistanceSeparateur = 0
        AdresseIp = "127.0.0.1"
        Port = 14000
        ' The second endpoint defaults to the unspecified address, with the same port as the
        ' first.
        AdresseIp2 = "0.0.0.0"
        Port2 = 14000
    End Sub
    Public Shared Sub EcrireParametres(ByVal MesParametres As Parametres)
        MyFunctions.SerialiserXml.Ecrire(MyFunctions.Fichier.ObtenirRepertoireData() & "\Settings.xml", MesParametres)
    End Sub
    Public Shared Function LireParametres() As Parametres
        Dim MesParametres As Parametres
        MesParametres = CType(MyFunctions.SerialiserXml.Lire(MyFunctions.Fichier.ObtenirRepertoireData() & "\Settings.xml", GetType(Parametres)), Parametres)
        ' When reading yields Nothing, the caller still gets default settings instead of Nothing.
        If MesParametres Is Nothing Then
            MesParametres = New Parametres
        End If
        Return MesParametres
    End Function

End Class
