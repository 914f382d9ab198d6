Imports System.Globalization
Imports System.IO
Public Class Langue
	''' <summary>
	''' Langue neutre du programme, celle de ses ressources principales
	''' </summary>
	Private Const LANGUE_NEUTRE As String = "en"
	''' <summary>
	''' Obtenir les langues gérées par le programme
	''' </summary>
	''' <returns>La langue neutre puis chaque langue dont les ressources satellites sont à côté du programme</returns>
	Public Shared Function ObtenirLangues() As String()
		Dim Langues As New List(Of String)
		Langues.Add(LANGUE_NEUTRE)
		' A satellite folder is named after its culture and holds the program's .resources.dll.
		For Each Dossier As String In Directory.GetDirectories(AppDomain.CurrentDomain.BaseDirectory)
			If Directory.GetFiles(Dossier, "*.resources.dll").Length > 0 Then
				Langues.Add(Path.GetFileName(Dossier).ToLowerInvariant)
			End If
		Next
		Langues.Sort(1, Langues.Count - 1, StringComparer.Ordinal)
		Return Langues.ToArray
	End Function
	''' <summary>
	''' Obtenir le nom de chaque langue gérée, dans sa propre langue
	''' </summary>
	''' <returns>Noms dans le même ordre que ObtenirLangues</returns>
	Public Shared Function ObtenirNomLangues() As String()
		Dim Langues() As String = ObtenirLangues()
		Dim Noms(Langues.Length - 1) As String
		Dim Culture As CultureInfo
		For I As Integer = 0 To Langues.Length - 1
			Culture = New CultureInfo(Langues(I))
			Noms(I) = Culture.TextInfo.ToUpper(Culture.NativeName.Chars(0)) & Culture.NativeName.Substring(1)
		Next
		Return Noms
	End Function
	''' <summary>
	''' Obtenir le nom de la ressource du drapeau d'une langue
	''' </summary>
	''' <param name="Langue">Code de la langue, par exemple "fr" ou "zh-cn"</param>
	''' <returns>Nom de la ressource, par exemple "Langue_zh_cn16x16"</returns>
	Public Shared Function ObtenirNomFichierDrapeau(ByVal Langue As String) As String
		Return "Langue_" & Langue.ToLowerInvariant.Replace("-", "_") & "16x16"
	End Function
End Class
