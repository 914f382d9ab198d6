<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCircuit
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSensHoraire = New System.Windows.Forms.Label()
        Me.lblSelectionnerCircuit = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btAnnuler = New System.Windows.Forms.Button()
        Me.MonControlCircuit = New Syvivex.MyControls.CircuitControl()
        Me.cldCircuit = New Syvivex.MyControls.ComboBox()
        Me.SuspendLayout()
        '
        'lblSensHoraire
        '
        Me.lblSensHoraire.AutoSize = True
        Me.lblSensHoraire.Location = New System.Drawing.Point(184, 47)
        Me.lblSensHoraire.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSensHoraire.Name = "lblSensHoraire"
        Me.lblSensHoraire.Size = New System.Drawing.Size(75, 13)
        Me.lblSensHoraire.TabIndex = 67
        Me.lblSensHoraire.Text = "lblSensHoraire"
        '
        'lblSelectionnerCircuit
        '
        Me.lblSelectionnerCircuit.Location = New System.Drawing.Point(12, 23)
        Me.lblSelectionnerCircuit.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSelectionnerCircuit.Name = "lblSelectionnerCircuit"
        Me.lblSelectionnerCircuit.Size = New System.Drawing.Size(169, 26)
        Me.lblSelectionnerCircuit.TabIndex = 67
        Me.lblSelectionnerCircuit.Text = "lblSelectionnerCircuit"
        '
        'btOK
        '
        Me.btOK.Location = New System.Drawing.Point(252, 324)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "btOK"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btAnnuler
        '
        Me.btAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btAnnuler.Location = New System.Drawing.Point(333, 324)
        Me.btAnnuler.Name = "btAnnuler"
        Me.btAnnuler.Size = New System.Drawing.Size(75, 23)
        Me.btAnnuler.TabIndex = 2
        Me.btAnnuler.Text = "btAnnuler"
        Me.btAnnuler.UseVisualStyleBackColor = True
        '
        'MonControlCircuit
        '
        Me.MonControlCircuit.AutoScroll = True
        Me.MonControlCircuit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MonControlCircuit.CouleurFond = System.Drawing.Color.White
        Me.MonControlCircuit.CouleurFondEdition = System.Drawing.Color.White
        Me.MonControlCircuit.CouleurPointChronometrage = System.Drawing.Color.White
        Me.MonControlCircuit.CouleurPointChronometrageEdition = System.Drawing.Color.Red
        Me.MonControlCircuit.CouleurPointCourbe = System.Drawing.Color.Blue
        Me.MonControlCircuit.CouleurPointDroite = System.Drawing.Color.Lime
        Me.MonControlCircuit.CouleurPointSelection = System.Drawing.Color.Gold
        Me.MonControlCircuit.CouleurPointSurbrillance = System.Drawing.Color.Gold
        Me.MonControlCircuit.CouleurVoiePrincipale = System.Drawing.Color.Black
        Me.MonControlCircuit.CouleurVoiePrincipaleEdition = System.Drawing.Color.Orange
        Me.MonControlCircuit.CouleurVoieStands = System.Drawing.Color.DimGray
        Me.MonControlCircuit.CouleurVoieStandsEdition = System.Drawing.Color.Orange
        Me.MonControlCircuit.DessinerDroite = True
        Me.MonControlCircuit.Image = Nothing
        Me.MonControlCircuit.Location = New System.Drawing.Point(15, 76)
        Me.MonControlCircuit.ModeEdition = False
        Me.MonControlCircuit.Name = "MonControlCircuit"
        Me.MonControlCircuit.SensHoraire = True
        Me.MonControlCircuit.Size = New System.Drawing.Size(393, 230)
        Me.MonControlCircuit.TabIndex = 1
        Me.MonControlCircuit.TabStop = False
        Me.MonControlCircuit.TaillePointChronometrage = 10
        Me.MonControlCircuit.TaillePointEdition = 8
        Me.MonControlCircuit.TaillePointVehicule = 24
        Me.MonControlCircuit.TailleVoie = 5
        Me.MonControlCircuit.VoiePrincipale = True
        Me.MonControlCircuit.Zoom = 100
        '
        'cldCircuit
        '
        Me.cldCircuit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cldCircuit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cldCircuit.FormattingEnabled = True
        Me.cldCircuit.ItemHeight = 13
        Me.cldCircuit.ImageList = Nothing
        Me.cldCircuit.Location = New System.Drawing.Point(187, 20)
        Me.cldCircuit.Name = "cldCircuit"
        Me.cldCircuit.Size = New System.Drawing.Size(221, 21)
        Me.cldCircuit.TabIndex = 0
        '
        'FormCircuit
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btAnnuler
        Me.ClientSize = New System.Drawing.Size(422, 357)
        Me.Controls.Add(Me.MonControlCircuit)
        Me.Controls.Add(Me.lblSelectionnerCircuit)
        Me.Controls.Add(Me.lblSensHoraire)
        Me.Controls.Add(Me.cldCircuit)
        Me.Controls.Add(Me.btAnnuler)
        Me.Controls.Add(Me.btOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCircuit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormCircuit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cldCircuit As Syvivex.MyControls.ComboBox
    Friend WithEvents lblSelectionnerCircuit As System.Windows.Forms.Label
    Friend WithEvents MonControlCircuit As Syvivex.MyControls.CircuitControl
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btAnnuler As System.Windows.Forms.Button
    Friend WithEvents lblSensHoraire As System.Windows.Forms.Label
End Class
