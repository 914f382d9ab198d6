Imports System.Drawing
Imports System.Text
Public Class Conversion
	''' <summary>
	''' Convertir un enum ContentAlignment (format Windows .NET) vers les enums StringAlignment horizontal et vertical (format .NET Framework 2.0 ou supérieur)
	''' </summary>
	''' <param name="Alignement">Alignement en format ContentAlignment (format Windows .NET)</param>
	''' <param name="AlignementHorizontal">Valeur en format StringAlignment horizontal (format .NET Framework 2.0 ou supérieur)</param>
	''' <param name="AlignementVertical">Valeur en format StringAlignment vertical (format .NET Framework 2.0 ou supérieur)</param>
	Public Shared Sub ContentAlignmentVersStringAlignment(ByVal Alignement As ContentAlignment, ByRef AlignementHorizontal As StringAlignment, ByRef AlignementVertical As StringAlignment)
		' A value outside these nine cases leaves both ByRef arguments unchanged.
		Select Case Alignement
			Case ContentAlignment.TopLeft
				AlignementHorizontal = StringAlignment.Near
				AlignementVertical = StringAlignment.Near
			Case ContentAlignment.TopCenter
				AlignementHorizontal = StringAlignment.Center
				AlignementVertical = StringAlignment.Near
			Case ContentAlignment.TopRight
				AlignementHorizontal = StringAlignment.Far
				AlignementVertical = StringAlignment.Near
			Case ContentAlignment.MiddleLeft
				AlignementHorizontal = StringAlignment.Near
				AlignementVertical = StringAlignment.Center
			Case ContentAlignment.MiddleCenter
				AlignementHorizontal = StringAlignment.Center
				AlignementVertical = StringAlignment.Center
			Case ContentAlignment.MiddleRight
				AlignementHorizontal = StringAlignment.Far
				AlignementVertical = StringAlignment.Center
			Case ContentAlignment.BottomLeft
				AlignementHorizontal = StringAlignment.Near
				AlignementVertical = StringAlignment.Far
			Case ContentAlignment.BottomCenter
				AlignementHorizontal = StringAlignment.Center
				AlignementVertical = StringAlignment.Far
			Case ContentAlignment.BottomRight
				AlignementHorizontal = StringAlignment.Far
				AlignementVertical = StringAlignment.Far
		End Select
	End Sub
	''' <summary>
	''' Convertir les enums StringAlignment horizontal et vertical (format .NET Framework 2.0 ou supérieur) vers un enum ContentAlignment (format Windows .NET)
	''' </summary>
	''' <param name="AlignementHorizontal">Valeur en format StringAlignment horizontal (format .NET Framework 2.0 ou supérieur)</param>
	''' <param name="AlignementVertical">Valeur en format StringAlignment vertical (format .NET Framework 2.0 ou supérieur)</param>
	''' <returns>Alignement en format ContentAlignment (format Windows .NET)</returns>
	Public Shared Function StringAlignmentVersContentAlignment(ByVal AlignementHorizontal As StringAlignment, ByVal AlignementVertical As StringAlignment) As ContentAlignment
		' Any vertical value other than Near or Center maps to the bottom row, and any
		' horizontal value other than Near or Center maps to the right column.
		If AlignementVertical = StringAlignment.Near Then
			If AlignementHorizontal = StringAlignment.Near Then
				Return ContentAlignment.TopLeft
			ElseIf AlignementHorizontal = StringAlignment.Center Then
				Return ContentAlignment.TopCenter
			Else
				Return ContentAlignment.TopRight
			End If
		ElseIf AlignementVertical = StringAlignment.Center Then
			If AlignementHorizontal = StringAlignment.Near Then
				Return ContentAlignment.MiddleLeft
			ElseIf AlignementHorizontal = StringAlignment.Center Then
				Return ContentAlignment.MiddleCenter
			Else
				Return ContentAlignment.MiddleRight
			End If
		Else
			If AlignementHorizontal = StringAlignment.Near Then
				Return ContentAlignment.BottomLeft
			ElseIf AlignementHorizontal = StringAlignment.Center Then
				Return ContentAlignment.BottomCenter
			Else
				Return ContentAlignment.BottomRight
			End If
		End If
	End Function
	''' <summary>
	''' Convertir une date en texte formatté suivant un motif
	''' </summary>
	''' <param name="Temps">Valeur à convertir</param>
	''' <param name="Format">Motif de conversion, "h" pour heure, "m" pour minute, "s" pour seconde, "f" pour millième de seconde et "[]" pour motif facultatif; n caractères de motifs consécutifs pour une même lettre indique que le nombre doit être rempli de 0 pour atteindre n caractères, "\" pour annuler le traitement du prochain caractère et "[]" pour annuler le traitement des motifs contenus entre les deux symboles</param>
	''' <remarks>Exemple : [h:][mm:]ss.fff peut donner 1:00:00.500, 10 minutes pile, 00:34.002, 57.013</remarks>
	Public Shared Function TimeSpanToString(ByVal Temps As TimeSpan, Optional ByVal Format As String = "") As String
		' Hours come from TotalHours, so 1 h 2 min 3.045 s gives "1:02:03.045" and 5.007 s
		' gives "5.007".
		If Format = "" Then
			' Aucun format demandé, affichage standard
			If Temps.Days <> 0 OrElse Temps.Hours <> 0 Then
				Return String.Format("{0}:{1:D2}:{2:D2}.{3:D3}", CInt(Math.Floor(Temps.TotalHours)), Temps.Minutes, Temps.Seconds, Temps.Milliseconds)
			ElseIf Temps.Minutes <> 0 Then
				Return String.Format("{0}:{1:D2}.{2:D3}", Temps.Minutes, Temps.Seconds, Temps.Milliseconds)
			Else
				Return String.Format("{0}.{1:D3}", Temps.Seconds, Temps.Milliseconds)
			End If
		End If

		' Format demandé présent
		Dim Chaine As New StringBuilder(Format)
		Dim I As Integer, Debut As Integer, Fin As Integer
		Dim NbMotif As Integer
		Dim CaractereMotif As Char
		Dim Valeur As Integer
		Dim IgnorerGroup As Boolean
		Dim IgnorerCaractere As Boolean

		' Example with "[h:][mm:]ss.fff": at 5.013 s, h and mm are zero and optional, so Fin
		' skips them and the zero of "05", giving "5.013". At 1 h 0.5 s it gives
		' "1:00:00.500".
		Debut = -1 : Fin = -1
		NbMotif = 0
		Valeur = -1 : CaractereMotif = Nothing
		' IgnorerGroup is cleared when a run ends, so only the first run after a "[" counts as
		' optional.
		IgnorerGroup = False
		' Each run of consecutive unescaped pattern letters is replaced by a number of the
		' same length, so indices in Chaine stay valid during the scan. A run that mixes
		' letters takes the unit of its first letter.
		For I = 0 To Chaine.Length - 1
			' La variable "IgnorerCaractere" sert à permettre de voir si un caractère particulier doit être traité ou non
			IgnorerCaractere = False

			' Tester les caractères possibles des motifs de date et heure
			If I = 0 OrElse Chaine.Chars(I - 1) <> "\"c Then
				If Chaine.Chars(I) = "h"c Then
					' Un caractère de motif "heure" a été trouvé
					NbMotif += 1
					If Debut = -1 Then
						' Le premier motif du format a été trouvé
						Debut = I
						Valeur = Math.Floor(Temps.TotalHours)
						CaractereMotif = "h"c
					End If
				ElseIf Chaine.Chars(I) = "m"c Then
					' Un caractère de motif "minute" a été trouvé
					NbMotif += 1
					If Debut = -1 Then
						' Le premier motif du format a été trouvé
						Debut = I
						Valeur = Temps.Minutes
						CaractereMotif = "m"c
					End If
				ElseIf Chaine.Chars(I) = "s"c Then
					' Un caractère de motif "seconde" a été trouvé
					NbMotif += 1
					If Debut = -1 Then
						' Le premier motif du format a été trouvé
						Debut = I
						Valeur = Temps.Seconds
						CaractereMotif = "s"c
					End If
				ElseIf Chaine.Chars(I) = "f"c Then
					' Un caractère de motif "milliseconde" a été trouvé
					NbMotif += 1
					If Debut = -1 Then
						' Le premier motif du format a été trouvé
						Debut = I
						' This is the fraction of a second in 100 ns ticks, always below
						' 10,000,000.
						Valeur = Temps.Ticks Mod TimeSpan.TicksPerSecond
						CaractereMotif = "f"c
					End If
				ElseIf Chaine.Chars(I) = "["c Then
					' Ignorer tous les motifs contenus dans le groupe facultatif
					IgnorerGroup = True
				Else
					' Le caractère n'est ni un caractère de motif ni un caractère d'échappement
					IgnorerCaractere = True
				End If
			Else
				' Le caractère est échappé, ne pas le traiter
				IgnorerCaractere = True
			End If

			' Si la variable "Debut" est différente de -1, un premier motif a été trouvé alors continuer les vérifications
			If Debut <> -1 Then
				' A run ends at the first escaped or non-pattern character, or at the end of
				' the format.
				If IgnorerCaractere OrElse I = Chaine.Length - 1 Then
					' Des motifs consécutifs ont été identifiés, ajouter la valeur de l'unité du temps spécifiée dans la chaine
					Chaine.Remove(Debut, NbMotif)
					' A run of n letters keeps the last n digits, zero-padded: 7 minutes with
					' "mm" gives "07", 45 minutes with "m" gives "5". For "f" the first n
					' digits of the tick fraction are kept: 0.5 s is 5,000,000 ticks, and
					' "fff" gives 5,000,000 \ 10^4 = 500.
					If CaractereMotif <> "f"c Then
						' Comptabiliser la valeur selon le nombre de motifs consécutifs
						Valeur = Valeur Mod Math.Pow(10, NbMotif)
					Else
						' Dans le cas d'un motif de milliseconde, il y a une conversion spéciale à accomplir
						Valeur = Valeur \ Math.Pow(10, 7 - NbMotif)
					End If
					Chaine.Insert(Debut, Valeur.ToString("D" & NbMotif.ToString))

					' Déterminer la position en tenant compte des options
					If Fin = -1 Then
						' Fin marks where the output starts. That is the first run that is
						' nonzero, outside an optional group, or seconds, and everything
						' before it is cut at the end.
						If Valeur = 0 AndAlso IgnorerGroup AndAlso CaractereMotif <> "s"c Then
							' Ne rien faire, la valeur nulle d'un groupe facultatif est ignorée sauf si le caractère de motif est "s"
						Else
							' Effectuer un préparatif l'ignorance des valeurs suivantes
							Fin = Debut

							' Here leading zeros are trimmed to one digit by moving Fin past
							' them: "05" becomes "5", "007" becomes "7", "000" becomes "0".
							If IgnorerGroup OrElse CaractereMotif = "s"c Then
								' Déterminer la position en plaçant un seul "0" maximum
								If NbMotif = 2 Then
									If Valeur < 10 Then
										Fin += 1
									End If
								ElseIf NbMotif = 3 Then
									If Valeur < 10 Then
										Fin += 2
									ElseIf Valeur < 100 Then
										Fin += 1
									End If
								End If
							End If
						End If
					End If

					' Effacer les variables
					Debut = -1 : NbMotif = 0
					Valeur = -1 : CaractereMotif = Nothing
					IgnorerGroup = False
				End If
			End If
		Next

		' Supprimer les valeurs au début selon la position de "Fin"
		If Fin > 0 Then
			' Conserver une valeur plus les suivantes étant d'égales valeurs
			Chaine.Remove(0, Fin)
		End If
		' Supprimer les caractères échappés et les groupes facultatifs qu'il reste dans la chaine
		For I = Chaine.Length - 1 To 0 Step -1
			' Every "[", "]" and "\" still present is removed, escaped or not. Walking
			' backwards keeps the unvisited indices in place.
			If Chaine.Chars(I) = "["c OrElse Chaine.Chars(I) = "]"c OrElse Chaine.Chars(I) = "\"c Then
				Chaine.Remove(I, 1)
			End If
		Next
		Return Chaine.ToString()
	End Function
	''' <summary>
	''' Extraire un nombre entier à travers un texte
	''' </summary>
	''' <param name="Texte">Texte à analyser</param>
	''' <returns>Nombre entier extrait du texte ou 0 si aucun nombre trouvé</returns>
	''' <remarks>
	''' Néccessité d'utiliser cette fonction est le fait que la propriété "KeyCode" ou "KeyValue" de _
	''' "System.Windows.Forms.KeyEventArgs" ne donne pas le chiffre des touches du pavé numérique si _
	''' "Verr. Num." est activée
	''' </remarks>
	Public Shared Function StringToInteger(ByVal Texte As String) As Integer
		Dim I As Integer, Debut As Integer, Fin As Integer
		Dim Valeur As Integer
		' A failed TryParse sets Valeur to 0, and that value comes back when no digit is
		' found.
		If Int32.TryParse(Texte, Valeur) = False Then
			' Extraire le chiffre de la chaine
			Debut = -1 : Fin = -1
			' Only the first run of ASCII digits is read, with no sign: "NumPad7" gives 7,
			' "F12" gives 12.
			For I = 0 To Texte.Length - 1
				If Texte.Chars(I) >= "0"c AndAlso Texte.Chars(I) <= "9"c Then
					' Déterminer strictement la position de la zone contenant des chiffres
					If Debut = -1 Then
						Debut = I
					End If
					Fin = I
				ElseIf Debut <> -1 Then
					' Une zone de chiffres a été détectée, ignorer les suivants
					Exit For
				End If
			Next
			If Debut <> -1 Then
				' A run too long for Int32 fails to parse and gives 0.
				Int32.TryParse(Texte.Substring(Debut, Fin - Debut + 1), Valeur)
			End If
		End If
		Return Valeur
	End Function
End Class
