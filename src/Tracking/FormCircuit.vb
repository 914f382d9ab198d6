' Lists the circuit XML files of one folder in a dialog and, depending on the action fixed at
' construction, lets the user open one, save under a name, or delete one. The constructor stores
' the folder and action, sets captions and the combo style for that action, then fills the list.
' Choosing an entry loads that file into the preview control and shows whether it runs clockwise.
' For open and save, OK puts the full path in Fichier and closes with OK, leaving the actual
' reading or writing to the caller. For delete, the dialog removes the file itself and stays open.
Imports System.IO
Imports Syvivex
Imports Syvivex.MyControls
Imports Syvivex.MyFunctions
Public Class FormCircuit
    Public Enum EnumAction As Integer
        Ouvrir = 0
        Enregistrer = 1
        Supprimer = 2
    End Enum

    Private _RepertoireCircuit As String
    Private _Action As EnumAction
    ''' <summary>
    ''' Full path chosen on OK. In delete mode it is also set when the user declines, so callers
    ''' should read it only after a DialogResult of OK.
    ''' </summary>
    Friend Fichier As String

    ''' <summary>
    ''' Order matters: controls must exist and _Action must be set before captions are chosen.
    ''' LireDonnees runs last because selecting index 0 fires the preview handler, which needs
    ''' _RepertoireCircuit.
    ''' </summary>
    Public Sub New(ByVal RepertoireCircuit As String, ByVal Action As EnumAction)
        Me.InitializeComponent()
        _RepertoireCircuit = RepertoireCircuit
        _Action = Action
        AfficherTexteCulture()
        LireDonnees()
    End Sub

    Private Sub AfficherTexteCulture()
        Select Case _Action
            Case EnumAction.Ouvrir
                Me.Text = My.Resources.lang.Ouvrir
                btOK.Text = My.Resources.lang.Ouvrir
                btAnnuler.Text = My.Resources.lang.Annuler
                cldCircuit.DropDownStyle = ComboBoxStyle.DropDownList

            Case EnumAction.Enregistrer
                Me.Text = My.Resources.lang.EnregistrerSous
                btOK.Text = My.Resources.lang.Enregistrer
                btAnnuler.Text = My.Resources.lang.Annuler
                ' Only save mode gets an editable box, so a new name can be typed. The other modes
                ' restrict the choice to existing files.
                cldCircuit.DropDownStyle = ComboBoxStyle.DropDown
                cldCircuit.AutoCompleteMode = AutoCompleteMode.SuggestAppend

            Case EnumAction.Supprimer
                Me.Text = My.Resources.lang.Supprimer
                btOK.Text = My.Resources.lang.Supprimer
                btAnnuler.Text = My.Resources.lang.Fermer
                cldCircuit.DropDownStyle = ComboBoxStyle.DropDownList
        End Select

        lblSelectionnerCircuit.Text = My.Resources.lang.SelectionnerCircuit & " :"

        lblSensHoraire.Text = ""
    End Sub

    Private Sub LireDonnees()
        Dim i As Integer
        Dim Circuits As String()

        'les trier par ordre alphabétique
        Circuits = Directory.GetFiles(_RepertoireCircuit, "*.xml")
        Array.Sort(Circuits)

        cldCircuit.Items.Clear()

        'ajouter les circuits à la liste
        For i = 0 To Circuits.Length - 1
            cldCircuit.Items.Add(Path.GetFileNameWithoutExtension(Circuits(i)))
        Next

        'sélectonner le premier circuit
        If Circuits.Length > 0 Then
            ' This raises SelectedIndexChanged, which loads the first preview; an empty folder
            ' leaves no selection, an empty preview and a blank label.
            cldCircuit.SelectedIndex = 0
        Else
            ' An empty circuit replaces any previous preview, for example after deleting the last
            ' file in the folder.
            MonControlCircuit.AfficherCircuit(New CircuitControl.Circuit, False)
            lblSensHoraire.Text = ""
        End If

    End Sub

    Private Sub cldCircuit_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cldCircuit.SelectedIndexChanged
        If cldCircuit.SelectedIndex <> -1 Then
            ' The path is rebuilt from the displayed name, e.g. folder C:\C and entry Ovale give
            ' C:\C\Ovale.xml. A Nothing result falls back to a blank circuit so the preview still
            ' renders.
            Dim MonCircuit As CircuitControl.Circuit = SerialiserXml.Lire(_RepertoireCircuit & "\" & cldCircuit.Text & ".xml", GetType(CircuitControl.Circuit))

            If MonCircuit Is Nothing Then
                MonCircuit = New CircuitControl.Circuit
            End If
            MonControlCircuit.AfficherCircuit(MonCircuit, False)

            ' Read from the control after AfficherCircuit, not from MonCircuit.
            If MonControlCircuit.SensHoraire Then
                lblSensHoraire.Text = My.Resources.lang.SensHoraire & " : " & My.Resources.lang.Oui
            Else
                lblSensHoraire.Text = My.Resources.lang.SensHoraire & " : " & My.Resources.lang.Non
            End If
        End If
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btOK.Click
        Select Case _Action
            Case EnumAction.Ouvrir
                'charger le circuit
                If cldCircuit.Text <> "" Then
                    Fichier = _RepertoireCircuit & "\" & cldCircuit.Text & ".xml"
                    Me.DialogResult = DialogResult.OK
                End If

            Case EnumAction.Enregistrer
                ' The typed name is written back after ObtenirNomFichierValide, so the box shows
                ' the name actually used. An empty result ignores the click.
                cldCircuit.Text = MyFunctions.Fichier.ObtenirNomFichierValide(cldCircuit.Text)
                If cldCircuit.Text <> "" Then
                    'enregistrer le circuit

                    Fichier = _RepertoireCircuit & "\" & cldCircuit.Text & ".xml"

                    ' An existing file needs confirmation. Answering No keeps the dialog open so
                    ' another name can be typed.
                    If File.Exists(Fichier) Then
                        'si ecrase le fichier
                        If MessageBox.Show(My.Resources.lang.MsgEcraserCircuit & vbCrLf & My.Resources.lang.MsgEcraserCircuit2, My.Resources.lang.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                            Me.DialogResult = DialogResult.OK
                        End If
                    Else
                        Me.DialogResult = DialogResult.OK
                    End If
                End If

            Case EnumAction.Supprimer
                'supprimer le circuit
                Fichier = _RepertoireCircuit & "\" & cldCircuit.Text & ".xml"
                If MessageBox.Show(My.Resources.lang.MsgSupprimerCircuit, My.Resources.lang.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    Try
                        ' Failures are only logged. The list is reloaded either way to match the
                        ' disk, and no DialogResult is set, so several circuits can be deleted in
                        ' one session.
                        File.Delete(Fichier)
                    Catch ex As Exception
                        MyTrace.TraceApp.Ecrire(ex)
                    End Try
                End If
                LireDonnees()

        End Select
    End Sub
End Class
