Imports System.IO
Imports System.Text
Public Class Fichier
	''' <summary>
	''' Créer et/ou retourner le dossier de données commun de l'application (dossier de la société puis de l'assembly)
	''' </summary>
	''' <returns>Dossier de données</returns>
	Public Shared Function ObtenirRepertoireData() As String
		' The path is built under CommonApplicationData from the company and assembly names of
		' the running application.
		Dim Dossier As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.CompanyName & "\" & My.Application.Info.AssemblyName
		Try
			' A failed creation is only logged, and the path is returned whether or not the
			' folder exists.
			If Directory.Exists(Dossier) = False Then Directory.CreateDirectory(Dossier)
		Catch ex As Exception
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
		End Try
		Return Dossier
	End Function
	''' <summary>
	''' Convertit un nom de fichier avec des caractères non supportés dans un nom de fichier Windows
	''' </summary>
	''' <param name="NomFichier">Nom du fichier</param>
	''' <returns>Nom du fichier valide</returns>
	Public Shared Function ObtenirNomFichierValide(ByVal NomFichier As String) As String
		' Mono on Linux names only "/" and NUL, so the others a Windows name refuses are added.
		Dim Caracteres() As Char = IO.Path.GetInvalidFileNameChars.Union("""<>|:*?\").ToArray
		Dim Chaine As New StringBuilder(NomFichier)
		' Replace changes every occurrence of that character at once and never changes the
		' length: "a:b?c" gives "a_b_c".
		For I As Integer = Chaine.Length - 1 To 0 Step -1
			If Caracteres.Contains(Chaine.Chars(I)) Then
				Chaine.Replace(Chaine.Chars(I), "_"c)
			End If
		Next
		Return Chaine.ToString
	End Function
	''' <summary>
	''' Ecrire le contenu d'un texte en fin de fichier
	''' </summary>
	''' <param name="Fichier">Emplacement du fichier</param>
	''' <param name="Texte">Texte à écrire en fin de fichier</param>
	''' <param name="Encodage">Encodage du texte à stocker dans le fichier</param>
	Public Shared Sub EcrireTexte(ByVal Fichier As String, ByVal Texte As String, ByVal Encodage As Encoding)
		Dim FluxFichier As FileStream = Nothing
		Dim Ecrivain As StreamWriter = Nothing
		' Any error is swallowed, so the text can be lost without the caller knowing.
		Try
			' OpenOrCreate plus the seek to the end makes each call append. FileShare.Read
			' lets others read while this writes.
			FluxFichier = New FileStream(Fichier, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
			' The seek runs before the writer is made, so its text lands at the end and an
			' encoding preamble (the UTF-8 BOM) is written only into an empty file.
			FluxFichier.Seek(0, SeekOrigin.End)
			Ecrivain = New StreamWriter(FluxFichier, Encodage)
			Ecrivain.Write(Texte)
		Catch ex As Exception
			' Ne rien faire, ignorer silencieusement les messages
		Finally
			' The writer closes first so its buffered text is flushed into the stream.
			If Ecrivain IsNot Nothing Then Ecrivain.Close()
			If FluxFichier IsNot Nothing Then FluxFichier.Close()
		End Try
	End Sub
	''' <summary>
	''' Lire un texte depuis un fichier
	''' </summary>
	''' <param name="Fichier">Nom du fichier à lire</param>
	''' <returns>Contenu du fichier ou "" si rien, le fichier n'existe pas</returns>
	''' <remarks>Ne pas utiliser cette méthode pour lire un fichier diagnostic car la lecture est partagée vue que le fichier est ouvert en écriture de manière permanente</remarks>
	Public Shared Function LireTexte(ByVal Fichier As String, ByVal Encodage As Encoding) As String
		Dim FluxFichier As FileStream = Nothing
		Dim Lecteur As StreamReader = Nothing
		Dim Contenu As String = ""
		Try
			' A missing file or any read error returns "".
			If File.Exists(Fichier) = True Then
				' FileShare.ReadWrite lets this open a file that another handle keeps open for
				' writing.
				FluxFichier = New FileStream(Fichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
				Lecteur = New StreamReader(FluxFichier, Encodage)
				Contenu = Lecteur.ReadToEnd
			End If
		Catch ex As Exception
			' Ne rien faire, ignorer silencieusement les messages
		Finally
			If Lecteur IsNot Nothing Then Lecteur.Close()
			If FluxFichier IsNot Nothing Then FluxFichier.Close()
		End Try
		Return Contenu
	End Function
	''' <summary>
	''' Obtenir la version d'un fichier
	''' Information trouvable dans l'onglet "Détails" des propriétés du fichier dans "Windows Explorer"
	''' </summary>
	''' <param name="Fichier">Nom du fichier à lire</param>
	''' <param name="NombreNumero">Nombre de numéros à retourner, 0 pour le nombre entier sous forme de texte</param>
	''' <returns>Numéro de version du fichier</returns>
	Public Shared Function ObtenirVersionFichier(ByVal Fichier As String, ByVal NombreNumero As Integer) As String
		Dim FVI As FileVersionInfo
		Try
			FVI = FileVersionInfo.GetVersionInfo(Fichier)
			Select Case NombreNumero
				Case 1
					Return FVI.FileMajorPart.ToString
				Case 2
					Return FVI.FileMajorPart.ToString & "." & FVI.FileMinorPart.ToString
				Case 3
					Return FVI.FileMajorPart.ToString & "." & FVI.FileMinorPart.ToString & "." & FVI.FileBuildPart.ToString
				Case Else
					Return FVI.FileVersion
			End Select
		Catch ex As Exception
			' A missing or unreadable file is logged and gives "".
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
		End Try
		Return ""
	End Function
	''' <summary>
	''' Trier un tableau de chaines de caractères (correspondant à des fichiers) par leurs noms
	''' </summary>
	''' <param name="Fichiers">Tableau à trier</param>
	''' <param name="TriAscendant">True pour un tri croissant, false pour un tri décroissant</param>
	''' <returns>Tableau trié</returns>
	Public Shared Function TrierFichiersParNom(ByVal Fichiers() As String, ByVal TriAscendant As Boolean) As String()
		Dim NomTampon As String

		' The array is sorted in place and the same array is returned; Nothing comes back as
		' Nothing.
		If Fichiers IsNot Nothing Then
			For I As Integer = 0 To Fichiers.Length - 2
				For J As Integer = I + 1 To Fichiers.Length - 1
					' The comparison ignores case and uses the current culture.
					If String.Compare(Fichiers(I), Fichiers(J), True) > 0 Then
						NomTampon = Fichiers(I) : Fichiers(I) = Fichiers(J) : Fichiers(J) = NomTampon
					End If
				Next
			Next
			' Descending order is the ascending result reversed.
			If TriAscendant = False Then
				Array.Reverse(Fichiers)
			End If
		End If

		Return Fichiers
	End Function
	''' <summary>
	''' Trier un tableau de fichiers par leurs dates de création
	''' </summary>
	''' <param name="Fichiers">Tableau à trier</param>
	''' <param name="TriAscendant">True pour un tri croissant, false pour un tri décroissant</param>
	''' <returns>Tableau trié</returns>
	Public Shared Function TrierFichiersParDateCreation(ByVal Fichiers() As String, ByVal TriAscendant As Boolean) As String()
		If Fichiers IsNot Nothing Then
			Dim Dates(Fichiers.Length - 1) As DateTime
			For I As Integer = 0 To Fichiers.Length - 1
				' A missing file does not throw here. It gets a fixed earliest date and sorts
				' first in ascending order.
				Dates(I) = System.IO.File.GetCreationTime(Fichiers(I))
			Next
			TrierDateFichier(Fichiers, Dates)
			If TriAscendant = False Then
				Array.Reverse(Fichiers)
			End If
		End If

		Return Fichiers
	End Function
	''' <summary>
	''' Trier un tableau de fichiers par leurs dates de modification
	''' </summary>
	''' <param name="Fichiers">Tableau à trier</param>
	''' <param name="TriAscendant">True pour un tri croissant, false pour un tri décroissant</param>
	''' <returns>Tableau trié</returns>
	Public Shared Function TrierFichiersParDateModification(ByVal Fichiers() As String, ByVal TriAscendant As Boolean) As String()
		If Fichiers IsNot Nothing Then
			Dim Dates(Fichiers.Length - 1) As DateTime
			For I As Integer = 0 To Fichiers.Length - 1
				Dates(I) = System.IO.File.GetLastWriteTime(Fichiers(I))
			Next
			TrierDateFichier(Fichiers, Dates)
			If TriAscendant = False Then
				Array.Reverse(Fichiers)
			End If
		End If

		Return Fichiers
	End Function
	''' <summary>
	''' Trier un tableau de fichiers par leurs dates de dernier accès
	''' </summary>
	''' <param name="Fichiers">Tableau à trier</param>
	''' <param name="TriAscendant">True pour un tri croissant, false pour un tri décroissant</param>
	''' <returns>Tableau trié</returns>
	Public Shared Function TrierFichiersParDateAcces(ByVal Fichiers() As String, ByVal TriAscendant As Boolean) As String()
		If Fichiers IsNot Nothing Then
			Dim Dates(Fichiers.Length - 1) As DateTime
			For I As Integer = 0 To Fichiers.Length - 1
				Dates(I) = System.IO.File.GetLastAccessTime(Fichiers(I))
			Next
			TrierDateFichier(Fichiers, Dates)
			If TriAscendant = False Then
				Array.Reverse(Fichiers)
			End If
		End If

		Return Fichiers
	End Function
	''' <summary>
	''' Trier une colonne de date de fichier et les fichiers en même temps
	''' </summary>
	''' <param name="Fichiers">Tableau de fichiers à trier</param>
	''' <param name="DatesFichiers">Tableau de dates des fichiers en ordre croissant</param>
	Private Shared Sub TrierDateFichier(ByRef Fichiers() As String, ByRef DatesFichiers() As DateTime)
		Dim DateTampon As DateTime
		Dim NomTampon As String
		For I As Integer = 0 To DatesFichiers.Length - 2
			For J As Integer = I + 1 To DatesFichiers.Length - 1
				If DatesFichiers(I) > DatesFichiers(J) Then
					NomTampon = Fichiers(I)
					DateTampon = DatesFichiers(I)
					DatesFichiers(I) = DatesFichiers(J)
					Fichiers(I) = Fichiers(J)
					DatesFichiers(J) = DateTampon
					Fichiers(J) = NomTampon
				End If
			Next
		Next
	End Sub
End Class
