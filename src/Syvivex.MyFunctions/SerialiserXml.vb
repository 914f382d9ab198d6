Imports System.IO
Imports System.Xml.Serialization
Public Class SerialiserXml
	''' <summary>
	''' Lire un objet depuis un fichier XML
	''' </summary>
	''' <param name="Fichier">Emplacement du fichier</param>
	''' <param name="Type">Type de l'objet à lire</param>
	''' <returns>Objet lu, ou Nothing si le fichier n'existe pas ou ne peut pas être lu</returns>
	Public Shared Function Lire(ByVal Fichier As String, ByVal Type As Type) As Object
		Dim FluxFichier As FileStream = Nothing
		' A missing file is not an error: the caller then builds its defaults.
		If File.Exists(Fichier) = False Then Return Nothing
		Try
			FluxFichier = New FileStream(Fichier, FileMode.Open, FileAccess.Read, FileShare.Read)
			Return New XmlSerializer(Type).Deserialize(FluxFichier)
		Catch ex As Exception
			' A corrupt file is logged and reads as Nothing.
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
			Return Nothing
		Finally
			If FluxFichier IsNot Nothing Then FluxFichier.Close()
		End Try
	End Function
	''' <summary>
	''' Ecrire un objet dans un fichier XML
	''' </summary>
	''' <param name="Fichier">Emplacement du fichier, remplacé s'il existe</param>
	''' <param name="Objet">Objet à écrire</param>
	Public Shared Sub Ecrire(ByVal Fichier As String, ByVal Objet As Object)
		Dim FluxFichier As FileStream = Nothing
		Try
			FluxFichier = New FileStream(Fichier, FileMode.Create, FileAccess.Write, FileShare.None)
			Call New XmlSerializer(Objet.GetType).Serialize(FluxFichier, Objet)
		Catch ex As Exception
			Syvivex.MyTrace.TraceApp.Ecrire(ex)
		Finally
			If FluxFichier IsNot Nothing Then FluxFichier.Close()
		End Try
	End Sub
End Class
