<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Securiser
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lb_Securisation = New System.Windows.Forms.ListView()
        Me.Bt_Securiser = New System.Windows.Forms.Button()
        Me.Bt_Fermer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lb_Securisation
        '
        Me.Lb_Securisation.Location = New System.Drawing.Point(12, 12)
        Me.Lb_Securisation.Name = "Lb_Securisation"
        Me.Lb_Securisation.Size = New System.Drawing.Size(560, 260)
        Me.Lb_Securisation.TabIndex = 0
        Me.Lb_Securisation.View = System.Windows.Forms.View.Details
        Me.Lb_Securisation.FullRowSelect = True
        '
        'Bt_Securiser
        '
        Me.Bt_Securiser.Location = New System.Drawing.Point(386, 282)
        Me.Bt_Securiser.Name = "Bt_Securiser"
        Me.Bt_Securiser.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Securiser.TabIndex = 1
        Me.Bt_Securiser.Text = "Sécuriser"
        '
        'Bt_Fermer
        '
        Me.Bt_Fermer.Location = New System.Drawing.Point(482, 282)
        Me.Bt_Fermer.Name = "Bt_Fermer"
        Me.Bt_Fermer.Size = New System.Drawing.Size(90, 23)
        Me.Bt_Fermer.TabIndex = 2
        Me.Bt_Fermer.Text = "Fermer"
        '
        'Securiser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 317)
        Me.Controls.Add(Me.Bt_Fermer)
        Me.Controls.Add(Me.Bt_Securiser)
        Me.Controls.Add(Me.Lb_Securisation)
        Me.Name = "Securiser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Factures à sécuriser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lb_Securisation As System.Windows.Forms.ListView
    Friend WithEvents Bt_Securiser As System.Windows.Forms.Button
    Friend WithEvents Bt_Fermer As System.Windows.Forms.Button
End Class
