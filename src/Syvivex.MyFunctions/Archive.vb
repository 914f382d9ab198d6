Imports System.IO
Imports System.IO.Compression
Imports Syvivex
Public Class Archive
	''' <summary>
	''' Compresser un fichier
	''' </summary>
	''' <param name="FichierSource">Nom du fichier à compresser</param>
	''' <param name="FichierDestination">Nom du fichier compressé</param>
	''' <param name="TailleBuffer">Taille maximale allouée pour la transfert des données en mémoire vive</param>
	''' <returns>Compression réussie ou échouée</returns>
	Public Shared Function Compresser(ByVal FichierSource As String, ByVal FichierDestination As String, Optional ByVal TailleBuffer As Integer = 4096) As Boolean
		' Returns False after logging any error; a destination file already created keeps
		' whatever was written to it.
		Dim FluxFichierSource As FileStream = Nothing
		Dim FluxFichierDestination As FileStream = Nothing
		Dim FluxCompression As GZipStream = Nothing
		Dim TailleLecture As Integer
		' A TailleBuffer of 0 gives an empty buffer, so Read returns 0 at once and the
		' destination holds only an empty gzip stream.
		Dim Buffer((TailleBuffer - 1)) As Byte
		Try
			' The source opens first, so a missing source fails before FileMode.Create
			' truncates an existing destination.
			FluxFichierSource = New FileStream(FichierSource, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
			FluxFichierDestination = New FileStream(FichierDestination, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
			FluxCompression = New GZipStream(FluxFichierDestination, CompressionMode.Compress)
			Do
				' Read may return fewer bytes than asked; only 0 means the end of the source.
				TailleLecture = FluxFichierSource.Read(Buffer, 0, Buffer.Length)
				If TailleLecture <> 0 Then
					FluxCompression.Write(Buffer, 0, TailleLecture)
				End If
			Loop While TailleLecture <> 0
		Catch ex As Exception
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
			Return False
		Finally
			' The gzip stream closes first so its last block and trailer reach the file before
			' the file stream closes.
			If (FluxCompression IsNot Nothing) Then
				FluxCompression.Close()
			End If
			If (FluxFichierSource IsNot Nothing) Then
				FluxFichierSource.Close()
			End If
			If (FluxFichierDestination IsNot Nothing) Then
				FluxFichierDestination.Close()
			End If
		End Try
		Return True
	End Function
	''' <summary>
	''' Compresser un tableau d'octets
	''' </summary>
	''' <param name="Octets">Tableau d'octets à compresser</param>
	''' <returns>Contenu du tableau d'octets après compression</returns>
	Public Shared Function Compresser(ByVal Octets() As Byte) As Byte()
		' Returns Nothing after logging if Octets is Nothing or compression fails.
		Dim FluxOrigine As MemoryStream = Nothing
		Dim FluxCompression As GZipStream = Nothing
		Try
			FluxOrigine = New MemoryStream
			FluxCompression = New GZipStream(FluxOrigine, CompressionMode.Compress)
			FluxCompression.Write(Octets, 0, Octets.Length)
		Catch ex As Exception
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
			Return Nothing
		Finally
			If (FluxCompression IsNot Nothing) Then
				FluxCompression.Close()
			End If
			If (FluxOrigine IsNot Nothing) Then
				FluxOrigine.Close()
			End If
		End Try
		' The gzip stream has to be closed first to write its trailer; ToArray still works on
		' a closed MemoryStream.
		Return FluxOrigine.ToArray()
	End Function
	''' <summary>
	''' Décompresser un fichier
	''' </summary>
	''' <param name="FichierSource">Nom du fichier à décompresser</param>
	''' <param name="FichierDestination">Nom du fichier décompressé</param>
	''' <param name="TailleBuffer">Taille maximale allouée pour la transfert des données en mémoire vive</param>
	''' <returns>Décompression réussie ou échouée</returns>
	Public Shared Function Decompresser(ByVal FichierSource As String, ByVal FichierDestination As String, Optional ByVal TailleBuffer As Integer = 4096) As Boolean
		Dim FluxFichierDestination As FileStream = Nothing
		Dim FluxOrigine As FileStream = Nothing
		Dim FluxCompression As GZipStream = Nothing
		Dim TailleLecture As Integer
		Dim Buffer((TailleBuffer - 1)) As Byte
		Try
			FluxOrigine = New FileStream(FichierSource, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
			FluxCompression = New GZipStream(FluxOrigine, CompressionMode.Decompress)
			' As in Compresser, the destination opens last, so a missing source fails before
			' the destination is truncated.
			FluxFichierDestination = New FileStream(FichierDestination, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)
			Do
				TailleLecture = FluxCompression.Read(Buffer, 0, Buffer.Length)
				If TailleLecture <> 0 Then
					FluxFichierDestination.Write(Buffer, 0, TailleLecture)
				End If
			Loop While TailleLecture <> 0
		Catch ex As Exception
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
			Return False
		Finally
			If (FluxCompression IsNot Nothing) Then
				FluxCompression.Close()
			End If
			If (FluxOrigine IsNot Nothing) Then
				FluxOrigine.Close()
			End If
			If (FluxFichierDestination IsNot Nothing) Then
				FluxFichierDestination.Close()
			End If
		End Try
		Return True
	End Function
	''' <summary>
	''' Décompresser un tableau d'octets
	''' </summary>
	''' <param name="OctetsGzip">Tableau d'octets à décompresser</param>
	''' <returns>Contenu du tableau d'octets après décompression</returns>
	Public Shared Function Decompresser(ByVal OctetsGzip() As Byte) As Byte()
		Dim FluxOrigine As MemoryStream = Nothing
		Dim FluxCompression As GZipStream = Nothing
		Dim Octets() As Byte = Nothing
		Dim TailleOctets(3) As Byte
		Dim TailleLecture As Integer
		Try
			FluxOrigine = New MemoryStream(OctetsGzip)
			FluxCompression = New GZipStream(FluxOrigine, CompressionMode.Decompress)
			' The gzip trailer ends with the uncompressed size modulo 2^32 in four
			' little-endian bytes: 00 10 00 00 gives 4096.
			FluxOrigine.Position = FluxOrigine.Length - 4
			FluxOrigine.Read(TailleOctets, 0, 4)
			TailleLecture = BitConverter.ToInt32(TailleOctets, 0)
			' A size of 0 gives an empty array.
			ReDim Octets(TailleLecture - 1)
			' Rewind, because the gzip stream reads from the MemoryStream's current position.
			FluxOrigine.Position = 0
			' One read may return fewer bytes than asked, so read until the array is full.
			Dim Position As Integer = 0
			Do
				TailleLecture = FluxCompression.Read(Octets, Position, Octets.Length - Position)
				Position += TailleLecture
			Loop While TailleLecture <> 0 AndAlso Position < Octets.Length
		Catch ex As Exception
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
			Return Nothing
		Finally
			If (FluxCompression IsNot Nothing) Then
				FluxCompression.Close()
			End If
			If (FluxOrigine IsNot Nothing) Then
				FluxOrigine.Close()
			End If
		End Try
		Return Octets
	End Function
End Class
