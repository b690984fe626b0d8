Namespace AlsaLor.Impressions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImprimePDF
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
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImprimePDF))
        Me.AcrobatReader = New AxAcroPDFLib.AxAcroPDF()
        CType(Me.AcrobatReader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AcrobatReader
        '
        Me.AcrobatReader.Location = New System.Drawing.Point(12, 10)
        Me.AcrobatReader.Name = "AcrobatReader"
        Me.AcrobatReader.OcxState = CType(resources.GetObject("AcrobatReader.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AcrobatReader.Size = New System.Drawing.Size(764, 547)
        Me.AcrobatReader.TabIndex = 0
        Me.AcrobatReader.Hide()
        Me.AcrobatReader.Visible = False
        '
        'ImprimePDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 569)
        Me.Controls.Add(Me.AcrobatReader)
        Me.KeyPreview = True
        Me.Name = "ImprimePDF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Impression"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.AcrobatReader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AcrobatReader As AxAcroPDFLib.AxAcroPDF
End Class
End Namespace
