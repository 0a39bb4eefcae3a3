<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class materniteNature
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Dt_DateMaternite = New System.Windows.Forms.DateTimePicker
        Me.Zt_Url = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(68, 210)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Fermer"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(55, 37)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(134, 13)
        Me.Label11.TabIndex = 77
        Me.Label11.Text = "Entrer la Date de Maternité"
        '
        'Dt_DateMaternite
        '
        Me.Dt_DateMaternite.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_DateMaternite.Location = New System.Drawing.Point(100, 77)
        Me.Dt_DateMaternite.Name = "Dt_DateMaternite"
        Me.Dt_DateMaternite.Size = New System.Drawing.Size(96, 20)
        Me.Dt_DateMaternite.TabIndex = 76
        '
        'Zt_Url
        '
        Me.Zt_Url.Location = New System.Drawing.Point(31, 114)
        Me.Zt_Url.Name = "Zt_Url"
        Me.Zt_Url.Size = New System.Drawing.Size(228, 75)
        Me.Zt_Url.TabIndex = 78
        Me.Zt_Url.Text = "Cette date correspond à la date présumée de grossesse ou à la date d'accouchement " & _
            "ou à la date d'adoption inscrite sur les étiquettes maternité."
        '
        'materniteNature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.ControlBox = False
        Me.Controls.Add(Me.Zt_Url)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Dt_DateMaternite)
        Me.Controls.Add(Me.Button1)
        Me.Name = "materniteNature"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Date Maternité"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Dt_DateMaternite As System.Windows.Forms.DateTimePicker
    Friend WithEvents Zt_Url As System.Windows.Forms.RichTextBox
End Class
