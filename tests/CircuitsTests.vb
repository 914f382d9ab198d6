Imports Syvivex.MyControls
Imports Syvivex.MyFunctions
Imports Tracking

''' <summary>
''' Save, Save As, Open and Delete through FormMain and the FormCircuit dialog,
''' in a circuit folder of the test's own.
''' </summary>
Public Class CircuitsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp directory, named with a 32-hex-digit
    ''' GUID, so circuits written by one test are never listed by another; Dispose deletes it.
    ''' </summary>
    Private ReadOnly _Repertoire As String = Path.Combine(Path.GetTempPath(), "circuits-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _Principale As FormMain

    Public Sub New()
        ' The settings file at ProgrammeTests.Reglages is deleted before FormMain is built, so no
        ' test starts with settings a previous test saved there.
        File.Delete(ProgrammeTests.Reglages)
        Directory.CreateDirectory(_Repertoire)
        _Principale = New FormMain
        _Principale.Show()
        ' Set after Show, so the FormCircuit dialogs these tests open list, write and delete
        ' circuits in the test folder.
        _Principale.MesParametres.RepertoireCircuits = _Repertoire
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Principale.Dispose()
        ' The recursive delete also removes the .xml files the test wrote. It runs after the form
        ' is disposed.
        Directory.Delete(_Repertoire, True)
    End Sub

    Private Function Chemin(ByVal Nom As String) As String
        ' Gives the file a circuit name maps to, for example Chemin("Spa") is <folder>/Spa.xml.
        ' The name must already be in its cleaned form, as the first test shows with "Le Mans_
        ' 24_h".
        Return Path.Combine(_Repertoire, Nom & ".xml")
    End Function

    ''' <summary>
    ''' Clicks a File menu item and acts on the FormCircuit dialog it opens.
    ''' </summary>
    Private Sub Menu(ByVal Item As ToolStripMenuItem, ByVal Action As Action(Of FormCircuit))
        ' The responder is armed before the click because PerformClick only returns once the modal
        ' dialog closes. The action must therefore close the dialog, with OK or Cancel, or the
        ' test never ends. The cast requires the first new modal window to be a FormCircuit.
        Dialogue.Repondre(Sub(Fenetre) Action(CType(Fenetre, FormCircuit)))
        Item.PerformClick()
    End Sub

    <Fact>
    Public Sub EnregistrerSous_nettoie_le_nom_puis_Enregistrer_reecrit_le_meme_fichier()
        _Principale.MonControlCircuit.AfficherCircuit(ProgrammeTests.CircuitExemple(True), True)

        ' The circuit has no file yet, so the test expects Save to open the naming dialog. The
        ' second Save below opens none.
        Menu(_Principale.tsmiEnregistrer,
            Sub(Dialogue)
                ' ':' and '/' in the typed name become '_' in the file name, so "Le Mans: 24/h" is
                ' saved as "Le Mans_ 24_h.xml".
                Dialogue.cldCircuit.Text = "Le Mans: 24/h"
                Dialogue.btOK.PerformClick()
            End Sub)

        Assert.Equal(ProgrammeTests.CircuitExemple(True), SerialiserXml.Lire(Chemin("Le Mans_ 24_h"), GetType(CircuitControl.Circuit)))
        Assert.StartsWith("Le Mans_ 24_h (", _Principale.Text)

        _Principale.MonControlCircuit.SensHoraire = False
        ' No responder is armed here: once a file is known, Save rewrites it at once, and the file
        ' now holds the changed direction.
        _Principale.tsmiEnregistrer.PerformClick()
        Assert.Equal(ProgrammeTests.CircuitExemple(False), SerialiserXml.Lire(Chemin("Le Mans_ 24_h"), GetType(CircuitControl.Circuit)))
    End Sub

    <Theory>
    <InlineData(DialogResult.No)>
    <InlineData(DialogResult.Yes)>
    Public Sub EnregistrerSous_demande_avant_d_ecraser(ByVal Reponse As DialogResult)
        File.WriteAllText(Chemin("Spa"), "ancien")
        Dim ResteOuvert As Boolean

        Menu(_Principale.tsmiEnregistrerSous,
            Sub(Dialogue)
                Dialogue.cldCircuit.Text = "Spa"
                ' This is armed while FormCircuit is already modal, so it answers the overwrite
                ' message box that OK opens next, not the dialog itself.
                Repondre(Reponse)
                Dialogue.btOK.PerformClick()
                ' A DialogResult still at None means OK did not close the dialog; Cancel then
                ' closes it so the outer click can return.
                ResteOuvert = Dialogue.DialogResult = DialogResult.None
                If ResteOuvert Then Dialogue.btAnnuler.PerformClick()
            End Sub)

        ' With No, the dialog stays open and "ancien" survives. With Yes, the dialog closes and
        ' the file is rewritten.
        Assert.Equal(Reponse = DialogResult.No, ResteOuvert)
        Assert.Equal(Reponse = DialogResult.No, File.ReadAllText(Chemin("Spa")) = "ancien")
    End Sub

    <Fact>
    Public Sub Ouvrir_liste_les_circuits_dans_l_ordre_et_montre_l_apercu()
        ' "b" is written before "a", so the expected order {"a", "b"} comes from a sort by name,
        ' not from creation order.
        SerialiserXml.Ecrire(Chemin("b"), ProgrammeTests.CircuitExemple(False))
        SerialiserXml.Ecrire(Chemin("a"), New CircuitControl.Circuit)
        Dim Liste As Object() = Nothing, Apercu As String = Nothing

        Menu(_Principale.tsmiOuvrir,
            Sub(Dialogue)
                Liste = Dialogue.cldCircuit.Items.Cast(Of Object).ToArray
                Dialogue.cldCircuit.SelectedIndex = 1
                Apercu = Dialogue.lblSensHoraire.Text
                Dialogue.btOK.PerformClick()
            End Sub)

        Assert.Equal({"a", "b"}, Liste)
        ' The preview follows the selection: index 1 is "b", saved with CircuitExemple(False).
        Assert.Equal("Clockwise : No", Apercu)
        Assert.Equal(ProgrammeTests.CircuitExemple(False), _Principale.MonControlCircuit.MonCircuit)
        Assert.Equal(_Repertoire & "\b.xml", _Principale.MesParametres.DernierFichier)
    End Sub

    <Fact>
    Public Sub Supprimer_demande_et_rafraichit_la_liste()
        ' Empty files are enough, since only their names are listed and deleted.
        File.WriteAllText(Chemin("a"), "")
        File.WriteAllText(Chemin("b"), "")
        Dim Listes As New List(Of String)

        Menu(_Principale.tsmiSupprimer,
            Sub(Dialogue)
                ' The first OK, answered No, keeps both files. The second, answered Yes, deletes
                ' "a", the item selected when the dialog opened, and the list is refreshed to "b".
                Repondre(DialogResult.No)
                Dialogue.btOK.PerformClick()
                Listes.Add(String.Join(",", Dialogue.cldCircuit.Items.Cast(Of String)))
                Repondre(DialogResult.Yes)
                Dialogue.btOK.PerformClick()
                Listes.Add(String.Join(",", Dialogue.cldCircuit.Items.Cast(Of String)))
                Dialogue.btAnnuler.PerformClick()
            End Sub)

        Assert.Equal({"a,b", "b"}, Listes)
        Assert.False(File.Exists(Chemin("a")))
    End Sub

End Class
