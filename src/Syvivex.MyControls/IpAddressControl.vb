''' <summary>
''' IPv4 address field: four number boxes of 0 to 255 separated by dots. Value gives and takes the
''' address; Text gives and takes its four-field form ("000 . 000 . 000 . 000").
''' </summary>
Public Class IpAddressControl
    Inherits UserControl

#Region "Variables"

    ' Déclaration des variables
    Private _MesChamps(3) As TextBox
    Private _InterceptArrowKeys As Boolean = True

    Private Const SEPARATEUR As String = "."

#End Region

#Region "Constructeur"

    Public Sub New()
        MyBase.BackColor = SystemColors.Window
        MyBase.BorderStyle = Windows.Forms.BorderStyle.Fixed3D

        For i As Integer = 0 To 3
            Dim Champ As New TextBox
            Champ.BorderStyle = Windows.Forms.BorderStyle.None
            Champ.MaxLength = 3
            Champ.TextAlign = HorizontalAlignment.Center
            Champ.Text = "0"
            AddHandler Champ.KeyPress, AddressOf Champ_KeyPress
            AddHandler Champ.KeyDown, AddressOf Champ_KeyDown
            AddHandler Champ.TextChanged, AddressOf Champ_TextChanged
            AddHandler Champ.Leave, AddressOf Champ_Leave
            _MesChamps(i) = Champ
        Next
        ' Added together, once all four exist, since adding a control lays them all out.
        Controls.AddRange(_MesChamps)
    End Sub

#End Region

#Region "Propriétés"

    ''' <summary>
    ''' The address shown; an empty field counts as 0.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Value As System.Net.IPAddress
        Get
            Return System.Net.IPAddress.Parse(String.Join(SEPARATEUR, _MesChamps.Select(Function(c) ObtenirOctet(c).ToString)))
        End Get
        Set(value As System.Net.IPAddress)
            Dim Octets As Byte() = value.GetAddressBytes
            For i As Integer = 0 To 3
                _MesChamps(i).Text = Octets(i).ToString
            Next
        End Set
    End Property

    ''' <summary>
    ''' The four fields, each on three digits, separated by " . ". Setting it splits the text on
    ''' the dots and fills the fields in order.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return String.Join(" " & SEPARATEUR & " ", _MesChamps.Select(Function(c) ObtenirOctet(c).ToString("000")))
        End Get
        Set(value As String)
            Dim Parties As String() = If(value, "").Split(SEPARATEUR.Chars(0))
            For i As Integer = 0 To 3
                Dim Octet As Integer = 0
                If i < Parties.Length Then
                    Integer.TryParse(Parties(i).Trim, Octet)
                End If
                _MesChamps(i).Text = Math.Min(Math.Max(Octet, 0), 255).ToString
            Next
        End Set
    End Property

    ''' <summary>
    ''' When True, the Up and Down arrow keys raise or lower the field that has the focus by one.
    ''' </summary>
    Public Property InterceptArrowKeys As Boolean
        Get
            Return _InterceptArrowKeys
        End Get
        Set(value As Boolean)
            _InterceptArrowKeys = value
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

    Private Function ObtenirOctet(Champ As TextBox) As Integer
        Dim Octet As Integer = 0
        Integer.TryParse(Champ.Text, Octet)
        Return Math.Min(Octet, 255)
    End Function

    Private Sub SelectionnerChamp(Index As Integer)
        If Index >= 0 AndAlso Index <= 3 Then
            _MesChamps(Index).Focus()
            _MesChamps(Index).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Places the four fields across the client area, leaving room between them for the dots.
    ''' </summary>
    Protected Overrides Sub OnLayout(e As LayoutEventArgs)
        MyBase.OnLayout(e)
        Dim LargeurPoint As Integer = TextRenderer.MeasureText(SEPARATEUR, Font).Width
        Dim LargeurChamp As Integer = Math.Max((ClientSize.Width - 3 * LargeurPoint) \ 4, 0)
        For i As Integer = 0 To 3
            _MesChamps(i).Width = LargeurChamp
            _MesChamps(i).Location = New Point(i * (LargeurChamp + LargeurPoint), Math.Max((ClientSize.Height - _MesChamps(i).Height) \ 2, 0))
        Next
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim LargeurPoint As Integer = TextRenderer.MeasureText(SEPARATEUR, Font).Width
        For i As Integer = 0 To 2
            Dim Zone As New Rectangle(_MesChamps(i).Right, 0, LargeurPoint, ClientSize.Height)
            TextRenderer.DrawText(e.Graphics, SEPARATEUR, Font, Zone, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        Next
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        BackColor = If(Enabled, SystemColors.Window, SystemColors.Control)
    End Sub

#End Region

#Region "Evènements"

    Private Sub Champ_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim Champ As TextBox = DirectCast(sender, TextBox)
        Dim Index As Integer = Array.IndexOf(_MesChamps, Champ)
        If e.KeyChar = SEPARATEUR.Chars(0) OrElse e.KeyChar = " "c Then
            ' A dot moves on to the next field, as when typing an address.
            e.Handled = True
            If Champ.SelectionLength = 0 AndAlso Champ.Text <> "" Then
                SelectionnerChamp(Index + 1)
            End If
        ElseIf Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub Champ_KeyDown(sender As Object, e As KeyEventArgs)
        Dim Champ As TextBox = DirectCast(sender, TextBox)
        If _InterceptArrowKeys AndAlso (e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down) Then
            Dim Octet As Integer = ObtenirOctet(Champ) + If(e.KeyCode = Keys.Up, 1, -1)
            Champ.Text = Math.Min(Math.Max(Octet, 0), 255).ToString
            Champ.SelectAll()
            e.Handled = True
        End If
    End Sub

    Private Sub Champ_TextChanged(sender As Object, e As EventArgs)
        Dim Champ As TextBox = DirectCast(sender, TextBox)
        ' A third digit typed completes the field and moves on.
        If Champ.Focused AndAlso Champ.TextLength = 3 AndAlso Champ.SelectionStart = 3 Then
            SelectionnerChamp(Array.IndexOf(_MesChamps, Champ) + 1)
        End If
        OnTextChanged(EventArgs.Empty)
    End Sub

    Private Sub Champ_Leave(sender As Object, e As EventArgs)
        ' A number above 255 or an empty field is written back as the octet it stands for.
        Dim Champ As TextBox = DirectCast(sender, TextBox)
        Champ.Text = ObtenirOctet(Champ).ToString
    End Sub

#End Region

End Class
