<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.lblAdresseIp = New System.Windows.Forms.Label()
        Me.numPort = New System.Windows.Forms.NumericUpDown()
        Me.btAnnuler = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.lblSelectionnerRepertoireCircuits = New System.Windows.Forms.Label()
        Me.txtRepertoireCircuits = New System.Windows.Forms.TextBox()
        Me.rbModeCreationCircuit = New System.Windows.Forms.RadioButton()
        Me.rbModeSuiviVehicule = New System.Windows.Forms.RadioButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkAfficherDrapeauxSecteurs = New System.Windows.Forms.CheckBox()
        Me.cipAdresseIp = New Syvivex.MyControls.IpAddressControl()
        Me.btRepertoireCircuits = New System.Windows.Forms.Button()
        Me.btRepertoireCircuitsSupprimer = New System.Windows.Forms.Button()
        Me.cgModeLogiciel = New Syvivex.MyControls.GroupBox()
        Me.pModeSuiviVehicule = New System.Windows.Forms.Panel()
        Me.chkPositionVehicules = New System.Windows.Forms.CheckBox()
        Me.cgCheminRepertoires = New Syvivex.MyControls.GroupBox()
        Me.lblSelectionnerRepertoireLog = New System.Windows.Forms.Label()
        Me.txtRepertoireLog = New System.Windows.Forms.TextBox()
        Me.btRepertoireLog = New System.Windows.Forms.Button()
        Me.btRepertoireLogSupprimer = New System.Windows.Forms.Button()
        Me.lblAdresseIp2 = New System.Windows.Forms.Label()
        Me.numPort2 = New System.Windows.Forms.NumericUpDown()
        Me.lblPort2 = New System.Windows.Forms.Label()
        Me.cipAdresseIp2 = New Syvivex.MyControls.IpAddressControl()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cgModeLogiciel.SuspendLayout()
        Me.pModeSuiviVehicule.SuspendLayout()
        Me.cgCheminRepertoires.SuspendLayout()
        CType(Me.numPort2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(3, 35)
        Me.lblPort.Margin = New System.Windows.Forms.Padding(3)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(128, 26)
        Me.lblPort.TabIndex = 68
        Me.lblPort.Text = "lblPort"
        '
        'lblAdresseIp
        '
        Me.lblAdresseIp.Location = New System.Drawing.Point(3, 3)
        Me.lblAdresseIp.Margin = New System.Windows.Forms.Padding(3)
        Me.lblAdresseIp.Name = "lblAdresseIp"
        Me.lblAdresseIp.Size = New System.Drawing.Size(128, 26)
        Me.lblAdresseIp.TabIndex = 68
        Me.lblAdresseIp.Text = "lblAdresseIp"
        '
        'numPort
        '
        Me.numPort.Location = New System.Drawing.Point(140, 33)
        Me.numPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPort.Name = "numPort"
        Me.numPort.Size = New System.Drawing.Size(76, 20)
        Me.numPort.TabIndex = 1
        Me.numPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btAnnuler
        '
        Me.btAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btAnnuler.Location = New System.Drawing.Point(332, 439)
        Me.btAnnuler.Name = "btAnnuler"
        Me.btAnnuler.Size = New System.Drawing.Size(75, 23)
        Me.btAnnuler.TabIndex = 3
        Me.btAnnuler.Text = "btAnnuler"
        Me.btAnnuler.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.Location = New System.Drawing.Point(251, 439)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 2
        Me.btOK.Text = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'lblSelectionnerRepertoireCircuits
        '
        Me.lblSelectionnerRepertoireCircuits.AutoSize = True
        Me.lblSelectionnerRepertoireCircuits.Location = New System.Drawing.Point(24, 21)
        Me.lblSelectionnerRepertoireCircuits.Name = "lblSelectionnerRepertoireCircuits"
        Me.lblSelectionnerRepertoireCircuits.Size = New System.Drawing.Size(159, 13)
        Me.lblSelectionnerRepertoireCircuits.TabIndex = 208
        Me.lblSelectionnerRepertoireCircuits.Text = "lblSelectionnerRepertoireCircuits"
        '
        'txtRepertoireCircuits
        '
        Me.txtRepertoireCircuits.Location = New System.Drawing.Point(27, 44)
        Me.txtRepertoireCircuits.Name = "txtRepertoireCircuits"
        Me.txtRepertoireCircuits.Size = New System.Drawing.Size(267, 20)
        Me.txtRepertoireCircuits.TabIndex = 0
        '
        'rbModeCreationCircuit
        '
        Me.rbModeCreationCircuit.AutoSize = True
        Me.rbModeCreationCircuit.Location = New System.Drawing.Point(24, 24)
        Me.rbModeCreationCircuit.Name = "rbModeCreationCircuit"
        Me.rbModeCreationCircuit.Size = New System.Drawing.Size(129, 17)
        Me.rbModeCreationCircuit.TabIndex = 0
        Me.rbModeCreationCircuit.TabStop = True
        Me.rbModeCreationCircuit.Text = "rbModeCreationCircuit"
        Me.rbModeCreationCircuit.UseVisualStyleBackColor = True
        '
        'rbModeSuiviVehicule
        '
        Me.rbModeSuiviVehicule.AutoSize = True
        Me.rbModeSuiviVehicule.Location = New System.Drawing.Point(24, 47)
        Me.rbModeSuiviVehicule.Name = "rbModeSuiviVehicule"
        Me.rbModeSuiviVehicule.Size = New System.Drawing.Size(125, 17)
        Me.rbModeSuiviVehicule.TabIndex = 1
        Me.rbModeSuiviVehicule.TabStop = True
        Me.rbModeSuiviVehicule.Text = "rbModeSuiviVehicule"
        Me.rbModeSuiviVehicule.UseVisualStyleBackColor = True
        '
        'chkAfficherDrapeauxSecteurs
        '
        Me.chkAfficherDrapeauxSecteurs.AutoSize = True
        Me.chkAfficherDrapeauxSecteurs.Location = New System.Drawing.Point(6, 147)
        Me.chkAfficherDrapeauxSecteurs.Name = "chkAfficherDrapeauxSecteurs"
        Me.chkAfficherDrapeauxSecteurs.Size = New System.Drawing.Size(168, 17)
        Me.chkAfficherDrapeauxSecteurs.TabIndex = 2
        Me.chkAfficherDrapeauxSecteurs.Text = "chkAfficherDrapeauxSecteurs"
        Me.chkAfficherDrapeauxSecteurs.UseVisualStyleBackColor = True
        '
        'cipAdresseIp
        '
        Me.cipAdresseIp.DoubleBuffered = False
        Me.cipAdresseIp.InterceptArrowKeys = False
        Me.cipAdresseIp.Location = New System.Drawing.Point(140, 1)
        Me.cipAdresseIp.Name = "cipAdresseIp"
        Me.cipAdresseIp.Size = New System.Drawing.Size(135, 20)
        Me.cipAdresseIp.TabIndex = 0
        Me.cipAdresseIp.Text = "000 . 000 . 000 . 000"
        '
        'btRepertoireCircuits
        '
        Me.btRepertoireCircuits.Image = My.Resources.Resources.Ouvrir16x16
        Me.btRepertoireCircuits.Location = New System.Drawing.Point(308, 41)
        Me.btRepertoireCircuits.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btRepertoireCircuits.Name = "btRepertoireCircuits"
        Me.btRepertoireCircuits.Size = New System.Drawing.Size(32, 24)
        Me.btRepertoireCircuits.TabIndex = 1
        Me.btRepertoireCircuits.UseVisualStyleBackColor = True
        '
        'btRepertoireCircuitsSupprimer
        '
        Me.btRepertoireCircuitsSupprimer.Image = My.Resources.Resources.Supprimer16x16
        Me.btRepertoireCircuitsSupprimer.Location = New System.Drawing.Point(344, 41)
        Me.btRepertoireCircuitsSupprimer.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btRepertoireCircuitsSupprimer.Name = "btRepertoireCircuitsSupprimer"
        Me.btRepertoireCircuitsSupprimer.Size = New System.Drawing.Size(32, 24)
        Me.btRepertoireCircuitsSupprimer.TabIndex = 2
        Me.btRepertoireCircuitsSupprimer.UseVisualStyleBackColor = True
        '
        'cgModeLogiciel
        '
        Me.cgModeLogiciel.Controls.Add(Me.pModeSuiviVehicule)
        Me.cgModeLogiciel.Controls.Add(Me.rbModeCreationCircuit)
        Me.cgModeLogiciel.Controls.Add(Me.rbModeSuiviVehicule)
        Me.cgModeLogiciel.DoubleBuffered = False
        Me.cgModeLogiciel.Image = My.Resources.Resources.Options24x24
        Me.cgModeLogiciel.Location = New System.Drawing.Point(12, 12)
        Me.cgModeLogiciel.Name = "cgModeLogiciel"
        Me.cgModeLogiciel.Padding = New System.Windows.Forms.Padding(21, 21, 13, 0)
        Me.cgModeLogiciel.Size = New System.Drawing.Size(395, 277)
        Me.cgModeLogiciel.TabIndex = 0
        Me.cgModeLogiciel.Text = "cgModeLogiciel"
        Me.cgModeLogiciel.TextColor = System.Drawing.Color.Black
        Me.cgModeLogiciel.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'pModeSuiviVehicule
        '
        Me.pModeSuiviVehicule.Controls.Add(Me.lblAdresseIp2)
        Me.pModeSuiviVehicule.Controls.Add(Me.numPort2)
        Me.pModeSuiviVehicule.Controls.Add(Me.lblPort2)
        Me.pModeSuiviVehicule.Controls.Add(Me.cipAdresseIp2)
        Me.pModeSuiviVehicule.Controls.Add(Me.chkPositionVehicules)
        Me.pModeSuiviVehicule.Controls.Add(Me.lblAdresseIp)
        Me.pModeSuiviVehicule.Controls.Add(Me.chkAfficherDrapeauxSecteurs)
        Me.pModeSuiviVehicule.Controls.Add(Me.numPort)
        Me.pModeSuiviVehicule.Controls.Add(Me.lblPort)
        Me.pModeSuiviVehicule.Controls.Add(Me.cipAdresseIp)
        Me.pModeSuiviVehicule.Location = New System.Drawing.Point(43, 77)
        Me.pModeSuiviVehicule.Name = "pModeSuiviVehicule"
        Me.pModeSuiviVehicule.Size = New System.Drawing.Size(294, 195)
        Me.pModeSuiviVehicule.TabIndex = 209
        '
        'chkPositionVehicules
        '
        Me.chkPositionVehicules.AutoSize = True
        Me.chkPositionVehicules.Location = New System.Drawing.Point(6, 170)
        Me.chkPositionVehicules.Name = "chkPositionVehicules"
        Me.chkPositionVehicules.Size = New System.Drawing.Size(127, 17)
        Me.chkPositionVehicules.TabIndex = 3
        Me.chkPositionVehicules.Text = "chkPositionVehicules"
        Me.chkPositionVehicules.UseVisualStyleBackColor = True
        '
        'cgCheminRepertoires
        '
        Me.cgCheminRepertoires.Controls.Add(Me.lblSelectionnerRepertoireLog)
        Me.cgCheminRepertoires.Controls.Add(Me.lblSelectionnerRepertoireCircuits)
        Me.cgCheminRepertoires.Controls.Add(Me.txtRepertoireLog)
        Me.cgCheminRepertoires.Controls.Add(Me.btRepertoireCircuitsSupprimer)
        Me.cgCheminRepertoires.Controls.Add(Me.btRepertoireCircuits)
        Me.cgCheminRepertoires.Controls.Add(Me.btRepertoireLog)
        Me.cgCheminRepertoires.Controls.Add(Me.btRepertoireLogSupprimer)
        Me.cgCheminRepertoires.Controls.Add(Me.txtRepertoireCircuits)
        Me.cgCheminRepertoires.DoubleBuffered = False
        Me.cgCheminRepertoires.Image = My.Resources.Resources.Ouvrir24x24
        Me.cgCheminRepertoires.Location = New System.Drawing.Point(12, 295)
        Me.cgCheminRepertoires.Name = "cgCheminRepertoires"
        Me.cgCheminRepertoires.Padding = New System.Windows.Forms.Padding(21, 21, 13, 0)
        Me.cgCheminRepertoires.Size = New System.Drawing.Size(395, 128)
        Me.cgCheminRepertoires.TabIndex = 1
        Me.cgCheminRepertoires.Text = "cgCheminRepertoires"
        Me.cgCheminRepertoires.TextColor = System.Drawing.Color.Black
        Me.cgCheminRepertoires.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'lblSelectionnerRepertoireLog
        '
        Me.lblSelectionnerRepertoireLog.AutoSize = True
        Me.lblSelectionnerRepertoireLog.Location = New System.Drawing.Point(24, 72)
        Me.lblSelectionnerRepertoireLog.Name = "lblSelectionnerRepertoireLog"
        Me.lblSelectionnerRepertoireLog.Size = New System.Drawing.Size(143, 13)
        Me.lblSelectionnerRepertoireLog.TabIndex = 208
        Me.lblSelectionnerRepertoireLog.Text = "lblSelectionnerRepertoireLog"
        '
        'txtRepertoireLog
        '
        Me.txtRepertoireLog.Location = New System.Drawing.Point(27, 95)
        Me.txtRepertoireLog.Name = "txtRepertoireLog"
        Me.txtRepertoireLog.Size = New System.Drawing.Size(267, 20)
        Me.txtRepertoireLog.TabIndex = 3
        '
        'btRepertoireLog
        '
        Me.btRepertoireLog.Image = My.Resources.Resources.Ouvrir16x16
        Me.btRepertoireLog.Location = New System.Drawing.Point(308, 92)
        Me.btRepertoireLog.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btRepertoireLog.Name = "btRepertoireLog"
        Me.btRepertoireLog.Size = New System.Drawing.Size(32, 24)
        Me.btRepertoireLog.TabIndex = 4
        Me.btRepertoireLog.UseVisualStyleBackColor = True
        '
        'btRepertoireLogSupprimer
        '
        Me.btRepertoireLogSupprimer.Image = My.Resources.Resources.Supprimer16x16
        Me.btRepertoireLogSupprimer.Location = New System.Drawing.Point(344, 92)
        Me.btRepertoireLogSupprimer.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btRepertoireLogSupprimer.Name = "btRepertoireLogSupprimer"
        Me.btRepertoireLogSupprimer.Size = New System.Drawing.Size(32, 24)
        Me.btRepertoireLogSupprimer.TabIndex = 5
        Me.btRepertoireLogSupprimer.UseVisualStyleBackColor = True
        '
        'lblAdresseIp2
        '
        Me.lblAdresseIp2.Location = New System.Drawing.Point(3, 74)
        Me.lblAdresseIp2.Margin = New System.Windows.Forms.Padding(3)
        Me.lblAdresseIp2.Name = "lblAdresseIp2"
        Me.lblAdresseIp2.Size = New System.Drawing.Size(128, 26)
        Me.lblAdresseIp2.TabIndex = 71
        Me.lblAdresseIp2.Text = "lblAdresseIp2"
        '
        'numPort2
        '
        Me.numPort2.Location = New System.Drawing.Point(140, 104)
        Me.numPort2.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numPort2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPort2.Name = "numPort2"
        Me.numPort2.Size = New System.Drawing.Size(76, 20)
        Me.numPort2.TabIndex = 70
        Me.numPort2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPort2
        '
        Me.lblPort2.Location = New System.Drawing.Point(3, 106)
        Me.lblPort2.Margin = New System.Windows.Forms.Padding(3)
        Me.lblPort2.Name = "lblPort2"
        Me.lblPort2.Size = New System.Drawing.Size(128, 26)
        Me.lblPort2.TabIndex = 72
        Me.lblPort2.Text = "lblPort2"
        '
        'cipAdresseIp2
        '
        Me.cipAdresseIp2.DoubleBuffered = False
        Me.cipAdresseIp2.InterceptArrowKeys = False
        Me.cipAdresseIp2.Location = New System.Drawing.Point(140, 72)
        Me.cipAdresseIp2.Name = "cipAdresseIp2"
        Me.cipAdresseIp2.Size = New System.Drawing.Size(135, 20)
        Me.cipAdresseIp2.TabIndex = 69
        Me.cipAdresseIp2.Text = "000 . 000 . 000 . 000"
        '
        'FormOptions
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btAnnuler
        Me.ClientSize = New System.Drawing.Size(419, 472)
        Me.Controls.Add(Me.cgModeLogiciel)
        Me.Controls.Add(Me.cgCheminRepertoires)
        Me.Controls.Add(Me.btAnnuler)
        Me.Controls.Add(Me.btOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormOptions"
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cgModeLogiciel.ResumeLayout(False)
        Me.cgModeLogiciel.PerformLayout()
        Me.pModeSuiviVehicule.ResumeLayout(False)
        Me.pModeSuiviVehicule.PerformLayout()
        Me.cgCheminRepertoires.ResumeLayout(False)
        Me.cgCheminRepertoires.PerformLayout()
        CType(Me.numPort2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btAnnuler As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents cipAdresseIp As Syvivex.MyControls.IpAddressControl
    Friend WithEvents numPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents lblAdresseIp As System.Windows.Forms.Label
    Friend WithEvents cgCheminRepertoires As Syvivex.MyControls.GroupBox
    Friend WithEvents lblSelectionnerRepertoireCircuits As System.Windows.Forms.Label
    Friend WithEvents txtRepertoireCircuits As System.Windows.Forms.TextBox
    Friend WithEvents btRepertoireCircuits As System.Windows.Forms.Button
    Friend WithEvents btRepertoireCircuitsSupprimer As System.Windows.Forms.Button
    Friend WithEvents cgModeLogiciel As Syvivex.MyControls.GroupBox
    Friend WithEvents rbModeCreationCircuit As System.Windows.Forms.RadioButton
    Friend WithEvents rbModeSuiviVehicule As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkAfficherDrapeauxSecteurs As System.Windows.Forms.CheckBox
    Friend WithEvents btRepertoireLogSupprimer As System.Windows.Forms.Button
    Friend WithEvents btRepertoireLog As System.Windows.Forms.Button
    Friend WithEvents txtRepertoireLog As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectionnerRepertoireLog As System.Windows.Forms.Label
    Friend WithEvents pModeSuiviVehicule As System.Windows.Forms.Panel
    Friend WithEvents chkPositionVehicules As System.Windows.Forms.CheckBox
    Friend WithEvents lblAdresseIp2 As System.Windows.Forms.Label
    Friend WithEvents numPort2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPort2 As System.Windows.Forms.Label
    Friend WithEvents cipAdresseIp2 As Syvivex.MyControls.IpAddressControl
End Class
