' Stand-in for Word automation (Microsoft.Office.Interop.Word), which these machines lack, with only
' the members DOC calls. Documents.Open reads the file as text; PrintOut prints through the
' stand-in printer (stubs/Imprimante.vb), raising DocumentBeforePrint first when started from the
' application; Selection.Copy puts the text on the clipboard; Visible shows the active document in a
' plain window of its own (name, protection, text, the menus left), whose Fichier menu prints or quits.
Imports System.IO
Imports System.Threading

Namespace Global.Microsoft.Office.Interop.Word

Public Enum WdProtectionType
    wdNoProtection = -1
    wdAllowOnlyRevisions = 0
    wdAllowOnlyComments = 1
    wdAllowOnlyFormFields = 2
End Enum

Public Enum WdWindowState
    wdWindowStateNormal = 0
    wdWindowStateMaximize = 1
    wdWindowStateMinimize = 2
End Enum

Public Delegate Sub ApplicationEvents4_DocumentBeforePrintEventHandler(Doc As Document, ByRef Cancel As Boolean)

Public Class Application
    Private _Visible As Boolean
    Private _Fenetre As Form
    Public Event DocumentBeforePrint As ApplicationEvents4_DocumentBeforePrintEventHandler
    Public ReadOnly Property Documents As Documents
    Public ReadOnly Property Selection As Selection
    Public ReadOnly Property CommandBars As New Core.CommandBars
    Public Property CustomizationContext As Object
    Public Property DisplayRecentFiles As Boolean = True
    Public Property DisplayStatusBar As Boolean = True
    Public Property WindowState As WdWindowState

    Public Sub New()
        Documents = New Documents(Me)
        Selection = New Selection(Me)
        For Each Nom As String In {"Standard", "Formatting", "Menu Bar"}
            CommandBars.Add(Nom)
        Next
        Dim Menus As New Dictionary(Of String, String()) From {
            {"&Fichier", {"&Nouveau...", "&Ouvrir...", "&Enregistrer", "&Imprimer...", "&Quitter"}},
            {"&Edition", {"&Copier", "Co&ller"}}, {"&Outils", {"&Options..."}}}
        For Each Menu In Menus
            Dim Popup = CType(CommandBars("Menu Bar").Controls.Add(New Core.CommandBarPopup With {.Caption = Menu.Key}), Core.CommandBarPopup)
            For Each Element As String In Menu.Value
                Popup.Controls.Add(New Core.CommandBarControl With {.Caption = Element})
            Next
        Next
    End Sub

    ''' <summary>
    ''' The last opened document is the active one; with none open this gives Nothing, where Word
    ''' raises an error.
    ''' </summary>
    Public ReadOnly Property ActiveDocument As Document
        Get
            Return Documents.Liste.LastOrDefault()
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            Return _Visible
        End Get
        Set(value As Boolean)
            ' Setting true again, or with no document open, opens no window; the setter returns
            ' only once the form has been shown on its own STA thread.
            _Visible = value
            If value AndAlso _Fenetre Is Nothing AndAlso ActiveDocument IsNot Nothing Then
                Dim Pret As New ManualResetEvent(False)
                Dim Thd As New Thread(Sub()
                                          _Fenetre = CreerFenetre(ActiveDocument)
                                          AddHandler _Fenetre.Shown, Sub() Pret.Set()
                                          System.Windows.Forms.Application.Run(_Fenetre)
                                      End Sub)
                Thd.SetApartmentState(ApartmentState.STA)
                Thd.Start()
                Pret.WaitOne()
            ElseIf Not value AndAlso _Fenetre IsNot Nothing Then
                _Fenetre.BeginInvoke(New MethodInvoker(AddressOf _Fenetre.Hide))
            End If
        End Set
    End Property

    Public ReadOnly Property Fenetre As Form
        Get
            Return _Fenetre
        End Get
    End Property

    Private Function CreerFenetre(Doc As Document) As Form
        Dim Fenetre As New Form With {.Text = Doc.Name & " - Word", .Width = 700, .Height = 500}
        If WindowState = WdWindowState.wdWindowStateMaximize Then Fenetre.WindowState = FormWindowState.Maximized
        Fenetre.Controls.Add(New TextBox With {.Name = "Texte", .Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .Text = Doc.Contenu})
        Fenetre.Controls.Add(New Label With {.Name = "Protection", .Dock = DockStyle.Top, .Text = "Protection : " & Doc.ProtectionType.ToString()})
        Dim Barre As New MenuStrip
        For Each Menu As Core.CommandBarPopup In CommandBars("Menu Bar").Controls
            Dim Entree As New ToolStripMenuItem(Menu.Caption)
            For Each Element As Core.CommandBarControl In Menu.Controls
                Entree.DropDownItems.Add(Element.Caption, Nothing, Sub(s, e) Commande(Element.Caption))
            Next
            Barre.Items.Add(Entree)
        Next
        Fenetre.Controls.Add(Barre)
        Return Fenetre
    End Function

    Private Sub Commande(Caption As String)
        Select Case Caption.Replace("&", "").Replace("...", "")
            Case "Imprimer", "Print" : PrintOut()
            Case "Quitter", "Quit" : Quit(False)
        End Select
    End Sub

    Public Sub PrintOut()
        Dim Doc As Document = ActiveDocument
        Dim Annuler As Boolean = False
        RaiseEvent DocumentBeforePrint(Doc, Annuler)
        If Not Annuler Then Doc.PrintOut()
    End Sub

    ''' <summary>
    ''' SaveChanges is ignored: Quit only empties the document list and closes the window, and no
    ''' Word process ends as with the real Quit.
    ''' </summary>
    Public Sub Quit(Optional SaveChanges As Object = Nothing)
        Documents.Liste.Clear()
        If _Fenetre IsNot Nothing AndAlso _Fenetre.IsHandleCreated Then _Fenetre.BeginInvoke(New MethodInvoker(AddressOf _Fenetre.Close))
    End Sub
