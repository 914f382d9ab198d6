Imports System.Text
''' <summary>
''' Calcule un CRC16 d'un texte ou une partie d'un tableau d'octets à partir d'un polynôme et d'une clé de départ
''' Par convention, appeler cette classe comme ceci :
'''		Syvivex.MyFunctions.CRC.CalculerCrc(.....)
''' </summary>
Public Class CRC
	''' <summary>
	''' Calculer un CRC 16 bits d'un texte en un CRC 16 bits
	''' </summary>
	''' <param name="Chaine">Texte d'octet à calculer</param>
	''' <param name="Polynome">Polynôme en représentation directe</param>
	''' <param name="Initialisation">Clé de départ du CRC du polygône : pas de conversion entre les représentations direct et inverse</param>
	''' <param name="IndexDebut">Index du premier octet à calculer du tableau d'octets</param>
	''' <param name="IndexFin">Index du dernier octet à calculer du tableau d'octets</param>
	''' <returns>CRC 16 bits calculé</returns>
	Public Shared Function CalculerCrc(ByVal Chaine As String, ByVal Polynome As UInt32, ByVal Initialisation As UInt32, Optional ByVal IndexDebut As Integer = -1, Optional ByVal IndexFin As Integer = -1) As UInt32
		' Code page 1252 gives one byte per character, so IndexDebut and IndexFin count
		' characters. Characters outside it are encoded as "?".
		Return CalculerCrc(System.Text.Encoding.GetEncoding(1252).GetBytes(Chaine), Polynome, Initialisation, IndexDebut, IndexFin)
	End Function
	''' <summary>
	''' Calculer un CRC 16 bits d'un bloc d'octets en un CRC 16 bits
	''' </summary>
	''' <param name="Donnees">Tableau d'octets à calculer</param>
	''' <param name="Polynome">Polynôme en représentation directe</param>
	''' <param name="Initialisation">Clé de départ du CRC du polygône : pas de conversion entre les représentations direct et inverse</param>
	''' <param name="IndexDebut">Index du premier octet à calculer du tableau d'octets</param>
	''' <param name="IndexFin">Index du dernier octet à calculer du tableau d'octets</param>
	''' <returns>CRC 16 bits calculé</returns>
	Public Shared Function CalculerCrc(ByVal Donnees() As Byte, ByVal Polynome As UInt32, ByVal Initialisation As UInt32, Optional ByVal IndexDebut As Integer = -1, Optional ByVal IndexFin As Integer = -1) As UInt32
		Dim CRC16 As UInt32, i As Integer, j As Integer, Octet As UInt32

		' -1 selects the first or last byte, and IndexFin is inclusive. An empty array with
		' the defaults runs no loop and returns Initialisation masked to 16 bits.
		If IndexDebut = -1 Then IndexDebut = 0
		If IndexFin = -1 Then IndexFin = Donnees.Length - 1

		CRC16 = Initialisation And &HFFFFUL
		For i = IndexDebut To IndexFin
			Octet = Donnees(i)
			' Décalage vers le bit poids fort
			CRC16 = CRC16 Xor (Octet << 8)
			For j = 0 To 7
				If (CRC16 And &H8000UL) <> 0 Then
					' Polynome is the 16-bit form without the x^16 term, which the mask below
					' drops. Polynome &H1021 with Initialisation &HFFFF over "123456789" gives
					' &H29B1.
					CRC16 = (CRC16 << 1) Xor Polynome
				Else
					CRC16 <<= 1
				End If
				' Garder la valeur sur 16 bits
				CRC16 = CRC16 And &HFFFFUL
			Next
		Next

		Return CRC16 And &HFFFFUL
	End Function
	''' <summary>
	''' Calculer un CRC 16 bits d'un texte en un CRC 16 bits à partir d'un polynôme inverse
	''' </summary>
	''' <param name="Chaine">Texte d'octet à calculer</param>
	''' <param name="Polynome">Polynôme inversé : 0x1021 donnera 0x8408</param>
	''' <param name="Initialisation">Clé de départ du CRC du polygône : pas de conversion entre les représentations direct et inverse</param>
	''' <param name="IndexDebut">Index du premier octet à calculer du tableau d'octets</param>
	''' <param name="IndexFin">Index du dernier octet à calculer du tableau d'octets</param>
	''' <returns>CRC 16 bits calculé</returns>
	''' <remarks>NOTE : La constante doit être le polygône inverse</remarks>
	Public Shared Function CalculerCrcInverser(ByVal Chaine As String, ByVal Polynome As UInt32, ByVal Initialisation As UInt32, Optional ByVal IndexDebut As Integer = -1, Optional ByVal IndexFin As Integer = -1) As UInt32
		Return CalculerCrcInverser(System.Text.Encoding.GetEncoding(1252).GetBytes(Chaine), Polynome, Initialisation, IndexDebut, IndexFin)
	End Function
	''' <summary>
	''' Calculer un CRC 16 bits d'un bloc d'octets en un CRC 16 bits à partir d'un polynôme inverse
	''' </summary>
	''' <param name="Donnees">Tableau d'octets à calculer</param>
	''' <param name="Polynome">Polynôme inversé : 0x1021 donnera 0x8408</param>
	''' <param name="Initialisation">Clé de départ du CRC du polygône : pas de conversion entre les représentations direct et inverse</param>
	''' <param name="IndexDebut">Index du premier octet à calculer du tableau d'octets</param>
	''' <param name="IndexFin">Index du dernier octet à calculer du tableau d'octets</param>
	''' <returns>CRC 16 bits calculé</returns>
	''' <remarks>NOTE : La constante doit être le polygône inverse</remarks>
	Public Shared Function CalculerCrcInverser(ByVal Donnees() As Byte, ByVal Polynome As UInt32, ByVal Initialisation As UInt32, Optional ByVal IndexDebut As Integer = -1, Optional ByVal IndexFin As Integer = -1) As UInt32
		Dim CRC16 As UInt32, i As Integer, j As Integer

		If IndexDebut = -1 Then IndexDebut = 0
		If IndexFin = -1 Then IndexFin = Donnees.Length - 1

		' CRC Inverse
		CRC16 = Initialisation And &HFFFFUL
		For i = IndexDebut To IndexFin
			' In the inverse form each byte enters the low 8 bits and the register shifts
			' right.
			CRC16 = CRC16 Xor Donnees(i)
			For j = 0 To 7
				If (CRC16 And 1UL) <> 0 Then
					' No mask runs inside this loop, so Polynome must fit in 16 bits. Polynome
					' &H8408 with Initialisation 0 over "123456789" gives &H2189.
					CRC16 = (CRC16 >> 1) Xor Polynome
				Else
					CRC16 >>= 1
				End If
			Next
		Next

		Return CRC16 And &HFFFFUL
	End Function
End Class
