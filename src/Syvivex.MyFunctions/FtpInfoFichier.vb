' Holds one entry of a remote directory listing: its name, its directory with a trailing slash,
' their concatenation, and a size read from detailed listings. All of these are derived once in
' the constructor.
Option Explicit On
Option Strict On

Public Class FtpInfoFichier
    Private _NomFichier As String
    Private _Repertoire As String
    Private _FichierComplet As String
    Private _Taille As Long

    Public ReadOnly Property NomFichier() As String
        Get
            Return _NomFichier
        End Get
    End Property

    Public ReadOnly Property Repertoire() As String
        Get
            Return _Repertoire
        End Get
    End Property

    Public ReadOnly Property FichierComplet() As String
        Get
            Return _FichierComplet
        End Get
    End Property

    Public ReadOnly Property Taille() As Long
        Get
            Return _Taille
        End Get
    End Property

    ''' <summary>
    ''' A line of more than eight tokens is read as a Unix long listing: with nine tokens whose
    ''' fifth is 1234 and ninth is a.txt, the size is 1234 and the name a.txt. Shorter lines give
    ''' the first token as the name and size 0.
    ''' </summary>
    Public Sub New(ByVal RepertoireDistant As String, ByVal ReponseServeur As String)
        Dim StringInfos() As String = ReponseServeur.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

        If StringInfos.Length > 8 Then
            Long.TryParse(StringInfos(4), _Taille)
            _NomFichier = StringInfos(8)
        Else
            _NomFichier = StringInfos(0)
        End If

        If Not RepertoireDistant.EndsWith("/") Then
            _Repertoire = RepertoireDistant & "/"
        Else
            _Repertoire = RepertoireDistant
        End If

        _FichierComplet = _Repertoire & _NomFichier
    End Sub
End Class
