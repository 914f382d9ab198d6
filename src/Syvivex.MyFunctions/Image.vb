Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.IO

Imports System.Xml.Serialization
Imports Syvivex.MyTrace

#Region "Types des images"
''' <summary>
''' With XmlSerializer, Source is skipped and the bitmap travels as Base64 PNG in the "Data"
''' element. The public fields are serialized as they are.
''' </summary>
<Serializable()> _
Public Class Image
    'Données de l'image sauvegardée lorsqu'elle est modifiable.
    Private _Source As Bitmap
    Public Coordonnees As PointF
    Public Taille As Size
    Public Resolution As Integer
    Public ModeImage As Integer 'Transformation de l'image.
    Public Chemin As String 'Fichier de l'image.

    <XmlIgnore()> _
    Public Property Source() As Bitmap
        Get
            Return _Source
        End Get
        Set(ByVal value As Bitmap)
            _Source = value
        End Set
    End Property

    'Conversion de la source en String Base64.
    <XmlElement("Data")> _
    Public Property SourceBase64String() As String
        Get
            ' A Nothing source makes ConvertirByte return Nothing, so ToBase64String throws
            ' and the getter returns Nothing.
            Dim Resultat As String

            Try
                Resultat = Convert.ToBase64String(ConvertirByte(_Source, ImageFormat.Png))
            Catch ex As Exception
                Resultat = Nothing
            End Try

            Return Resultat
        End Get
        Set(ByVal value As String)
            ' ConvertirBitmap returns a bitmap that no longer depends on its stream, and the
            ' result is copied once more. Invalid Base64 or image data leaves Source as Nothing.
            Try
                'Convertir le résultat en Byte() et ensuite en Bitmap.
                Dim ResultatBitmap As Bitmap = ConvertirBitmap(Convert.FromBase64String(value))

                'Modifier la source sans disposer le Bitmap de destination...
                _Source = New Bitmap(ResultatBitmap)

                'Disposer après modification.
                ResultatBitmap.Dispose()
            Catch ex As Exception
                _Source = Nothing
            End Try
        End Set
    End Property

    'Initialisations.
    'Constructeur par défaut pour la serialisation !!!
    Public Sub New()
        ' Resolution defaults to 96 dpi.
        _Source = Nothing
        Chemin = ""
        ModeImage = 4 'Image centrée, rétracter seulement.
        Taille = Size.Empty
        Coordonnees = PointF.Empty
        Resolution = 96
    End Sub

    Public Sub New(ByVal Fichier As String)
        'Initialisation par défaut.
        Me.New()

        ' Lire returns Nothing for a missing or unreadable file; Chemin, Taille and Resolution
        ' then keep their defaults.
        Source = Image.Lire(Fichier)
        If Source IsNot Nothing Then
            Chemin = Fichier

            Taille = Source.Size
            ' Only the horizontal resolution is kept; the vertical one is not stored.
            Resolution = CInt(Source.HorizontalResolution)
        End If
    End Sub

    'Fonctions.
    Public Function Clone() As Image
        'Importer les propriétés par défaut et effectuer un clone de l'image.
        Dim ResultatImage As Image = CType(MemberwiseClone(), Image)
        ' MemberwiseClone shares the Bitmap reference, so Source is cloned separately. Source
        ' must not be Nothing here.
        ResultatImage.Source = CType(Source.Clone(), Bitmap)
        Return (ResultatImage)
    End Function

    'Retourner le format en fonction de l'extentsion.
    Private Function ObtenirFormatImage(ByVal Fichier As String) As ImageFormat
        ' An unknown or missing extension falls back to PNG.
        Select Case Path.GetExtension(Fichier).ToLowerInvariant()
            Case ".jpg", ".jpeg"
                Return (ImageFormat.Jpeg)
            Case ".bmp"
                Return (ImageFormat.Bmp)
            Case ".gif"
                Return (ImageFormat.Gif)
            Case Else
                Return (ImageFormat.Png)
        End Select
    End Function

