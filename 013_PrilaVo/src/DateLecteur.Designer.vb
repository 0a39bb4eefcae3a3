<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateLecteur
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateLecteur))
        Me.Bt_Undo = New System.Windows.Forms.Button()
        Me.Bt_CreerModifier = New System.Windows.Forms.Button()
        Me.Dt_DateLecteur = New System.Windows.Forms.DateTimePicker()
        Me.Dt_HeureLecteur = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Bt_Undo
        '
        Me.Bt_Undo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Undo.ForeColor = System.Drawing.Color.Black
        Me.Bt_Undo.Location = New System.Drawing.Point(108, 226)
        Me.Bt_Undo.Name = "Bt_Undo"
        Me.Bt_Undo.Size = New System.Drawing.Size(89, 23)
        Me.Bt_Undo.TabIndex = 38
        Me.Bt_Undo.Text = "&Annuler"
        Me.Bt_Undo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Undo.UseVisualStyleBackColor = True
        '
        'Bt_CreerModifier
        '
        Me.Bt_CreerModifier.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_CreerModifier.ForeColor = System.Drawing.Color.Black
        Me.Bt_CreerModifier.Location = New System.Drawing.Point(13, 226)
        Me.Bt_CreerModifier.Name = "Bt_CreerModifier"
        Me.Bt_CreerModifier.Size = New System.Drawing.Size(89, 23)
        Me.Bt_CreerModifier.TabIndex = 37
        Me.Bt_CreerModifier.Text = "&Enregistrer"
        Me.Bt_CreerModifier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_CreerModifier.UseVisualStyleBackColor = True
        '
        'Dt_DateLecteur
        '
        Me.Dt_DateLecteur.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dt_DateLecteur.Location = New System.Drawing.Point(13, 32)
        Me.Dt_DateLecteur.Name = "Dt_DateLecteur"
        Me.Dt_DateLecteur.Size = New System.Drawing.Size(102, 20)
        Me.Dt_DateLecteur.TabIndex = 39
        '
        'Dt_HeureLecteur
        '
        Me.Dt_HeureLecteur.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.Dt_HeureLecteur.Location = New System.Drawing.Point(142, 32)
        Me.Dt_HeureLecteur.Name = "Dt_HeureLecteur"
        Me.Dt_HeureLecteur.Size = New System.Drawing.Size(102, 20)
        Me.Dt_HeureLecteur.TabIndex = 40
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(155, 68)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(89, 23)
        Me.Button1.TabIndex = 41
        Me.Button1.Text = "&Réinitialiser"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DateLecteur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Dt_HeureLecteur)
        Me.Controls.Add(Me.Dt_DateLecteur)
        Me.Controls.Add(Me.Bt_Undo)
        Me.Controls.Add(Me.Bt_CreerModifier)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DateLecteur"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DateLecteur"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Bt_Undo As System.Windows.Forms.Button
    Friend WithEvents Bt_CreerModifier As System.Windows.Forms.Button
    Friend WithEvents Dt_DateLecteur As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dt_HeureLecteur As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
