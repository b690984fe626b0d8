<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FichierCopies
  Inherits System.Windows.Forms.UserControl

  'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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
    Me.numCopies = New System.Windows.Forms.NumericUpDown()
    Me.pnlContour = New System.Windows.Forms.Panel()
    Me.lblFichier = New System.Windows.Forms.Label()
    CType(Me.numCopies, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlContour.SuspendLayout()
    Me.SuspendLayout()
    '
    'numCopies
    '
    Me.numCopies.Anchor = System.Windows.Forms.AnchorStyles.Right
    Me.numCopies.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
    Me.numCopies.Location = New System.Drawing.Point(111, 2)
    Me.numCopies.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.numCopies.Name = "numCopies"
    Me.numCopies.Size = New System.Drawing.Size(35, 20)
    Me.numCopies.TabIndex = 1
    Me.numCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'pnlContour
    '
    Me.pnlContour.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.pnlContour.BackColor = System.Drawing.Color.WhiteSmoke
    Me.pnlContour.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnlContour.Controls.Add(Me.lblFichier)
    Me.pnlContour.Controls.Add(Me.numCopies)
    Me.pnlContour.Location = New System.Drawing.Point(0, 0)
    Me.pnlContour.Name = "pnlContour"
    Me.pnlContour.Size = New System.Drawing.Size(150, 26)
    Me.pnlContour.TabIndex = 1
    '
    'lblFichier
    '
    Me.lblFichier.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.lblFichier.AutoSize = True
    Me.lblFichier.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblFichier.ForeColor = System.Drawing.Color.RoyalBlue
    Me.lblFichier.Location = New System.Drawing.Point(2, 4)
    Me.lblFichier.Name = "lblFichier"
    Me.lblFichier.Size = New System.Drawing.Size(100, 15)
    Me.lblFichier.TabIndex = 2
    Me.lblFichier.Text = "Écho obstétrique"
    '
    'FichierCopies
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.Controls.Add(Me.pnlContour)
    Me.Name = "FichierCopies"
    Me.Size = New System.Drawing.Size(150, 26)
    CType(Me.numCopies, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlContour.ResumeLayout(False)
    Me.pnlContour.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents numCopies As System.Windows.Forms.NumericUpDown
  Friend WithEvents pnlContour As System.Windows.Forms.Panel
  Friend WithEvents lblFichier As System.Windows.Forms.Label

End Class