#Region "Convertir des images"
    ''' <summary>
    ''' Returns Nothing when Image is Nothing.
    ''' </summary>
    Public Shared Function ConvertirByte(ByVal Image As Bitmap, ByVal FormatImage As ImageFormat) As Byte()
        Dim Resultat() As Byte
        If Image IsNot Nothing Then
            Using Memoire As New MemoryStream
                Image.Save(Memoire, FormatImage)
                Resultat = Memoire.ToArray
            End Using
        Else
            Return Nothing
        End If
        Return Resultat
    End Function

    ''' <summary>
    ''' The stream is closed on return, so the bitmap must be copied before use, as
    ''' SourceBase64String does.
    ''' </summary>
    Public Shared Function ConvertirBitmap(ByVal Octets() As Byte) As Bitmap
        Dim Resultat As Bitmap
        Using Memoire As New MemoryStream(Octets)
            ' GDI+ needs the stream for the bitmap's lifetime, so the copy is made before it closes.
            Using Original As New Bitmap(Memoire)
                Resultat = New Bitmap(Original)
            End Using
        End Using
        Return Resultat
    End Function
#End Region

#Region "Ecrire/lire les images."
    Public Shared Sub Ecrire(ByVal Fichier As String, ByVal Image As Bitmap, ByVal FormatImage As ImageFormat)
        If Image IsNot Nothing Then
            Image.Save(Fichier, FormatImage)
        End If
    End Sub

    Public Shared Function Lire(ByVal Fichier As String) As Bitmap
        Try
            If System.IO.File.Exists(Fichier) Then
                ' Copying and then disposing the original releases the lock GDI+ keeps on the
                ' file, so the file can later be overwritten or deleted.
                Dim Original As Bitmap = New Bitmap(Fichier)
                Dim ImageTemp As New Bitmap(Original)
                Original.Dispose()
                Return (ImageTemp)
            End If
        Catch ex As Exception
            TraceApp.Ecrire(ex)
        End Try

        'En cas d'erreur ou de non existance.
        Return Nothing
    End Function
#End Region

#Region "Dimensions."
    'Retourner la taille de l'image à partir de la résolution.
    Public Shared Function ObtenirTaillePixel(ByVal Resolution As Integer, ByVal TailleImpression As SizeF, ByVal UniteCm As Boolean) As Size
        ' Pixels equal dpi times inches, with centimetres first divided by 2.54. For example,
        ' 300 dpi over 10 cm gives 3.937 in, which is 1181 px.
        Dim Echelle As Single
        If UniteCm Then
            Echelle = 2.54!
        Else
            Echelle = 1!
        End If
        Return New Size(CInt(Resolution * (TailleImpression.Width / Echelle)), CInt(Resolution * (TailleImpression.Height / Echelle)))
    End Function

    'Retourner la taille de l'impression à partir de la résolution.
    Public Shared Function ObtenirTailleImpression(ByVal Resolution As Integer, ByVal TaillePixel As Size, ByVal UniteCm As Boolean) As SizeF
        ' Inverse of ObtenirTaillePixel. For example, 1181 px at 300 dpi gives 3.937 in, which
        ' is 10.0 cm.
        Dim Echelle As Single
        If UniteCm Then
            Echelle = 2.54!
        Else
            Echelle = 1!
        End If
        Return New SizeF(CSng(TaillePixel.Width / Resolution * Echelle), CSng(TaillePixel.Height / Resolution * Echelle))
    End Function

    'Retourner la résolution de l'image à partir de la taille de l'impression.
    Public Shared Function ObtenirResolution(ByVal TaillePixel As Size, ByVal TailleImpression As SizeF, ByVal UniteCm As Boolean) As Integer
        ' Only the width is used. For example, 1181 px over 10 cm gives 300 dpi. A zero print
        ' width makes CInt throw OverflowException.
        Dim Echelle As Single
        If UniteCm Then
            Echelle = 2.54!
        Else
            Echelle = 1!
        End If
        Return CInt(TaillePixel.Width / (TailleImpression.Width / Echelle))
    End Function
#End Region

#Region "Redimensionner."
    'Redimensionner l'image. préciser s'il faut respecter les proportions et/ou la qualité.
    Public Shared Function Redimensionner(ByVal Image As Bitmap, ByVal Dimension As Size, Optional ByVal ConserverProportions As Boolean = True, Optional ByVal HauteQualite As Boolean = True) As Bitmap
        ' Fits the image inside Dimension without enlarging it. The larger source-to-target
        ' ratio decides the scale. For example, 800×600 into 400×400 gives ratios 2 and 1.5,
        ' so the result is 400×300.
        If ConserverProportions Then 'Récupérer les dimensions selon les proportions.
            Dim RatioX As Single = CSng(Image.Width / Dimension.Width)
            Dim RatioY As Single = CSng(Image.Height / Dimension.Height)

            If RatioX > 1 OrElse RatioY > 1 Then 'si l'image à des dimensions supérieures aux nouvelles.
                If RatioX >= RatioY Then 'Si ratio X largeur est supérieur au ratio Y hauteur.
                    Dimension.Width = CInt(Image.Width / RatioX)
                    Dimension.Height = CInt(Image.Height / RatioX)
                Else
                    Dimension.Width = CInt(Image.Width / RatioY)
                    Dimension.Height = CInt(Image.Height / RatioY)
                End If
            Else 'Si l'image à les mêmes dimensions.
                ' Also reached when the image is smaller than the target on both sides, so its
                ' original size is kept.
                Dimension = Image.Size
            End If
        End If

        'Créer le Bitmap et les graphics.
        Dim Resultat As New Bitmap(Dimension.Width, Dimension.Height, PixelFormat.Format24bppRgb)
        Resultat.MakeTransparent()
        Dim Graphics As Graphics = Graphics.FromImage(Resultat)

        If HauteQualite Then 'Paramétrer des paramètres pour une haute qualité (redimensionner).
            Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            Graphics.SmoothingMode = SmoothingMode.HighQuality
            Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
            Graphics.CompositingQuality = CompositingQuality.HighQuality
        End If

        'Créer le Graphics et dimensionner l'image.
        Graphics.DrawImage(Image, 0, 0, Resultat.Width, Resultat.Height)

        'Disposer le graphics.
        Graphics.Dispose()
        Return Resultat
    End Function
#End Region

#Region "Format d'image."
    'si la couleur de fond contraste à obtenir est soit noire ou blanche, donc déterminer si elle est blanche.
    Public Shared Function CouleurContrasteEstBlanche(ByVal Couleur As Color) As Boolean
        'Utilisation de la perception.
        Dim LuminositePercue As Double = (Couleur.R * 0.3) + (Couleur.G * 0.59) + (Couleur.B * 0.11)
        ' The weighted sum ranges from 0 to 255. A value of 128 or less counts as a dark
        ' colour, which calls for white. For example, pure red gives 76.5, so white.
        If LuminositePercue <= 128 Then
            Return True 'Blanche
        Else
            Return False 'Noire
        End If
    End Function

    ''' <summary>
    ''' Each output channel is 0.3 R + 0.59 G + 0.11 B, using the same weights as
    ''' CouleurContrasteEstBlanche, and alpha passes through unchanged. The result uses the
    ''' default 32 bpp ARGB format.
    ''' </summary>
    Public Shared Function ConvertirNiveauGris(ByVal Image As System.Drawing.Image) As Bitmap
        Dim Resultat As New Bitmap(Image.Width, Image.Height)
        Dim Graphics As Graphics = Graphics.FromImage(Resultat)

        Dim MatrixColor As New ColorMatrix(New Single()() _
        {New Single() {0.3F, 0.3F, 0.3F, 0, 0}, _
        New Single() {0.59F, 0.59F, 0.59F, 0, 0}, _
        New Single() {0.11F, 0.11F, 0.11F, 0, 0}, _
        New Single() {0, 0, 0, 1, 0}, _
        New Single() {0, 0, 0, 0, 1}})

        Dim Attributes As New ImageAttributes
        Attributes.SetColorMatrix(MatrixColor)
        ' The source and destination rectangles are the same size in pixels, so no scaling
        ' takes place.
        Graphics.DrawImage(Image, New Rectangle(0, 0, Image.Width, Image.Height), 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel, Attributes)
        Attributes.Dispose()

        Graphics.Dispose()

        Return Resultat
    End Function
#End Region
End Class
#End Region
