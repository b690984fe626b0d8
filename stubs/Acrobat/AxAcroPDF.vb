' Stand-in for the Acrobat Reader ActiveX control (AxAcroPDFLib.AxAcroPDF), which these machines
' lack: a plain WinForms control that shows which file is open (its name, size and page count read
' from the file) and prints it through the stand-in printer (stubs/Imprimante.vb).
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.AxAcroPDFLib
Public Class AxAcroPDF
    Inherits Control
    Implements ISupportInitialize

    Private _Fichier As String = ""
    Private _Affichage As String = ""

    Public Property OcxState As AxHost.State

    Public ReadOnly Property Description As String
        Get
            If _Fichier = "" Then Return ""
            Dim Contenu As String = File.ReadAllText(_Fichier, System.Text.Encoding.GetEncoding(28591))
            Return Path.GetFileName(_Fichier) & " - " & New FileInfo(_Fichier).Length & " octets, " & Regex.Matches(Contenu, "/Type\s*/Page\b").Count & " page(s)"
        End Get
    End Property

    Public Function LoadFile(fileName As String) As Boolean
        _Fichier = fileName
        Invalidate()
        Return File.Exists(fileName)
    End Function

    Public Sub setShowToolbar(On_ As Boolean)
        _Affichage &= " toolbar=" & On_
    End Sub

    Public Sub setPageMode(pageMode As String)
        _Affichage &= " pagemode=" & pageMode
    End Sub

    Public Sub setLayoutMode(layoutMode As String)
        _Affichage &= " layout=" & layoutMode
    End Sub

    Public Sub printWithDialog()
        If _Fichier <> "" Then Stubs.Imprimante.Imprimer(_Fichier, File.ReadAllBytes(_Fichier), "printWithDialog")
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.Clear(Color.White)
        e.Graphics.DrawString(Description & vbLf & _Affichage, Font, Brushes.Black, 40, 40)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

End Class
End Namespace