End Class

Public Class ApplicationClass
    Inherits Application
End Class

Public Class Documents
    Private ReadOnly _Application As Application
    Friend ReadOnly Liste As New List(Of Document)

    Friend Sub New(App As Application)
        _Application = App
    End Sub

    ''' <summary>
    ''' ConfirmConversions and ReadOnly are ignored, and the file is read as plain text by the
    ''' Document constructor, not parsed as a Word document.
    ''' </summary>
    Public Function Open(FileName As Object, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Document
        Dim Doc As New Document(_Application, CStr(FileName))
        Liste.Add(Doc)
        Return Doc
    End Function
End Class

Public Class Document
    Public ReadOnly Property Application As Application
    Public ReadOnly Property FullName As String
    Public ReadOnly Property Contenu As String
    Public Property Saved As Boolean
    Public Property ProtectionType As WdProtectionType = WdProtectionType.wdNoProtection

    Friend Sub New(App As Application, Chemin As String)
        Application = App
        FullName = Chemin
        Contenu = File.ReadAllText(Chemin)
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(FullName)
        End Get
    End Property

    ''' <summary>
    ''' Only the type is kept: the password and the other arguments are ignored, so nothing is
    ''' enforced, unlike Word.
    ''' </summary>
    Public Sub Protect(Type As WdProtectionType, Optional NoReset As Object = Nothing, Optional Password As Object = Nothing, Optional UseIRM As Object = Nothing, Optional EnforceStyleLock As Object = Nothing)
        ProtectionType = Type
    End Sub

    Public Sub PrintOut()
        Stubs.Imprimante.Imprimer(FullName, Text.Encoding.UTF8.GetBytes(Contenu), "Word " & ProtectionType.ToString())
    End Sub

    Public Sub Close(Optional SaveChanges As Object = Nothing)
        Application.Documents.Liste.Remove(Me)
    End Sub
End Class

Public Class Selection
    Private ReadOnly _Application As Application
    Private _Texte As String = ""

    Friend Sub New(App As Application)
        _Application = App
    End Sub

    Public Sub WholeStory()
        _Texte = _Application.ActiveDocument.Contenu
    End Sub

    Public Sub Copy()
        Dim Thd As New Thread(Sub() Clipboard.SetText(_Texte))
        Thd.SetApartmentState(ApartmentState.STA)
        Thd.Start()
        Thd.Join()
    End Sub
End Class

End Namespace
