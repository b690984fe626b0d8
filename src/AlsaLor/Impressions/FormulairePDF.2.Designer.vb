Namespace AlsaLor.Impressions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormulairePDF
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormulairePDF))
        Me.btnImprimer = New System.Windows.Forms.Button()
        Me.btnFermer = New System.Windows.Forms.Button()
        Me.MenuAcrobatReader = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuContextuelImprimer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuContextuelFermer = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcrobatReader = New AxAcroPDFLib.AxAcroPDF()
        Me.MenuAcrobatReader.SuspendLayout()
        CType(Me.AcrobatReader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnImprimer
        '
        Me.btnImprimer.Location = New System.Drawing.Point(12, 12)
        Me.btnImprimer.Name = "btnImprimer"
        Me.btnImprimer.Size = New System.Drawing.Size(75, 23)
        Me.btnImprimer.TabIndex = 1
        Me.btnImprimer.Text = "Imprimer"
        Me.btnImprimer.UseVisualStyleBackColor = True
        '
        'btnFermer
        '
        Me.btnFermer.Location = New System.Drawing.Point(93, 12)
        Me.btnFermer.Name = "btnFermer"
        Me.btnFermer.Size = New System.Drawing.Size(75, 23)
        Me.btnFermer.TabIndex = 2
        Me.btnFermer.Text = "Fermer"
        Me.btnFermer.UseVisualStyleBackColor = True
        '
        'MenuAcrobatReader
        '
        Me.MenuAcrobatReader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuContextuelImprimer, Me.MenuContextuelFermer})
        Me.MenuAcrobatReader.Name = "MenuAcrobatReader"
        Me.MenuAcrobatReader.Size = New System.Drawing.Size(117, 48)
        '
        'MenuContextuelImprimer
        '
        Me.MenuContextuelImprimer.Name = "MenuContextuelImprimer"
        Me.MenuContextuelImprimer.Size = New System.Drawing.Size(116, 22)
        Me.MenuContextuelImprimer.Text = "Imprimer"
        '
        'MenuContextuelFermer
        '
        Me.MenuContextuelFermer.Name = "MenuContextuelFermer"
        Me.MenuContextuelFermer.Size = New System.Drawing.Size(116, 22)
        Me.MenuContextuelFermer.Text = "Fermer"
        '
        'AcrobatReader
        '
        Me.AcrobatReader.ContextMenuStrip = Me.MenuAcrobatReader
        Me.AcrobatReader.Enabled = True
        Me.AcrobatReader.Location = New System.Drawing.Point(12, 10)
        Me.AcrobatReader.Name = "AcrobatReader"
        Me.AcrobatReader.OcxState = CType(resources.GetObject("AcrobatReader.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AcrobatReader.Size = New System.Drawing.Size(764, 547)
        Me.AcrobatReader.TabIndex = 0
        '
        'FormulairePDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 569)
        Me.ContextMenuStrip = Me.MenuAcrobatReader
        Me.Controls.Add(Me.btnFermer)
        Me.Controls.Add(Me.btnImprimer)
        Me.Controls.Add(Me.AcrobatReader)
        Me.KeyPreview = True
        Me.Name = "FormulairePDF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aperçu avant impression..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuAcrobatReader.ResumeLayout(False)
        CType(Me.AcrobatReader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
