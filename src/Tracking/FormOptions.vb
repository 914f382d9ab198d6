''' <summary>
''' Options dialog that edits the settings object held by the main form's MesParametres. The
''' constructor fills in the localized captions and then copies every setting into the controls. The
''' settings are written back only when OK is clicked, so closing the dialog any other way leaves
''' them unchanged. An empty folder box is saved as the matching default path constant, so the clear
''' buttons effectively mean "use the default".
''' </summary>
Public Class FormOptions

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        AfficherTexteCulture()

        ' This must run after InitializeComponent, because it writes into controls that the
        ' designer code creates.
        LireDonnees()

    End Sub

    Private Sub AfficherTexteCulture()
        Me.Text = My.Resources.lang.Options
        cgModeLogiciel.Text = My.Resources.lang.ModeLogiciel
        rbModeCreationCircuit.Text = My.Resources.lang.ModeCreationCircuit
        rbModeSuiviVehicule.Text = My.Resources.lang.ModeSuiviVehicules
        lblAdresseIp.Text = My.Resources.lang.AdresseIp & " :"
        lblPort.Text = My.Resources.lang.Port & " :"
        lblAdresseIp2.Text = My.Resources.lang.AdresseIp & " :"
        lblPort2.Text = My.Resources.lang.Port & " :"
        chkAfficherDrapeauxSecteurs.Text = My.Resources.lang.AfficherDrapeauxSecteurs
        chkPositionVehicules.Text = My.Resources.lang.AfficherPositionVehicules
        cgCheminRepertoires.Text = My.Resources.lang.CheminRepertoires
        lblSelectionnerRepertoireCircuits.Text = My.Resources.lang.SelectionnerRepertoiresCircuits & " :"
        lblSelectionnerRepertoireLog.Text = My.Resources.lang.SelectionnerRepertoiresLog & " :"
        btOK.Text = My.Resources.lang.OK
        btAnnuler.Text = My.Resources.lang.Annuler
    End Sub

    Private Sub LireDonnees()
        With My.Forms.FormMain.MesParametres
            rbModeCreationCircuit.Checked = Not .ModeSuiviVehicule
            rbModeSuiviVehicule.Checked = .ModeSuiviVehicule
            pModeSuiviVehicule.Enabled = .ModeSuiviVehicule
            ' IPAddress.Parse throws a FormatException if the stored text is not a valid address,
            ' which makes the constructor fail.
            cipAdresseIp.Value = System.Net.IPAddress.Parse(.AdresseIp)
            ' NumericUpDown.Value throws an ArgumentOutOfRangeException when the stored port is
            ' outside the control's Minimum and Maximum.
            numPort.Value = .Port
            cipAdresseIp2.Value = System.Net.IPAddress.Parse(.AdresseIp2)
            numPort2.Value = .Port2
            chkAfficherDrapeauxSecteurs.Checked = .AfficherDrapeauxSecteurs
            chkPositionVehicules.Checked = .AfficherPositionVehicules

            txtRepertoireCircuits.Text = .RepertoireCircuits
            txtRepertoireLog.Text = .RepertoireLogs
        End With
    End Sub

    Private Sub EcrireDonnees()
        With My.Forms.FormMain.MesParametres
            .ModeSuiviVehicule = rbModeSuiviVehicule.Checked
            .AdresseIp = cipAdresseIp.Value.ToString
            ' The control holds a Decimal, which CInt converts to an Integer (for example 5000D
            ' becomes 5000).
            .Port = CInt(numPort.Value)
            .AdresseIp2 = cipAdresseIp2.Value.ToString
            .Port2 = CInt(numPort2.Value)
            .AfficherDrapeauxSecteurs = chkAfficherDrapeauxSecteurs.Checked
            .AfficherPositionVehicules = chkPositionVehicules.Checked
            .RepertoireCircuits = txtRepertoireCircuits.Text
            ' An empty box, such as one emptied by the clear button, falls back to the default
            ' folder.
            If .RepertoireCircuits = "" Then
                .RepertoireCircuits = Parametres.REPERTOIRE_CIRCUITS
            End If
            .RepertoireLogs = txtRepertoireLog.Text
            If .RepertoireLogs = "" Then
                .RepertoireLogs = Parametres.REPERTOIRE_LOGS
            End If
        End With
    End Sub

    Private Sub btRepertoireCircuits_Click(sender As System.Object, e As System.EventArgs) Handles btRepertoireCircuits.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRepertoireCircuits.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btRepertoireCircuitsSupprimer_Click(sender As System.Object, e As System.EventArgs) Handles btRepertoireCircuitsSupprimer.Click
        txtRepertoireCircuits.Text = ""
    End Sub

    Private Sub btRepertoireLog_Click(sender As System.Object, e As System.EventArgs) Handles btRepertoireLog.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtRepertoireLog.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btRepertoireLogSupprimer_Click(sender As System.Object, e As System.EventArgs) Handles btRepertoireLogSupprimer.Click
        txtRepertoireLog.Text = ""
    End Sub

    Private Sub btOK_Click(sender As Object, e As System.EventArgs) Handles btOK.Click
        EcrireDonnees()
        ' Setting DialogResult on a form shown with ShowDialog hides the form and returns OK to
        ' the caller. The settings have already been saved by this point.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub rbModeCreationCircuit_CheckedChanged(sender As Object, e As EventArgs) Handles rbModeCreationCircuit.CheckedChanged
        ' CheckedChanged fires on both checking and unchecking, so this single handler re-enables
        ' or disables the vehicle-tracking panel whichever way the mode switches.
        pModeSuiviVehicule.Enabled = Not rbModeCreationCircuit.Checked
    End Sub
End Class
