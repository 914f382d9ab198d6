Imports System.Globalization
Imports Syvivex.MyControls
Imports Syvivex.MyFunctions
Imports Syvivex.MyTrace
Imports Tracking

''' <summary>
''' Start, new circuit, language, quit and trace through FormMain, and the settings file they rest on. Each test starts
''' and ends without Settings.xml, in English, so that the others start from the defaults.
''' </summary>
Public Class ProgrammeTests
    Implements IDisposable

    ''' <summary>
    ''' Settings file in the data folder; quitting with Yes writes it, and LireParametres reads it
    ''' back.
    ''' </summary>
    Friend Shared ReadOnly Reglages As String = Path.Combine(Fichier.ObtenirRepertoireData(), "Settings.xml")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this deletion runs before every test.
    ''' </summary>
    Public Sub New()
        File.Delete(Reglages)
    End Sub

    ''' <summary>
    ''' Runs after each test; resetting the UI culture to "en" undoes a switch to French made by a
    ''' test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Reglages)
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("en")
    End Sub

    ''' <summary>
    ''' Three main-lane points in a fixed order; the start test compares two separately built copies
    ''' with Assert.Equal, so it relies on them comparing equal.
    ''' </summary>
    Friend Shared Function CircuitExemple(ByVal SensHoraire As Boolean) As CircuitControl.Circuit
        Dim Circuit As New CircuitControl.Circuit With {.SensHoraire = SensHoraire}
        For Each Coordonnee As PointF In {New PointF(20, 20), New PointF(200, 30), New PointF(120, 150)}
            Circuit.PointsVoiePrincipale.Add(New CircuitControl.CircuitPoint(Coordonnee, True, False))
        Next
        Return Circuit
    End Function

    ''' <summary>
    ''' Settings saved in French, with DernierFichier pointing at a saved circuit: Show must apply
    ''' the language and reopen that file in circuit-creation mode, titled by the file name without
    ''' its extension.
    ''' </summary>
    <Fact>
    Public Sub Demarrage_lit_les_parametres_et_rouvre_le_dernier_circuit()
        Dim Circuit As String = Path.Combine(Parametres.REPERTOIRE_CIRCUITS, "Depart.xml")
        SerialiserXml.Ecrire(Circuit, CircuitExemple(False))
        Parametres.EcrireParametres(New Parametres With {.Langue = "fr", .DernierFichier = Circuit})

        Using Principale As New FormMain
            Principale.Show()
            Assert.Equal("Fichier", Principale.tsmiFichier.Text)
            Assert.StartsWith("Depart (Mode création de circuit)", Principale.Text)
            Assert.Equal(CircuitExemple(False), Principale.MonControlCircuit.MonCircuit)
            Assert.NotNull(Principale.tsbEdition.Image)
            Assert.True(Principale.tsMenuDessin.Visible)
        End Using
        ' The circuit file is removed only after the form is disposed.
        File.Delete(Circuit)
    End Sub

    ''' <summary>
    ''' Nothing leaves no file at all; the second value is truncated XML. Both must give the
    ''' defaults rather than an exception.
    ''' </summary>
    <Theory>
    <InlineData(Nothing)>
    <InlineData("<Parametres><Port>")>
    Public Sub Parametres_absents_ou_illisibles_donnent_les_valeurs_par_defaut(ByVal Contenu As String)
        If Contenu IsNot Nothing Then File.WriteAllText(Reglages, Contenu)

        Dim Lus As Parametres = Parametres.LireParametres()

        Assert.False(Lus.ModeSuiviVehicule)
        Assert.Equal("127.0.0.1", Lus.AdresseIp)
        Assert.Equal(14000, Lus.Port)
        Assert.Equal(Parametres.REPERTOIRE_CIRCUITS, Lus.RepertoireCircuits)
    End Sub

    ''' <summary>
    ''' A clockwise circuit is loaded first so that Nouveau visibly replaces it with an empty one;
    ''' the title is in English because Dispose reset the culture.
    ''' </summary>
    <Fact>
    Public Sub Nouveau_donne_un_circuit_vide_en_mode_edition()
        Using Principale As New FormMain
            Principale.Show()
            Principale.MonControlCircuit.AfficherCircuit(CircuitExemple(True), False)

            Principale.tsmiNouveau.PerformClick()

            Assert.Empty(Principale.MonControlCircuit.MonCircuit.PointsVoiePrincipale)
            Assert.True(Principale.MonControlCircuit.ModeEdition)
            Assert.True(Principale.tsbVoiePrincipale.Visible)
            Assert.StartsWith("(Circuit creation mode)", Principale.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The items come in the order en, fr, so Last is French; the click relabels the open window at
    ''' once, down to the tenth timing-loop entry.
    ''' </summary>
    <Fact>
    Public Sub Langue_renomme_la_fenetre_et_reste_au_prochain_demarrage()
        Using Principale As New FormMain
            Principale.Show()
            Dim Items = Principale.tsmiLangue.DropDownItems.Cast(Of ToolStripItem)
            Assert.Equal({"en", "fr"}, Items.Select(Function(Item) CStr(Item.Tag)))
            Assert.Equal({"English", "Français"}, Items.Select(Function(Item) Item.Text))

            Items.Last.PerformClick()

            Assert.Equal("Fichier", Principale.tsmiFichier.Text)
            Assert.Equal("Mode édition", Principale.tsbEdition.Text)
            Assert.Equal("Chronomètre 9", Principale.tsddbBouclesChronometrage.DropDownItems(9).Text)
            ' Quitting with Yes writes the settings, so the next FormMain reads Langue "fr" and
            ' shows its menus in French even before Show.
            Dialogue.Repondre(DialogResult.Yes)
            Principale.tsmiQuitter.PerformClick()
        End Using

        Using Suivante As New FormMain
            Assert.Equal("fr", Suivante.MesParametres.Langue)
            Assert.Equal("Outils", Suivante.tsmiOutils.Text)
        End Using
    End Sub

    ''' <summary>
    ''' No must leave the form open and write nothing; Yes must dispose it and write the settings,
    ''' including the changed port and the splitter position.
    ''' </summary>
    <Theory>
    <InlineData(DialogResult.No)>
    <InlineData(DialogResult.Yes)>
    Public Sub Quitter_demande_puis_ecrit_les_parametres(ByVal Reponse As DialogResult)
        Using Principale As New FormMain
            Principale.Show()
            Principale.MesParametres.Port = 14500

            Dialogue.Repondre(Reponse)
            Principale.tsmiQuitter.PerformClick()

            Assert.Equal(Reponse = DialogResult.Yes, Principale.IsDisposed)
            Assert.Equal(Reponse = DialogResult.Yes, File.Exists(Reglages))
            If Reponse = DialogResult.Yes Then
                Dim Ecrits As Parametres = Parametres.LireParametres()
                Assert.Equal(14500, Ecrits.Port)
                Assert.Equal(Principale.SplitContainer1.SplitterDistance, Ecrits.DistanceSeparateur)
            End If
        End Using
    End Sub

    <Fact>
    Public Sub Trace_ecrit_les_erreurs_et_filtre_selon_le_commutateur()
        ' A fresh GUID tells this run's lines apart from older lines in the same day's file.
        Dim Marque As String = Guid.NewGuid.ToString

        Using Principale As New FormMain
            Principale.EcrireException(New InvalidOperationException("erreur " & Marque))
        End Using
        TraceApp.Ecrire(TraceLevel.Warning, "avertissement " & Marque)
        TraceApp.Ecrire(TraceLevel.Info, "information " & Marque)

        ' The day's file, in the trace folder of the running program.
        Dim Trace As String = CType(CType(System.Diagnostics.Trace.Listeners.OfType(Of TextWriterTraceListener).Single.Writer, StreamWriter).BaseStream, FileStream).Name
        Assert.EndsWith(Path.Combine("Trace", Date.Now.ToString("yyyy-MM-dd") & ".txt"), Trace.Replace("\", "/"))
        Dim Contenu As String = Fichier.LireTexte(Trace, Text.Encoding.UTF8)
        ' The exception's text is written with a "Message : " prefix; the Warning line is kept and
        ' the Info line dropped, so the trace switch lets Warning through but not Info.
        Assert.Contains("Message : erreur " & Marque, Contenu)
        Assert.Contains("avertissement " & Marque, Contenu)
        Assert.DoesNotContain("information " & Marque, Contenu)
    End Sub

End Class
