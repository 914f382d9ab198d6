Imports Syvivex.MyFunctions

''' <summary>
''' The public calls of Syvivex.MyFunctions. The FTP tests need the project's
''' vsftpd (stubs/ftp/start.sh), found through SYVIVEX_FTP_HOTE and SYVIVEX_FTP_PORT.
''' </summary>
Public Class MyFunctionsTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test writes into its own GUID folder
    ''' under a shared MyFunctionsTests temp folder. FullName gives the absolute path.
    ''' </summary>
    Private ReadOnly Dossier As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "MyFunctionsTests", Guid.NewGuid().ToString("N"))).FullName
    Private Shared ReadOnly Hote As String = If(Environment.GetEnvironmentVariable("SYVIVEX_FTP_HOTE"), "127.0.0.1")
    Private Shared ReadOnly PortFtp As Integer = CInt(If(Environment.GetEnvironmentVariable("SYVIVEX_FTP_PORT"), "2121"))

    ''' <summary>
    ''' Chemin("a.txt", "x") creates or overwrites the file and returns its path; Chemin("a.gz")
    ''' only names a path in the test folder.
    ''' </summary>
    Private Function Chemin(Nom As String, Optional Contenu As String = Nothing) As String
        Dim Fichier = Path.Combine(Dossier, Nom)
        If Contenu IsNot Nothing Then File.WriteAllText(Fichier, Contenu)
        Return Fichier
    End Function

    ' Starts one FTP call and waits for its ResultatCommande.
    Private Shared Function Attendre(Client As FTP, Appel As Action) As Tuple(Of Integer, String)
        Dim Resultat As Tuple(Of Integer, String) = Nothing
        Dim Fin As New Threading.ManualResetEvent(False)
        ' The handler runs on whatever thread raises ResultatCommande; Fin.Set publishes Resultat
        ' to the waiting test thread.
        Dim Gestionnaire As FTP.ResultatCommandeEventHandler = Sub(Code, Texte)
                                                                   Resultat = Tuple.Create(Code, Texte)
                                                                   Fin.Set()
                                                               End Sub
        ' The handler is added before the call, so a result raised quickly is not missed. It is
        ' removed afterwards, so later calls on the same client cannot set this event again.
        AddHandler Client.ResultatCommande, Gestionnaire
        Appel()
        ' After 20 seconds without a result, the test fails with this message instead of hanging.
        Assert.True(Fin.WaitOne(20000), "no ResultatCommande")
        RemoveHandler Client.ResultatCommande, Gestionnaire
        Return Resultat
    End Function

    <Fact>
    Public Sub Archive_fichier_et_octets_aller_retour()
        ' "0,1,...,2999" has 10890 digits and 2999 commas, 13889 characters of repetitive text
        ' that compresses well.
        Dim Texte = String.Join(",", Enumerable.Range(0, 3000))
        Dim Source = Chemin("a.txt", Texte)
        Assert.True(Archive.Compresser(Source, Chemin("a.gz"), 100))
        Assert.True(Archive.Decompresser(Chemin("a.gz"), Chemin("b.txt")))
        Assert.Equal(Texte, File.ReadAllText(Chemin("b.txt")))

        Dim Octets = Text.Encoding.UTF8.GetBytes(Texte)
        Dim Gzip = Archive.Compresser(Octets)
        Assert.True(Gzip.Length < Octets.Length)
        Assert.Equal(Octets, Archive.Decompresser(Gzip))
    End Sub

    <Fact>
    Public Sub Archive_echecs()
        ' A missing source fails before an existing destination is truncated.
        Dim Destination = Chemin("d.gz", "garde")
        ' A missing source returns False and leaves the existing destination unchanged.
        Assert.False(Archive.Compresser(Chemin("absent.txt"), Destination))
        Assert.Equal("garde", File.ReadAllText(Destination))
        ' Content that is not gzip and a missing .gz file both return False rather than throwing.
        Assert.False(Archive.Decompresser(Chemin("pas-gzip.txt", "pas du gzip"), Chemin("e.txt")))
        Assert.False(Archive.Decompresser(Chemin("absent.gz"), Chemin("f.txt")))
        ' The byte overloads return Nothing on failure: Nothing in gives Nothing out, and eight
        ' bytes that are not a gzip stream do too.
        Assert.Null(Archive.Compresser(CType(Nothing, Byte())))
        Assert.Null(Archive.Decompresser(New Byte() {0, 0, 0, 0, 5, 0, 0, 0}))
    End Sub

    ' The check values of CRC.vb's comments.
    <Fact>
    Public Sub Crc_direct_et_inverse()
        ' 0x8408 is 0x1021 with its bits reversed, used by the reflected form. The results are the
        ' standard CRC-16 check values over ASCII "123456789".
        Assert.Equal(&H29B1UI, CRC.CalculerCrc("123456789", &H1021UI, &HFFFFUI))
        Assert.Equal(&H2189UI, CRC.CalculerCrcInverser("123456789", &H8408UI, 0UI))
    End Sub

    <Fact>
    Public Sub Crc_plage_et_tableau_vide()
        ' IndexFin is inclusive, and an empty array gives the key masked to 16 bits.
        Dim Donnees = Text.Encoding.ASCII.GetBytes("xx123456789yy")
        ' Indexes 2 to 10 cover exactly the nine digits inside "xx123456789yy", so the results
        ' match the whole-string calls above.
        Assert.Equal(&H29B1UI, CRC.CalculerCrc(Donnees, &H1021UI, &HFFFFUI, 2, 10))
        Assert.Equal(&H2189UI, CRC.CalculerCrcInverser(Donnees, &H8408UI, 0UI, 2, 10))
        ' &H51234 And &HFFFF is &H1234.
        Assert.Equal(&H1234UI, CRC.CalculerCrc(New Byte() {}, &H1021UI, &H51234UI))
    End Sub

    <Fact>
    Public Sub Conversion_alignement_temps_entier()
        Dim Horizontal, Vertical As StringAlignment
        ' BottomCenter splits into horizontal Center and vertical Far, and the reverse call
        ' rebuilds BottomCenter from the pair.
        Conversion.ContentAlignmentVersStringAlignment(ContentAlignment.BottomCenter, Horizontal, Vertical)
        Assert.Equal(StringAlignment.Center, Horizontal)
        Assert.Equal(StringAlignment.Far, Vertical)
        Assert.Equal(ContentAlignment.BottomCenter, Conversion.StringAlignmentVersContentAlignment(Horizontal, Vertical))
        Assert.Equal("1:00:00.500", Conversion.TimeSpanToString(New TimeSpan(0, 1, 0, 0, 500), "[h:][mm:]ss.fff"))
        Assert.Equal(7, Conversion.StringToInteger("NumPad7"))
    End Sub

    ' The examples in Conversion.vb's comments.
    <Theory>
    <InlineData(3723045, "", "1:02:03.045")>
    <InlineData(5007, "", "5.007")>
    <InlineData(86700000, "", "24:05:00.000")>
    <InlineData(5013, "[h:][mm:]ss.fff", "5.013")>
    <InlineData(600000, "[h:][mm:]ss.fff", "10:00.000")>
    <InlineData(57013, "[h:][mm:]ss.fff", "57.013")>
    <InlineData(420000, "mm", "07")>
    <InlineData(2700000, "m", "5")>
    <InlineData(5000, "ss\s", "5s")>
    Public Sub TimeSpanToString_exemples(Millisecondes As Integer, Motif As String, Attendu As String)
        ' 3723045 ms is 1 h 2 min 3 s 45 ms. 86700000 ms is 24 h 5 min, which stays "24:" rather
        ' than wrapping into days. In the bracketed pattern, the hour and minute parts drop out
        ' when zero: 5013 gives "5.013", 600000 gives "10:00.000". In "ss\s", the backslash makes
        ' the last s literal.
        Assert.Equal(Attendu, Conversion.TimeSpanToString(TimeSpan.FromMilliseconds(Millisecondes), Motif))
    End Sub

    <Theory>
    <InlineData("F12", 12)>
    <InlineData("-5", -5)>
    <InlineData("a1b22", 1)>
    <InlineData("abc", 0)>
    <InlineData("x99999999999", 0)>
    Public Sub StringToInteger_premier_nombre(Texte As String, Attendu As Integer)
        ' Only the first run of digits counts, with a leading minus: "a1b22" gives 1. No digits
        ' gives 0, and so does "99999999999", which exceeds the Integer range.
        Assert.Equal(Attendu, Conversion.StringToInteger(Texte))
    End Sub

    <Fact>
    Public Sub Fichier_nom_texte_version_tris()
        ' ':', '?' and '\' are each replaced by '_'.
        Assert.Equal("a_b_c_d", Fichier.ObtenirNomFichierValide("a:b?c\d"))

        ' Each call appends; a UTF-8 preamble only starts the file.
        Dim Journal = Chemin("journal.txt")
        Fichier.EcrireTexte(Journal, "un ", Text.Encoding.UTF8)
        Fichier.EcrireTexte(Journal, "deux", Text.Encoding.UTF8)
        Assert.Equal("un deux", Fichier.LireTexte(Journal, Text.Encoding.UTF8))
        ' Reading a missing file gives an empty string, not an exception.
        Assert.Equal("", Fichier.LireTexte(Chemin("absent.txt"), Text.Encoding.UTF8))

        Dim Bibliotheque = GetType(Fichier).Assembly.Location
        ' With 2, the version has two parts, "1.0" for this library's assembly. A missing file
        ' gives an empty string.
        Assert.Equal("1.0", Fichier.ObtenirVersionFichier(Bibliotheque, 2))
        Assert.Equal("", Fichier.ObtenirVersionFichier(Chemin("absent.dll"), 2))

        ' Names b, C, a carry dates 2020, 2019, 2021. A case-insensitive ascending sort by name
        ' and a newest-first sort by date both give a, b, C. ToArray hands each sort its own copy,
        ' so both start from b, C, a.
        Dim Fichiers = {Chemin("b", "b"), Chemin("C", "c"), Chemin("a", "a")}
        File.SetLastWriteTime(Fichiers(0), #1/1/2020#)
        File.SetLastWriteTime(Fichiers(1), #1/1/2019#)
        File.SetLastWriteTime(Fichiers(2), #1/1/2021#)
        Assert.Equal({Chemin("a"), Chemin("b"), Chemin("C")}, Fichier.TrierFichiersParNom(Fichiers.ToArray(), True))
        Assert.Equal({Chemin("a"), Chemin("b"), Chemin("C")}, Fichier.TrierFichiersParDateModification(Fichiers.ToArray(), False))
    End Sub

    ' FTP: test, upload and download against the real server, with progress shown.
    <Fact>
    Public Sub Ftp_tester_envoyer_telecharger()
        Dim Client As New FTP(Hote, PortFtp, "anonymous", "", 10, True) With {.AfficherProgression = True}
        Dim Pourcentages As New Concurrent.ConcurrentQueue(Of Integer)
        ' Progress may be raised off the test thread, hence the concurrent queue.
        AddHandler Client.TransfertProgression, Sub(Pourcentage) Pourcentages.Enqueue(Pourcentage)
        ' -1 is the failure code, as the failure test shows.
        Assert.NotEqual(-1, Attendre(Client, Sub() Client.TesterConnexion("/")).Item1)

        Dim Contenu = String.Join(vbLf, Enumerable.Range(0, 2000))
        Dim Envoi = Attendre(Client, Sub() Client.EnvoyerFichiers(Chemin("envoi.txt", Contenu), "/ftp.txt"))
        ' The upload reports 250 because its last step is the rename that follows the .tmp upload;
        ' the download ends with 226.
        Assert.Equal(250, Envoi.Item1)
        Dim Reception = Attendre(Client, Sub() Client.TelechargerFichiers("/ftp.txt", Chemin("recu.txt")))
        Assert.Equal(226, Reception.Item1)
        Assert.Equal(Contenu, File.ReadAllText(Chemin("recu.txt")))
        Assert.NotEmpty(Pourcentages)
        ' Each reported percentage lies between 1 and 100.
        Assert.All(Pourcentages, Sub(Pourcentage) Assert.InRange(Pourcentage, 1, 100))
    End Sub

    <Fact>
    Public Sub Ftp_envoi_par_tmp_puis_renommage()
        Dim Client As New FTP(Hote, PortFtp, "anonymous", "", 10, True)
        ' The first upload creates /regle.txt holding "v1".
        Attendre(Client, Sub() Client.EnvoyerFichiers(Chemin("v1.txt", "v1"), "/regle.txt"))
        ' A leftover .tmp of an earlier upload is deleted first, the old target only after upload.
        Attendre(Client, Sub() Client.EnvoyerFichiers(Chemin("reste.txt", "reste"), "/regle.txt.tmp"))
        Dim Envoi = Attendre(Client, Sub() Client.EnvoyerFichiers(Chemin("v2.txt", "v2"), "/regle.txt"))
        ' The result text has one line per FTP step with its reply code, which fixes the order:
        ' delete the stale .tmp, upload to .tmp, delete the old target, rename .tmp onto it.
        Assert.Equal({"[250] DeleteFile > /regle.txt.tmp", "[226] UploadFile > /regle.txt.tmp", "[250] DeleteFile > /regle.txt", "[250] Rename > /regle.txt.tmp"},
                     Envoi.Item2.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Attendre(Client, Sub() Client.TelechargerFichiers("/regle.txt", Chemin("regle.txt")))
        Assert.Equal("v2", File.ReadAllText(Chemin("regle.txt")))
    End Sub

    <Fact>
    Public Sub Ftp_echec_rapporte_moins_un_et_message()
        Dim Client As New FTP(Hote, PortFtp, "anonymous", "", 10, True)
        ' An upload into a missing directory reports -1, with the server's 553 reply in the text.
        Dim Envoi = Attendre(Client, Sub() Client.EnvoyerFichiers(Chemin("x.txt", "x"), "/absent/x.txt"))
        Assert.Equal(-1, Envoi.Item1)
        Assert.Contains("(553)", Envoi.Item2)
        ' Nothing is expected to listen on port 1, so the connection fails and also reports -1
        ' with a message.
        Dim Ferme As New FTP(Hote, 1, "anonymous", "", 10, True)
        Dim Test = Attendre(Ferme, Sub() Ferme.TesterConnexion("/"))
        Assert.Equal(-1, Test.Item1)
        Assert.NotEmpty(Test.Item2)
    End Sub

    <Fact>
    Public Sub Ftp_annuler_telechargement_laisse_les_fichiers_suivants()
        Dim Client As New FTP(Hote, PortFtp, "anonymous", "", 10, True)
        ' Array overloads pair each source with the target at the same index: a 200000-character
        ' file, then a small one.
        Attendre(Client, Sub() Client.EnvoyerFichiers({Chemin("gros.txt", New String("g"c, 200000)), Chemin("petit.txt", "petit")}, {"/annule-gros.txt", "/annule-petit.txt"}))
        Dim Local = Chemin("local.txt", "garde")
        ' The first progress report holds the transfer of the first file while it is cancelled.
        Dim Demarre As New Threading.ManualResetEvent(False)
        Client.AfficherProgression = True
        AddHandler Client.TransfertProgression, Sub(Pourcentage)
                                                    ' Demarre is set before the sleep, so the test
                                                    ' thread knows the first transfer has started.
                                                    Demarre.Set()
                                                    Threading.Thread.Sleep(500)
                                                End Sub
        ' This call is not wrapped in Attendre. The test only waits for the first progress report
        ' before closing the connection.
        Client.TelechargerFichiers({"/annule-gros.txt", "/annule-petit.txt"}, {Chemin("recu-gros.txt"), Local})
        Assert.True(Demarre.WaitOne(20000), "no TransfertProgression")
        Client.FermerConnexion()
        Assert.False(Client.ConnexionEnCours)
        ' The second download never ran, so the local file keeps "garde".
        Assert.Equal("garde", File.ReadAllText(Local))
    End Sub

    <Theory>
    <InlineData("/d", "a.txt", "a.txt", 0)>
    <InlineData("/d/", "-rw-r--r--    1 0        0           23893 Dec 15 06:17 gros.bin", "gros.bin", 23893)>
    Public Sub FtpInfoFichier_liste_simple_et_detaillee(Repertoire As String, Ligne As String, Nom As String, Taille As Long)
        ' A bare name line gives size 0. A detailed line gives the size field and the last field
        ' as the name. The folder, with or without a trailing '/', is joined as "/d/" & name.
        Dim Info As New FtpInfoFichier(Repertoire, Ligne)
        Assert.Equal(Nom, Info.NomFichier)
        Assert.Equal("/d/" & Nom, Info.FichierComplet)
        Assert.Equal(Taille, Info.Taille)
    End Sub

    <Fact>
    Public Sub Image_lire_redimensionner_griser_ecrire()
        Using Rouge As New Bitmap(40, 20)
            Using Dessin = Graphics.FromImage(Rouge)
                Dessin.Clear(Color.Red)
            End Using
            Syvivex.MyFunctions.Image.Ecrire(Chemin("rouge.png"), Rouge, Imaging.ImageFormat.Png)
        End Using
        Dim Lue As New Syvivex.MyFunctions.Image(Chemin("rouge.png"))
        Assert.Equal(New Size(40, 20), Lue.Taille)
        Dim Petite = Syvivex.MyFunctions.Image.Redimensionner(Lue.Source, New Size(10, 10))
        ' 40 × 20 fitted into 10 × 10 keeps the 2:1 ratio, so 10 × 5.
        Assert.Equal(New Size(10, 5), Petite.Size)
        Dim Gris = Syvivex.MyFunctions.Image.ConvertirNiveauGris(Petite)
        Dim Pixel = Gris.GetPixel(5, 2)
        ' Red alone ends as a grey of 75 to 78, a range that brackets 0.299 × 255 ≈ 76; R, G and B
        ' are equal.
        Assert.InRange(CInt(Pixel.R), 75, 78)
        Assert.Equal(Pixel.R, Pixel.G)
        Assert.Equal(Pixel.R, Pixel.B)
        Assert.True(Syvivex.MyFunctions.Image.CouleurContrasteEstBlanche(Color.Red))
        Assert.False(Syvivex.MyFunctions.Image.CouleurContrasteEstBlanche(Color.Yellow))
        ' 10 cm is 3.937 in; × 300 dpi = 1181.1, so 1181 px. The reverse call turns 1181 px over
        ' 10 cm back into 300.
        Assert.Equal(New Size(1181, 1181), Syvivex.MyFunctions.Image.ObtenirTaillePixel(300, New SizeF(10, 10), True))
        Assert.Equal(300, Syvivex.MyFunctions.Image.ObtenirResolution(New Size(1181, 1181), New SizeF(10, 10), True))
    End Sub

    <Fact>
    Public Sub Image_base64_xml_aller_retour()
        Dim Originale As New Syvivex.MyFunctions.Image With {.Source = New Bitmap(3, 2)}
        Originale.Source.SetPixel(1, 1, Color.Blue)
        Dim Serialiseur As New Xml.Serialization.XmlSerializer(GetType(Syvivex.MyFunctions.Image))
        Dim Ecrivain As New StringWriter
        Serialiseur.Serialize(Ecrivain, Originale)
        ' The bitmap is serialized as Base64 text in a Data element, identical to
        ' SourceBase64String.
        Assert.Contains("<Data>" & Originale.SourceBase64String & "</Data>", Ecrivain.ToString())
        Dim Relue = CType(Serialiseur.Deserialize(New StringReader(Ecrivain.ToString())), Syvivex.MyFunctions.Image)
        Assert.Equal(New Size(3, 2), Relue.Source.Size)
        ' The blue pixel survives the Base64 round trip.
        Assert.Equal(Color.Blue.ToArgb(), Relue.Source.GetPixel(1, 1).ToArgb())

        ' Invalid Base64 leaves no source, and no source gives no Base64.
        Relue.SourceBase64String = "pas du base64"
        Assert.Null(Relue.Source)
        Assert.Null(Relue.SourceBase64String)
    End Sub

    ' Suspend and resume drawing: under Mono, user32.dll is the stand-in stubs/user32.
    <Fact>
    Public Sub Api_suspendre_reprendre_dessin()
        Using Etiquette As New Label With {.Text = "avant"}
            ' The text changed between SuspendDrawing and ResumeDrawing is kept once drawing
            ' resumes.
            API.SuspendDrawing(Etiquette)
            Etiquette.Text = "après"
            API.ResumeDrawing(Etiquette)
            Assert.Equal("après", Etiquette.Text)
        End Using
    End Sub

End Class
