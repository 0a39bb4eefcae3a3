<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Quittance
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
        Me.Rv_Quittance = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.Bt_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Rv_Quittance
        '
        Me.Rv_Quittance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rv_Quittance.LocalReport.ReportEmbeddedResource = "PrilaVo.Quittance.rdlc"
        Me.Rv_Quittance.Location = New System.Drawing.Point(0, 0)
        Me.Rv_Quittance.Name = "Rv_Quittance"
        Me.Rv_Quittance.Size = New System.Drawing.Size(635, 476)
        Me.Rv_Quittance.TabIndex = 0
        '
        'Bt_Close
        '
        Me.Bt_Close.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Bt_Close.Location = New System.Drawing.Point(0, 453)
        Me.Bt_Close.Name = "Bt_Close"
        Me.Bt_Close.Size = New System.Drawing.Size(635, 23)
        Me.Bt_Close.TabIndex = 1
        Me.Bt_Close.Text = "&Fermer"
        Me.Bt_Close.UseVisualStyleBackColor = True
        '
        'Quittance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 476)
        Me.Controls.Add(Me.Bt_Close)
        Me.Controls.Add(Me.Rv_Quittance)
        Me.Name = "Quittance"
        Me.Text = "Quittance"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Rv_Quittance As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents Bt_Close As System.Windows.Forms.Button
End Class
