''' <summary>
''' Example of the public calls of Syvivex.MyFunctions: the first argument picks
''' the call, the next ones give its input, and the result is printed. No argument prints the list.
''' </summary>
Module Programme
	''' <summary>
	''' Help text printed when no argument is given or the first argument matches no command; each
	''' command it lists is a Case below.
	''' </summary>
	Private Const AIDE As String = "MyFunctionsExample <commande> <arguments>" & vbLf &
		"  compresser|decompresser <source> <destination>    gzip d'un fichier" & vbLf &
		"  octets <texte>                                    gzip d'un tableau d'octets et retour" & vbLf &
		"  crc|crcinverse <texte> <polynome> <cle>           CRC 16 bits (hexadécimal)" & vbLf &
		"  temps <millisecondes> [motif]                     TimeSpanToString" & vbLf &
		"  entier <texte>                                    StringToInteger" & vbLf &
		"  nomvalide <nom>                                   nom de fichier valide" & vbLf &
		"  ajouter <fichier> <texte>                         ajouter une ligne puis lire le fichier" & vbLf &
		"  trier nom|creation|modification|acces asc|desc <fichiers...>" & vbLf &
		"  ftp tester <hote> <port> <repertoire>" & vbLf &
		"  ftp envoyer|telecharger <hote> <port> <source> <destination>   (chemins distants en /...)" & vbLf &
		"  image <source> <destination.png> <largeur> <hauteur>   redimensionner, griser, écrire, Base64" & vbLf &
		"  dessin <texte>                                    SuspendDrawing/ResumeDrawing d'un Label"

	Sub Main(ByVal Arguments() As String)
		If Arguments.Length = 0 Then
			Console.WriteLine(AIDE)
			Return
		End If
		' Each command reads its arguments by position without checking how many there are, so a
		' command given too few stops with an IndexOutOfRangeException.
		Select Case Arguments(0)
			Case "compresser"
				Console.WriteLine(Syvivex.MyFunctions.Archive.Compresser(Arguments(1), Arguments(2)))
			Case "decompresser"
				Console.WriteLine(Syvivex.MyFunctions.Archive.Decompresser(Arguments(1), Arguments(2)))
			Case "octets"
				' The text's UTF-8 bytes are compressed and printed as dash-separated hex pairs,
				' then decompressed and decoded, so the second line printed should equal the input
				' text.
				Dim Octets() As Byte = Syvivex.MyFunctions.Archive.Compresser(Text.Encoding.UTF8.GetBytes(Arguments(1)))
				Console.WriteLine(BitConverter.ToString(Octets))
				Console.WriteLine(Text.Encoding.UTF8.GetString(Syvivex.MyFunctions.Archive.Decompresser(Octets)))
			Case "crc"
				' The polynomial and key are read as hexadecimal, e.g. "12AB" becomes 4779, and
				' the CRC is printed as at least four uppercase hex digits.
				Console.WriteLine(Syvivex.MyFunctions.CRC.CalculerCrc(Arguments(1), Convert.ToUInt32(Arguments(2), 16), Convert.ToUInt32(Arguments(3), 16)).ToString("X4"))
			Case "crcinverse"
				Console.WriteLine(Syvivex.MyFunctions.CRC.CalculerCrcInverser(Arguments(1), Convert.ToUInt32(Arguments(2), 16), Convert.ToUInt32(Arguments(3), 16)).ToString("X4"))
			Case "temps"
				' CDbl reads the milliseconds in the current culture, e.g. "90000" gives 1 minute
				' 30 seconds; without a pattern argument an empty pattern is passed.
				Console.WriteLine(Syvivex.MyFunctions.Conversion.TimeSpanToString(TimeSpan.FromMilliseconds(CDbl(Arguments(1))), If(Arguments.Length > 2, Arguments(2), "")))
			Case "entier"
				Console.WriteLine(Syvivex.MyFunctions.Conversion.StringToInteger(Arguments(1)))
			Case "nomvalide"
				Console.WriteLine(Syvivex.MyFunctions.Fichier.ObtenirNomFichierValide(Arguments(1)))
			Case "ajouter"
				Syvivex.MyFunctions.Fichier.EcrireTexte(Arguments(1), Arguments(2) & vbLf, Text.Encoding.UTF8)
				Console.Write(Syvivex.MyFunctions.Fichier.LireTexte(Arguments(1), Text.Encoding.UTF8))
			Case "trier"
				' The files to sort are every argument from the fourth on.
				Dim Fichiers() As String = Arguments.Skip(3).ToArray()
				' Any direction other than "asc" counts as descending.
				Dim Ascendant As Boolean = (Arguments(2) = "asc")
				' An unknown sort key calls nothing, so the files are printed in the order given.
				Select Case Arguments(1)
					Case "nom" : Syvivex.MyFunctions.Fichier.TrierFichiersParNom(Fichiers, Ascendant)
					Case "creation" : Syvivex.MyFunctions.Fichier.TrierFichiersParDateCreation(Fichiers, Ascendant)
					Case "modification" : Syvivex.MyFunctions.Fichier.TrierFichiersParDateModification(Fichiers, Ascendant)
					Case "acces" : Syvivex.MyFunctions.Fichier.TrierFichiersParDateAcces(Fichiers, Ascendant)
				End Select
				Console.WriteLine(String.Join(vbLf, Fichiers))
			Case "ftp"
				Ftp(Arguments)
			Case "image"
				Dim Source As Drawing.Bitmap = Syvivex.MyFunctions.Image.Lire(Arguments(1))
				' The size comes from the third and fourth arguments; the resized copy is then
				' turned grey, and Source is kept so its original size can be printed.
				Dim Resultat As Drawing.Bitmap = Syvivex.MyFunctions.Image.ConvertirNiveauGris(Syvivex.MyFunctions.Image.Redimensionner(Source, New Drawing.Size(CInt(Arguments(3)), CInt(Arguments(4)))))
				Syvivex.MyFunctions.Image.Ecrire(Arguments(2), Resultat, Drawing.Imaging.ImageFormat.Png)
				Console.WriteLine(Source.Size.ToString() & " -> " & Resultat.Size.ToString())
				' The Base64 form is read back from the PNG just written, so Ecrire must run
				' first.
				Console.WriteLine(New Syvivex.MyFunctions.Image(Arguments(2)).SourceBase64String)
			Case "dessin"
				' The Label is never shown; Using disposes it once its text has been printed.
				Using Etiquette As New Windows.Forms.Label
					Syvivex.MyFunctions.API.SuspendDrawing(Etiquette)
					Etiquette.Text = Arguments(1)
					Syvivex.MyFunctions.API.ResumeDrawing(Etiquette)
					Console.WriteLine(Etiquette.Text)
				End Using
			Case Else
				Console.WriteLine(AIDE)
		End Select
	End Sub

	' The transfer runs on the FTP object's own thread; its events are printed and the program
	' waits for ResultatCommande. The server is anonymous, as stubs/ftp/vsftpd.conf sets it.
	Private Sub Ftp(ByVal Arguments() As String)
		' The port is parsed with CInt; the user is "anonymous" with an empty password.
		Dim Client As New Syvivex.MyFunctions.FTP(Arguments(2), CInt(Arguments(3)), "anonymous", "", 10, True)
		' Set by the ResultatCommande handler; the WaitOne at the end blocks the main thread until
		' the first result arrives.
		Dim Fin As New Threading.ManualResetEvent(False)
		Client.AfficherProgression = True
		AddHandler Client.TransfertProgression, Sub(Pourcentage As Integer) Console.WriteLine(Pourcentage & " %")
		AddHandler Client.ResultatCommande, Sub(CodeRetour As Integer, ReponseServeur As String)
												Console.WriteLine("[" & CodeRetour & "]" & vbLf & ReponseServeur)
												Fin.Set()
											End Sub
		Select Case Arguments(1)
			Case "tester" : Client.TesterConnexion(Arguments(4))
			' The source comes before the destination for both sending and downloading.
			Case "envoyer" : Client.EnvoyerFichiers(Arguments(4), Arguments(5))
			Case "telecharger" : Client.TelechargerFichiers(Arguments(4), Arguments(5))
		End Select
		Fin.WaitOne()
	End Sub
End Module
