Namespace Dialogues

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Impression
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
        Me.grpCopies = New System.Windows.Forms.GroupBox()
        Me.btnAnnuler = New System.Windows.Forms.Button()
        Me.btnValider = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'grpCopies
        '
        Me.grpCopies.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.grpCopies.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCopies.ForeColor = System.Drawing.Color.RoyalBlue
        Me.grpCopies.Location = New System.Drawing.Point(5, 5)
        Me.grpCopies.Name = "grpCopies"
        Me.grpCopies.Size = New System.Drawing.Size(182, 52)
        Me.grpCopies.TabIndex = 0
        Me.grpCopies.TabStop = False
        Me.grpCopies.Text = " Nombre de copies "
        '
        'btnAnnuler
        '
        Me.btnAnnuler.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAnnuler.BackColor = System.Drawing.SystemColors.Control
        Me.btnAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnuler.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnuler.ForeColor = System.Drawing.Color.Black
        Me.btnAnnuler.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAnnuler.Location = New System.Drawing.Point(112, 63)
        Me.btnAnnuler.Name = "btnAnnuler"
        Me.btnAnnuler.Size = New System.Drawing.Size(75, 23)
        Me.btnAnnuler.TabIndex = 101
        Me.btnAnnuler.Text = "Annuler"
        Me.btnAnnuler.UseVisualStyleBackColor = False
        '
        'btnValider
        '
        Me.btnValider.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnValider.BackColor = System.Drawing.SystemColors.Control
        Me.btnValider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnValider.ForeColor = System.Drawing.Color.Black
        Me.btnValider.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnValider.Location = New System.Drawing.Point(32, 63)
        Me.btnValider.Name = "btnValider"
        Me.btnValider.Size = New System.Drawing.Size(75, 23)
        Me.btnValider.TabIndex = 100
        Me.btnValider.Text = "Valider"
        Me.btnValider.UseVisualStyleBackColor = False
        '
        'Impression
        '
        Me.AcceptButton = Me.btnValider
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnAnnuler
        Me.ClientSize = New System.Drawing.Size(192, 91)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnValider)
        Me.Controls.Add(Me.btnAnnuler)
        Me.Controls.Add(Me.grpCopies)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Impression"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Imprimer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCopies As System.Windows.Forms.GroupBox
    Friend WithEvents btnValider As System.Windows.Forms.Button
    Friend WithEvents btnAnnuler As System.Windows.Forms.Button
End Class
End Namespace
