Imports Tracking

''' <summary>
''' Outils > Options on FormMain's default instance (the one FormOptions reads), the dialog
''' filled and closed from inside its modal loop (Dialogue.Repondre).
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Both cases make the same three edits in the dialog and differ only in the button, so OK must
    ''' copy mode, port and position flag into MesParametres while Annuler must leave the values set
    ''' before Show; the two addresses, which the dialog never touches, stay the same either way.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Options_OK_applique_Annuler_laisse(ok As Boolean)
        Dim Principale As FormMain = Tracking.My.MyProject.Forms.FormMain
        Try
            With Principale.MesParametres
                .ModeSuiviVehicule = False
                .AdresseIp = "127.0.0.1"
                .AdresseIp2 = "0.0.0.0"
                .Port = 14000
                .AfficherPositionVehicules = True
            End With
            Principale.Show()

            ' The answer is registered before the menu click so that it runs once the modal
            ' FormOptions is open; the asserts below therefore see the settings as the dialog left
            ' them.
            Dialogue.Repondre(
                Sub(Fenetre)
                    Dim Options = CType(Fenetre, FormOptions)
                    Options.rbModeSuiviVehicule.Checked = True
                    Options.numPort.Value = 14001
                    Options.chkPositionVehicules.Checked = False
                    If ok Then Options.btOK.PerformClick() Else Options.btAnnuler.PerformClick()
                End Sub)
            Principale.tsmiOptions.PerformClick()

            With Principale.MesParametres
                Assert.Equal(ok, .ModeSuiviVehicule)
                Assert.Equal(If(ok, 14001, 14000), .Port)
                Assert.Equal(Not ok, .AfficherPositionVehicules)
                Assert.Equal("127.0.0.1", .AdresseIp)
                Assert.Equal("0.0.0.0", .AdresseIp2)
            End With
            ' The drawing toolbar belongs to circuit-creation mode only.
            Assert.Equal(Not ok, Principale.tsMenuDessin.Visible)
        Finally
            ' Setting the default instance to Nothing makes the next access create a fresh
            ' FormMain, so the next test that uses it does not inherit these settings.
            Tracking.My.MyProject.Forms.FormMain = Nothing
        End Try
    End Sub

End Class
