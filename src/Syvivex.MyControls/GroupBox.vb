''' <summary>
''' Container with a frame and a title: Image, then Text in TextFont and TextColor, on the top
''' edge of the frame. Child controls are placed inside Padding as in any panel.
''' </summary>
Public Class GroupBox
    Inherits Panel

#Region "Variables"

    ' Déclaration des variables
    Private _Image As Image
    Private _TextFont As Font = SystemFonts.DefaultFont
    Private _TextColor As Color = SystemColors.ControlText

    Private Const MARGE_TITRE As Integer = 6

#End Region

#Region "Constructeur"

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

#End Region

#Region "Propriétés"

    Public Property Image As Image
        Get
            Return _Image
        End Get
        Set(value As Image)
            _Image = value
            Invalidate()
        End Set
    End Property

    Public Property TextFont As Font
        Get
            Return _TextFont
        End Get
        Set(value As Font)
            _TextFont = value
            Invalidate()
        End Set
    End Property

    Public Property TextColor As Color
        Get
            Return _TextColor
        End Get
        Set(value As Color)
            _TextColor = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    Public Shadows Property DoubleBuffered As Boolean
        Get
            Return MyBase.DoubleBuffered
        End Get
        Set(value As Boolean)
            MyBase.DoubleBuffered = value
        End Set
    End Property

#End Region

#Region "Méthodes"

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        Invalidate()
    End Sub

    ''' <summary>
    ''' The title band is as high as the image or the text, whichever is taller; the frame's top
    ''' edge runs through its middle and is broken behind the image and the text.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim TailleTexte As Size = TextRenderer.MeasureText(e.Graphics, Text, _TextFont)
        Dim HauteurTitre As Integer = Math.Max(TailleTexte.Height, If(_Image Is Nothing, 0, _Image.Height))
        Dim MilieuTitre As Integer = HauteurTitre \ 2

        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, MilieuTitre, ClientSize.Width, ClientSize.Height - MilieuTitre), Border3DStyle.Etched)

        Dim X As Integer = MARGE_TITRE
        Dim LargeurTitre As Integer = TailleTexte.Width + If(_Image Is Nothing, 0, _Image.Width + 2)
        Using Fond As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(Fond, X, 0, LargeurTitre, HauteurTitre)
        End Using
        If _Image IsNot Nothing Then
            e.Graphics.DrawImage(_Image, X, (HauteurTitre - _Image.Height) \ 2, _Image.Width, _Image.Height)
            X += _Image.Width + 2
        End If
        TextRenderer.DrawText(e.Graphics, Text, _TextFont, New Point(X, (HauteurTitre - TailleTexte.Height) \ 2), _TextColor)
    End Sub

#End Region

End Class
