Imports Tracking
Imports Syvivex.MyControls

''' <summary>
''' Drawing, timing loops and labels, background image and colour, and the log folder, on a
''' new FormMain in circuit-creation mode, through its toolbar and the circuit control's own
''' mouse handlers (control coordinates, zoom 100 %); modal dialogs are answered through
''' Dialogue.Repondre.
''' </summary>
Public Class DessinTests

    Private Shared Sub Avec(Etapes As Action(Of FormMain, CircuitControl))
        Dim Principale As New FormMain()
        Principale.MesParametres.ModeSuiviVehicule = False
        Principale.MesParametres.DernierFichier = ""
        Principale.MesParametres.AfficherDrapeauxSecteurs = True
        Principale.Show()
        Try
            Etapes(Principale, Principale.MonControlCircuit)
        Finally
            Principale.Dispose()
        End Try
    End Sub

    Private Shared Sub Souris(Controle As CircuitControl, Nom As String, X As Integer, Y As Integer, Optional Bouton As MouseButtons = MouseButtons.None)
        GetType(CircuitControl).GetMethod(Nom, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Controle, {New MouseEventArgs(Bouton, 1, X, Y, 0)})
    End Sub

    Private Shared Sub Cliquer(Controle As CircuitControl, X As Integer, Y As Integer, Optional Bouton As MouseButtons = MouseButtons.Left)
        Souris(Controle, "OnMouseMove", X, Y)
        Souris(Controle, "OnMouseDown", X, Y, Bouton)
        Souris(Controle, "OnMouseUp", X, Y, Bouton)
    End Sub

    ' A closed square on the main lane: four clicks, then one on the first point.
    Private Shared Sub Carre(Controle As CircuitControl)
        For Each P In {New Point(50, 50), New Point(250, 50), New Point(250, 250), New Point(50, 250), New Point(50, 50)}
            Cliquer(Controle, P.X, P.Y)
        Next
    End Sub

    Private Shared Sub Appuyer(Dialogue As Form, Texte As String)
        Dialogue.Controls.OfType(Of Button)().First(Function(B) B.Text = Texte).PerformClick()
    End Sub

    Private Shared Sub TexteLibre(Principale As FormMain, Texte As String, Valider As Boolean)
        Repondre(Sub(Dialogue)
                     Dialogue.Controls.OfType(Of TextBox)().First().Text = Texte
                     Appuyer(Dialogue, If(Valider, "OK", "Cancel"))
                 End Sub)
        Principale.tsbTexteLibre.PerformClick()
    End Sub

    ' Drawing and editing: points added, moved, made curved, inserted and deleted, a pit lane cut back to one
    ' point (its old line must go from the window), the direction, then display mode.
    <Fact>
    Public Sub Dessiner_et_modifier()
        Avec(Sub(Principale, Controle)
            Dim Voie = Controle.MonCircuit.PointsVoiePrincipale
            Carre(Controle)
            Assert.Equal(4, Voie.Count)
            Assert.True(Controle.MonCircuit.VoiePrincipaleFermer)

            Souris(Controle, "OnMouseMove", 250, 50)
            Souris(Controle, "OnMouseDown", 250, 50, MouseButtons.Left)
            Souris(Controle, "OnMouseMove", 300, 40, MouseButtons.Left)
            Souris(Controle, "OnMouseUp", 300, 40, MouseButtons.Left)
            Assert.Equal(New PointF(300, 40), Voie(1).Coordonnee)
            Principale.tsbDessinerCourbe.PerformClick()
            Assert.False(Voie(1).PointDroite)
            Cliquer(Controle, 150, 260, MouseButtons.Right)
            Assert.Equal(New PointF(150, 260), Voie(3).Coordonnee)
            Cliquer(Controle, 150, 260, MouseButtons.Right)
            Assert.Equal(4, Voie.Count)

            Principale.tsbVoieStands.PerformClick()
            For Each P In {New Point(50, 150), New Point(120, 150), New Point(150, 250)}
                Cliquer(Controle, P.X, P.Y)
            Next
            Assert.Equal(3, Controle.MonCircuit.PointsVoieStands.Count)
            Cliquer(Controle, 150, 250, MouseButtons.Right)
            Cliquer(Controle, 120, 150)
            Principale.tsbSupprimerPoint.PerformClick()
            Assert.Equal(1, Controle.MonCircuit.PointsVoieStands.Count)
            Dim Image As New Bitmap(Controle.Width, Controle.Height)
            Controle.DrawToBitmap(Image, New Rectangle(Point.Empty, Image.Size))
            Assert.Equal(Controle.CouleurFondEdition.ToArgb(), Image.GetPixel(85, 150).ToArgb())

            Principale.tsbSensAntiHoraire.PerformClick()
            Assert.False(Controle.MonCircuit.SensHoraire)
            Principale.tsbEdition.PerformClick()
            Assert.False(Controle.ModeEdition)
            Assert.False(Principale.tsbZoomAvant.Visible)
        End Sub)
    End Sub

    ' Timing loops and label: two loops from the chronometer menu, a label typed with a semicolon and placed on the
    ' right; display mode then shows two sectors with their flag buttons, which edit mode removes.
    <Fact>
    Public Sub Boucles_et_intitule()
        Avec(Sub(Principale, Controle)
            Dim Voie = Controle.MonCircuit.PointsVoiePrincipale
            Dim Chrono1 = CType(Principale.tsddbBouclesChronometrage.DropDownItems(1), ToolStripMenuItem)
            Carre(Controle)
            Chrono1.DropDownItems(0).PerformClick()
            Cliquer(Controle, 250, 250)
            Chrono1.DropDownItems(2).PerformClick()
            Cliquer(Controle, 250, 50)
            TexteLibre(Principale, "Epingle;A", True)
            Principale.tsmiDispositionDroite.PerformClick()
            Assert.Equal({1, 1}, {Voie(0).Chronometre, Voie(0).Canal})
            Assert.Equal({1, 3}, {Voie(2).Chronometre, Voie(2).Canal})
            Assert.Equal("EpingleA", Voie(1).Intitule)
            Assert.Equal(CircuitControl.EnumDisposition.Droite, Voie(1).Disposition)

            Principale.tsbEdition.PerformClick()
            Assert.Equal(2, Controle.NombreSecteurs)
            Assert.Equal({"EpingleA"}, Controle.SecteursDrapeauxTexteLibre(1))
            Assert.Equal(3, Principale.flpPanel.Count)
            Principale.tsbEdition.PerformClick()
            Assert.Empty(Principale.flpPanel)
        End Sub)
    End Sub

    ' Background image and colour: a PNG picked in the Open dialog, a colour taken with OK, then the image removed.
    <Fact>
    Public Sub Image_et_couleur_de_fond()
        Dim Fichier = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        Call New Bitmap(40, 30).Save(Fichier, Imaging.ImageFormat.Png)
        Avec(Sub(Principale, Controle)
            ' The file name box has the focus.
            Repondre(Sub(Dialogue)
                         Dialogue.ActiveControl.Text = Fichier
                         Appuyer(Dialogue, "Open")
                     End Sub)
            Principale.tsbSelectionnerImage.PerformClick()
            Assert.Equal(New Size(40, 30), Controle.Image.Size)

            ' Mono's colour grid takes no synthetic click: OK keeps the colour it opens on.
            Principale.ColorDialog.Color = Color.Gold
            Repondre(Sub(Dialogue) Appuyer(Dialogue, "OK"))
            Principale.tsbCouleurFond.PerformClick()
            Assert.Equal(Color.Gold, Controle.CouleurFondEdition)

            Principale.tsbSupprimerImage.PerformClick()
            Assert.Null(Controle.Image)
            Assert.False(Principale.tsbSupprimerImage.Enabled)
        End Sub)
        File.Delete(Fichier)
    End Sub

    ' Open the log folder: the log folder, in Unix form, reaches the xdg-open stand-in of stubs/bin, whose
    ' output a wrapper put first on PATH writes to a file.
    <Fact>
    Public Sub Ouvrir_repertoire_logs()
        Dim Dossier = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim Bouchon = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/bin/xdg-open"))
        Dim Sortie = Path.Combine(Dossier, "sortie")
        File.WriteAllText(Path.Combine(Dossier, "xdg-open"), "#!/bin/sh" & vbLf & "'" & Bouchon & "' ""$@"" > '" & Sortie & ".tmp' && mv '" & Sortie & ".tmp' '" & Sortie & "'" & vbLf)
        Process.Start("chmod", "+x " & Dossier & "/xdg-open").WaitForExit()
        Dim Chemin = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Dossier & ":" & Chemin)
        Avec(Sub(Principale, Controle)
            Principale.MesParametres.RepertoireLogs = "/tmp\Log"
            Principale.tsmiOuvrirRepertoireLogs.PerformClick()
        End Sub)
        Environment.SetEnvironmentVariable("PATH", Chemin)
        Dim Limite = Date.Now.AddSeconds(10)
        Do Until File.Exists(Sortie) OrElse Date.Now > Limite
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal("xdg-open: /tmp/Log" & vbLf, File.ReadAllText(Sortie))
        Directory.Delete(Dossier, True)
    End Sub

    <Fact>
    Public Sub Zoom_de_25_a_300_par_pas_de_25()
        Avec(Sub(Principale, Controle)
            Principale.tsbZoomAvant.PerformClick()
            Assert.Equal("125%", Principale.tslZoom.Text)
            For i = 1 To 10
                Principale.tsbZoomAvant.PerformClick()
            Next
            Assert.Equal(300, Controle.Zoom)
            For i = 1 To 20
                Principale.tsbZoomArriere.PerformClick()
            Next
            Assert.Equal("25%", Principale.tslZoom.Text)
        End Sub)
    End Sub

    ' The checked items of the chronometer menu and its sub-menus follow the selected point.
    <Fact>
    Public Sub Menu_chronometre_coche_celui_du_point()
        Avec(Sub(Principale, Controle)
            Dim Menu = Principale.tsddbBouclesChronometrage
            Dim Chrono2 = CType(Menu.DropDownItems(2), ToolStripMenuItem)
            Dim Coches = Function(Items As ToolStripItemCollection) Items.OfType(Of ToolStripMenuItem)().Where(Function(I) I.Checked).Select(Function(I) I.Text).ToArray()
            Carre(Controle)
            Chrono2.DropDownItems(1).PerformClick()
            Menu.ShowDropDown()
            Chrono2.ShowDropDown()
            Assert.Equal({Chrono2.Text}, Coches(Menu.DropDownItems))
            Assert.Equal({"BOX"}, Coches(Chrono2.DropDownItems))
            Menu.HideDropDown()

            Cliquer(Controle, 250, 50)
            Menu.ShowDropDown()
            Assert.Equal({Menu.DropDownItems(0).Text}, Coches(Menu.DropDownItems))
            Menu.HideDropDown()
        End Sub)
    End Sub

    <Fact>
    Public Sub Texte_libre_Annuler_laisse_l_intitule()
        Avec(Sub(Principale, Controle)
            Carre(Controle)
            TexteLibre(Principale, "Virage", True)
            TexteLibre(Principale, "Autre", False)
            Assert.Equal("Virage", Controle.PointSelectionne.Intitule)
        End Sub)
    End Sub

    ' The saved circuit keeps an image decoded from a file, as Base64; a bitmap made in memory
    ' has no format to write back and is left out.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Image_gardee_dans_le_fichier_du_circuit(DepuisFichier As Boolean)
        Dim Fichier = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim Circuit As New CircuitControl.Circuit With {.Image = New Bitmap(40, 30)}
        If DepuisFichier Then
            Dim Flux As New MemoryStream()
            Circuit.Image.Save(Flux, Imaging.ImageFormat.Png)
            Circuit.Image = New Bitmap(Flux)
        End If
        Syvivex.MyFunctions.SerialiserXml.Ecrire(Fichier, Circuit)
        Assert.Equal(DepuisFichier, File.ReadAllText(Fichier).Contains("<Image>iVBORw0KGgo"))
        Dim Relu = CType(Syvivex.MyFunctions.SerialiserXml.Lire(Fichier, GetType(CircuitControl.Circuit)), CircuitControl.Circuit)
        Assert.Equal(DepuisFichier, Relu.Image IsNot Nothing AndAlso Relu.Image.Size = New Size(40, 30))
        File.Delete(Fichier)
    End Sub

End Class
