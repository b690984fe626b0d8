' Shows one PDF file in the AcrobatReader control and offers printing and closing through the
' form's own buttons and context menu. Once the form is shown, and on each resize while it is
' active, ArrangerDisposition stretches the viewer past the form's edges by the margins. It then
' lays labels in the form's colour over parts of the viewer's toolbar and menus, sized from
' Parent.VersionAcrobatClient. A nested MouseHook watches mouse presses across the whole desktop
' from Load onward: right presses over the form open MenuAcrobatReader, and left presses outside
' that menu close it. Imprimer and Fermer both hide the form, unload the viewer and release the
' hook before disposing; Imprimer hands printing to Parent, while Fermer disposes Parent.
Imports RalneVik.Erreurs
Imports System.Windows.Forms
Imports System.Drawing

Namespace AlsaLor.Impressions
Public Class FormulairePDF

#Region "Variables"

    ''' <summary>
    ''' Owner of the form. The layout methods read its VersionAcrobatClient, and printing, waiting
    ''' and teardown go through it, so it must be set, as the constructor taking a PDF does, before
    ''' the form is shown.
    ''' </summary>
    Private _Parent As PDF
    ''' <summary>
    ''' Default margins are 5 top, 35 bottom, -20 left and 15 right; the negative left margin starts
    ''' the viewer 20 pixels outside the form's client area.
    ''' </summary>
    Private _MargeHaut As Short = 5
    Private _MargeBas As Short = 35
    Private _MargeGauche As Short = -20
    Private _MargeDroite As Short = 15
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses of mHook_Mouse_Right_Down and
    ''' mHook_Mouse_Left_Down receive its events; it is created in Load and released by
    ''' DecrocherHooks.
    ''' </summary>
    Private WithEvents mHook As MouseHook
    ''' <summary>
    ''' True between Activated and Deactivate; Resize only re-runs the layout while it is set.
    ''' </summary>
    Private Actif As Boolean = False
    Private FichierOuvert As String
    Private ToucheAlt As Boolean = False
    Private ToucheShift As Boolean = False
    Private ToucheControl As Boolean = False
    ''' <summary>
    ''' Each masking label is created on the first layout call and then kept; only its position or
    ''' length is recomputed on later calls.
    ''' </summary>
    Private ZoneCachanteBoutonBas As Label
    Private ZoneCachanteMenuDroite As Label
    Private ZoneCachanteMenuGauche As Label
    ''' <summary>
    ''' Replaced by a new label on each right press and disposed by CacherLabelMenuContextuel.
    ''' </summary>
    Private ZoneCachanteMenuContextuel As Label

#End Region

#Region "Constructeurs"

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal ClasseParent As PDF)
        InitializeComponent()
        ' Parent here is this class's own PDF property, and it is assigned before _Parent is read
        ' on the next line.
        Me.Parent = ClasseParent
        Me.Text = Me.Text & " Acrobat Reader " & _Parent.VersionAcrobatClient
    End Sub

#End Region

#Region "Méthodes"

    ''' <summary>
    ''' When no file exists at Chemin, the form tears itself down through Fermer, which also
    ''' disposes Parent.
    ''' </summary>
    Public Sub OuvrirFichier(ByVal Chemin As String)
        If System.IO.File.Exists(Chemin) Then
            Me.AcrobatReader.LoadFile(Chemin)
            FichierOuvert = Chemin
        Else
            Me.Fermer()
        End If
    End Sub

    Public Sub Imprimer()

        ' Anything other than OK leaves the form open with its file loaded. On OK, the viewer is
        ' emptied and the hook released before Parent ends the process, sets the registry key and
        ' launches printing, and only then is the form disposed.
        If Parent.DebuterImpressions = DialogResult.OK Then

            Me.Hide()
            Me.ViderAcrobatReader()
            Me.DecrocherHooks()

            Parent.TerminerProcessAcrobat()
            Parent.AffecterCleRegistre()

            Parent.LancerImpressions()
            Me.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Shared by the Fermer button, the context menu, FormClosed and a missing file in
    ''' OuvrirFichier.
    ''' </summary>
    Public Sub Fermer()

        Me.Hide()
        Me.ViderAcrobatReader()
        Me.DecrocherHooks()

        Parent.Dispose()
        Me.Dispose()

    End Sub

#End Region

#Region "Arrangement Formulaire"

    ''' <summary>
    ''' The button placement runs after the masking labels, so each button's BringToFront call puts
    ''' it above the bottom label that covers the same corner.
    ''' </summary>
    Private Sub ArrangerDisposition()
        Me.AjusterAcrobatReader()
        Me.DimensionnerAcrobatReader()
        Me.CacherReducteurToolbar()
        Me.CacherFlecheMenuDroite()
        Me.CacherMenuGauche()
        Me.PlacerBoutonImprimer()
        Me.PlacerBoutonFermer()
    End Sub

    ''' <summary>
    ''' Called from Load, before the first layout in Shown.
    ''' </summary>
    Private Sub DesactiverToolbar()
        AcrobatReader.setShowToolbar(False)
        AcrobatReader.setPageMode("none")
    End Sub

    Private Sub AjusterAcrobatReader()
        AcrobatReader.setLayoutMode("OneColumn")
    End Sub

    ''' <summary>
    ''' Example with default margins and a form 800 wide: Width is 800 - (-20 + 15) = 805 from x =
    ''' -20, so the right edge lands at 785, 15 inside the form. At height 600, Height is 600 - 40 =
    ''' 560, spanning y 5 to 565.
    ''' </summary>
    Private Sub DimensionnerAcrobatReader()
        AcrobatReader.Left = MargeGauche
        AcrobatReader.Top = MargeHaut
        AcrobatReader.Width = Me.Width - (MargeGauche + MargeDroite)
        AcrobatReader.Height = Me.Height - (MargeHaut + MargeBas)
    End Sub

#Region "CacheOBTEBEX"

    ''' <summary>
    ''' Covers the bottom-left strip of the viewer: 190 wide, and 35 high for versions "9.0", "10.0"
    ''' and "11.0", otherwise 23. Its Left is fixed at MargeGauche when it is created.
    ''' </summary>
    Private Sub CacherReducteurToolbar()

        If ZoneCachanteBoutonBas Is Nothing Then
            ZoneCachanteBoutonBas = New Label
            Me.Controls.Add(ZoneCachanteBoutonBas)
            ZoneCachanteBoutonBas.BringToFront()
            ZoneCachanteBoutonBas.Visible = True
            ZoneCachanteBoutonBas.BackColor = Me.BackColor
            ZoneCachanteBoutonBas.Width = 190
            If _Parent.VersionAcrobatClient = "9.0" Then
                ZoneCachanteBoutonBas.Height = 35
            ElseIf _Parent.VersionAcrobatClient = "10.0" Then
                ZoneCachanteBoutonBas.Height = 35
            ElseIf _Parent.VersionAcrobatClient = "11.0" Then
                ZoneCachanteBoutonBas.Height = 35
            Else
                ZoneCachanteBoutonBas.Height = 23
            End If
            ZoneCachanteBoutonBas.Left = MargeGauche
        End If

        ' Aligns the label's bottom edge with the viewer's. Example: form height 600 and version
        ' "9.0" give 600 - 35 - 35 = 530, so the label ends at 565.
        ZoneCachanteBoutonBas.Top = Me.Height - MargeBas - ZoneCachanteBoutonBas.Height

    End Sub

    Private Sub CacherFlecheMenuDroite()

        If ZoneCachanteMenuDroite Is Nothing Then
            ZoneCachanteMenuDroite = New Label
            Me.Controls.Add(ZoneCachanteMenuDroite)
            ZoneCachanteMenuDroite.BringToFront()
            ZoneCachanteMenuDroite.Visible = True
            ZoneCachanteMenuDroite.BackColor = Me.BackColor
            ZoneCachanteMenuDroite.Width = 17
            ZoneCachanteMenuDroite.Height = 19
            ZoneCachanteMenuDroite.Top = MargeHaut
        End If

        ' Example: form width 800 gives 800 - 15 - 17 = 768, so the 17-pixel label ends at 785,
        ' the viewer's right edge.
        ZoneCachanteMenuDroite.Left = Me.Width - MargeDroite - ZoneCachanteMenuDroite.Width

    End Sub

    ''' <summary>
    ''' Covers a vertical strip from x = 0 with a width chosen by version string, where any unlisted
    ''' version gets 5.
    ''' </summary>
    Private Sub CacherMenuGauche()

        If ZoneCachanteMenuGauche Is Nothing Then
            ZoneCachanteMenuGauche = New Label
            Me.Controls.Add(ZoneCachanteMenuGauche)
            ZoneCachanteMenuGauche.BringToFront()
            ZoneCachanteMenuGauche.Visible = True
            ZoneCachanteMenuGauche.BackColor = Me.BackColor
            If _Parent.VersionAcrobatClient = "7.0" Then
                ZoneCachanteMenuGauche.Width = 5
            ElseIf _Parent.VersionAcrobatClient = "8.0" Then
                ZoneCachanteMenuGauche.Width = 15
            ElseIf _Parent.VersionAcrobatClient = "9.0" Then
                ZoneCachanteMenuGauche.Width = 20
            ElseIf _Parent.VersionAcrobatClient = "10.0" Then
                ZoneCachanteMenuGauche.Width = 20
            ElseIf _Parent.VersionAcrobatClient = "11.0" Then
                ZoneCachanteMenuGauche.Width = 22
            Else
                ZoneCachanteMenuGauche.Width = 5
            End If
            ZoneCachanteMenuGauche.Left = 0
            ZoneCachanteMenuGauche.Top = MargeHaut
        End If

        ' Matches the viewer's height, for example 600 - 5 - 35 = 560 on a 600-high form.
        ZoneCachanteMenuGauche.Height = Me.Height - MargeHaut - MargeBas

    End Sub

#End Region

#Region "ArrangmentsBoutons"

    Private Sub PlacerBoutonImprimer()
        Dim VersionClient As String = _Parent.VersionAcrobatClient
        Select Case VersionClient
            Case "9.0"
                btnImprimer.Height = 32
            Case "10.0"
                btnImprimer.Height = 32
            Case "11.0"
                btnImprimer.Height = 32
            Case Else
                btnImprimer.Height = 20
        End Select
        btnImprimer.Left = 5
        ' Example: form height 600 and version "10.0" give 600 - 35 - 32 - 2 = 531, which puts the
        ' button 2 pixels above the bottom label's lower edge.
        btnImprimer.Top = Me.Height - MargeBas - btnImprimer.Height - 2
        btnImprimer.BringToFront()
    End Sub

    Private Sub PlacerBoutonFermer()
        Dim VersionClient As String = _Parent.VersionAcrobatClient
        Select Case VersionClient
            Case "9.0"
                btnFermer.Height = 32
            Case "10.0"
                btnFermer.Height = 32
            Case "11.0"
                btnFermer.Height = 32
            Case Else
                btnFermer.Height = 20
        End Select
        ' Leaves the same 5-pixel gap after Imprimer as before it. For example, an Imprimer width
        ' of 75 puts Fermer at 10 + 75 = 85.
        btnFermer.Left = (btnImprimer.Left * 2) + btnImprimer.Width
        btnFermer.Top = Me.Height - MargeBas - btnImprimer.Height - 2
        btnFermer.BringToFront()
    End Sub

#End Region

#End Region

#Region "Gestion"

    Private Sub ViderAcrobatReader()
        ' Loads an empty path to take the current document out of the viewer.
        Me.AcrobatReader.LoadFile("")
    End Sub

    Private Sub DecrocherHooks()
        Me.mHook.ReleaseMouseHook()
    End Sub

    ''' <summary>
    ''' The hook reports screen coordinates, so they are converted to client coordinates. The 100 by
    ''' 100 label starts 10 pixels up and left of the press, so the pointer lies inside it.
    ''' </summary>
    Private Sub AfficherLabelMenuContextuel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ZoneCachanteMenuContextuel = New Label
        ZoneCachanteMenuContextuel.Width = 100
        ZoneCachanteMenuContextuel.Height = 100
        ZoneCachanteMenuContextuel.Left = Me.PointToClient(e.Location).X - 10
        ZoneCachanteMenuContextuel.Top = Me.PointToClient(e.Location).Y - 10
        Me.Controls.Add(ZoneCachanteMenuContextuel)
        ZoneCachanteMenuContextuel.Focus()
    End Sub

    ''' <summary>
    ''' Requires a preceding AfficherLabelMenuContextuel call, since only that method creates the
    ''' label.
    ''' </summary>
    Private Sub CacherLabelMenuContextuel()
        ZoneCachanteMenuContextuel.Dispose()
    End Sub

#End Region


#Region "Proprietes"

    Public Property Parent() As PDF
        Get
            Return _Parent
        End Get
        Set(ByVal value As PDF)
            _Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Margin changes only take effect on the next ArrangerDisposition call, and the label
    ''' positions that are set at creation do not follow them.
    ''' </summary>
    Public Property MargeHaut() As Short
        Get
            Return _MargeHaut
        End Get
        Set(ByVal value As Short)
            _MargeHaut = value
        End Set
    End Property

    Public Property MargeBas() As Short
        Get
            Return _MargeBas
        End Get
        Set(ByVal value As Short)
            _MargeBas = value
        End Set
    End Property

    Public Property MargeGauche() As Short
        Get
            Return _MargeGauche
        End Get
        Set(ByVal value As Short)
            _MargeGauche = value
        End Set
    End Property

    Public Property MargeDroite() As Short
        Get
            Return _MargeDroite
        End Get
        Set(ByVal value As Short)
            _MargeDroite = value
        End Set
    End Property

#End Region

#Region "Boutons"

    Private Sub btnImprimer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImprimer.Click
        Me.Imprimer()
    End Sub

    Private Sub btnFermer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFermer.Click
        Me.Fermer()
    End Sub

#End Region

#Region "Evenements Formulaire"

    ''' <summary>
    ''' Installing the hook here means presses are reported from the first load until Imprimer or
    ''' Fermer releases it.
    ''' </summary>
    Private Sub FormulairePDF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mHook = New MouseHook
        DesactiverToolbar()
    End Sub

    ''' <summary>
    ''' The first layout happens here, because Resize is ignored until the form has been activated.
    ''' </summary>
    Private Sub FormulairePDF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ArrangerDisposition()
        Me.TopMost = True
        Me.TopLevel = True
    End Sub

    Private Sub FormulairePDF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Actif Then
            ArrangerDisposition()
        End If
    End Sub

    Private Sub FormulairePDF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Actif = True
    End Sub

    Private Sub FormulairePDF_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Actif = False
    End Sub

    ''' <summary>
    ''' Closing the window by any means goes through the same teardown as the Fermer button.
    ''' </summary>
    Private Sub FormulairePDF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Fermer()
    End Sub

#Region "MenuContextuel"

    Private Sub MenuContextuelFermer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuContextuelFermer.Click
        Me.Fermer()
    End Sub

    Private Sub MenuContextuelImprimer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuContextuelImprimer.Click
        Me.Imprimer()
    End Sub

#End Region

#Region "mHook"

    Private Sub mHook_Mouse_Right_Down(ByVal ptLocat As System.Drawing.Point) Handles mHook.Mouse_Right_Down
        ' Only presses over this form open its menu, once the hook has returned, so the waits in
        ' GererSourisMenuContextuel do not hold the desktop's mouse.
        If Not Me.Bounds.Contains(ptLocat) Then Return
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             GererSourisMenuContextuel(New System.Windows.Forms.MouseEventArgs(MouseButtons.Right, 1, ptLocat.X, ptLocat.Y, 0))
                                         End Sub))
    End Sub

    ''' <summary>
    ''' Unlike the right press, this runs directly inside the hook callback for every left press on
    ''' the desktop.
    ''' </summary>
    Private Sub mHook_Mouse_Left_Down(ByVal ptLocat As System.Drawing.Point) Handles mHook.Mouse_Left_Down
        GererSourisMenuContextuel(New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, ptLocat.X, ptLocat.Y, 0))
    End Sub

#End Region

#Region "Gestion erreurs"

    ''' <summary>
    ''' e.Location holds screen coordinates taken from the hook, not client coordinates.
    ''' </summary>
    Private Sub GererSourisMenuContextuel(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' On gère l'enregistrement des coordonnées de la souris pour afficher le menu contextuel à l'endroit prévu
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A temporary label is placed under the pointer and the menu is shown between two
            ' Parent.Attendre(0.2) calls, after which the label is disposed and focus moves to the
            ' menu.
            Me.AfficherLabelMenuContextuel(e)
            Parent.Attendre(0.2)
            MenuAcrobatReader.Show(e.Location)
            Parent.Attendre(0.2)
            Me.CacherLabelMenuContextuel()
            Me.MenuAcrobatReader.Focus()

            ' On ferme à nouveau le menu contextuel SEULEMENT SI on clique ailleurs que dans les controles Imprimer et Fermer
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.MenuAcrobatReader.Visible Then
                Dim Zone As New Rectangle
                Dim Point As New Point
                ' Both the menu rectangle and the point are in screen coordinates. Example: a menu
                ' at (300, 200) that is 120 by 80 keeps a press at (350, 250), but a press at
                ' (100, 100) hides it.
                Zone = Me.MenuAcrobatReader.RectangleToScreen(Me.MenuAcrobatReader.DisplayRectangle)
                Point = e.Location
                If Zone.Contains(Point) = False Then
                    Me.MenuAcrobatReader.Hide()
                End If
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Wraps a WH_MOUSE_LL hook and turns left and right button presses into events that carry
    ''' screen points.
    ''' </summary>
    Private Class MouseHook

        Private Const HC_ACTION As Integer = 0
        Private Const WH_MOUSE_LL As Integer = 14
        Private Const WM_LBUTTONDOWN As Integer = &H201
        Private Const WM_RBUTTONDOWN As Integer = &H204
    

        ''' <summary>
        ''' Field order follows the Win32 MSLLHOOKSTRUCT, which Windows fills for each low-level
        ''' mouse message.
        ''' </summary>
        Private Structure MSLLHOOKSTRUCT
	        Public pt As Point
	        Public mouseData As Integer
	        Public flags As Integer
	        Public time As Integer
	        Public dwExtraInfo As Integer
        End Structure

        Private Delegate Function MouseProcDelegate(ByVal nCode As Integer, _
	        ByVal wParam As Integer, ByRef lParam As MSLLHOOKSTRUCT) As Integer
        ''' <summary>
        ''' Held in a field so the garbage collector keeps the delegate alive while native code
        ''' still holds a pointer to it.
        ''' </summary>
        Private MouseHookDelegate As MouseProcDelegate

        'Declare a special keyword for the wheel movement (in addition to Down)
        Public Enum Wheel_Direction
            WheelUp
            WheelDown
        End Enum

        Private Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, _
	        ByVal lpfn As MouseProcDelegate, ByVal hmod As Integer, ByVal dwThreadId As Integer) As Integer
        Private Declare Function CallNextHookEx Lib "user32" (ByVal hHook As Integer, ByVal nCode As Integer, _
	        ByVal wParam As Integer, ByRef lParam As MSLLHOOKSTRUCT) As Integer
        Private Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As Integer) As Integer
        Private HookHandle As Integer

        Public Delegate Sub Mouse_Left_DownEventHandler( _
    ByVal ptLocat As Drawing.Point)

        Public Event Mouse_Left_Down As Mouse_Left_DownEventHandler

        Public Delegate Sub Mouse_Right_DownEventHandler( _
    ByVal ptLocat As Drawing.Point)

        Public Event Mouse_Right_Down As Mouse_Right_DownEventHandler

        Public Declare Auto Function GetModuleHandle Lib "kernel32.dll" _
         (ByVal lpModuleName As String) As IntPtr


        Public Sub New()
            Me.MouseHookDelegate = New MouseProcDelegate(AddressOf MouseProc)
            Using p As Process = Process.GetCurrentProcess
                Using pm As ProcessModule = p.MainModule
                    Dim hInstance As IntPtr = GetModuleHandle(pm.ModuleName)
                    ' A thread id of 0 makes the hook global for the desktop. Windows calls
                    ' MouseProc back on the thread that installed the hook, which here is the
                    ' form's thread during Load.
                    HookHandle = SetWindowsHookEx(WH_MOUSE_LL, Me.MouseHookDelegate, hInstance, 0)
                End Using
            End Using
        End Sub

        Private Function MouseProc(ByVal nCode As Integer, _
     ByVal wParam As Integer, ByRef lParam As MSLLHOOKSTRUCT) As Integer
            ' Only HC_ACTION codes carry a mouse message to read; any other code is passed on
            ' without raising an event.
            If nCode = HC_ACTION Then
                Select Case wParam
                    Case WM_LBUTTONDOWN
                        RaiseEvent Mouse_Left_Down(lParam.pt)
                    Case WM_RBUTTONDOWN
                        RaiseEvent Mouse_Right_Down(lParam.pt)
                End Select
            End If
            ' Every message is passed on through CallNextHookEx, so presses still reach other
            ' hooks and windows.
            Return CallNextHookEx(HookHandle, nCode, wParam, lParam)
        End Function

        ''' <summary>
        ''' Uses the handle stored by the constructor; DecrocherHooks calls it from both Imprimer
        ''' and Fermer.
        ''' </summary>
        Public Sub ReleaseMouseHook()
            UnhookWindowsHookEx(HookHandle)
        End Sub
    End Class

#End Region

#Region "KeyboardMouseHook"

    Private Sub GererClavierImpression(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' KeyData must equal Keys.P with no modifier bits, so the Control state comes only from
        ' the ToucheControl field.
        If Me.ToucheControl And e.KeyData = Keys.P Then
            Me.Imprimer()
        End If
    End Sub

    Private Sub GererClavierFermeture(ByVal e As System.Windows.Forms.KeyEventArgs)
        If Me.ToucheAlt And e.KeyData = Keys.F4 Then
            Me.Fermer()
        End If
    End Sub

    Private Function GererTouchesAcceptee(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim Resultat As Boolean = False

        ' KeyData includes modifier bits, so a modified key such as Shift+D1 falls to Case Else
        ' and returns False.
        Select Case e.KeyData
            Case Keys.D0
                Resultat = True
            Case Keys.D1
                Resultat = True
            Case Keys.D2
                Resultat = True
            Case Keys.D3
                Resultat = True
            Case Keys.D4
                Resultat = True
            Case Keys.D5
                Resultat = True
            Case Keys.D6
                Resultat = True
            Case Keys.D7
                Resultat = True
            Case Keys.D8
                Resultat = True
            Case Keys.D9
                Resultat = True
            Case Keys.NumPad0
                Resultat = True
            Case Keys.NumPad1
                Resultat = True
            Case Keys.NumPad2
                Resultat = True
            Case Keys.NumPad3
                Resultat = True
            Case Keys.NumPad4
                Resultat = True
            Case Keys.NumPad5
                Resultat = True
            Case Keys.NumPad6
                Resultat = True
            Case Keys.NumPad7
                Resultat = True
            Case Keys.NumPad8
                Resultat = True
            Case Keys.NumPad9
                Resultat = True
            ' Keys.Enter and Keys.Return share the same value, so either name matches the same
            ' key.
            Case Keys.Enter, Keys.Return
                Resultat = True
            Case Else
                Resultat = False
        End Select


        Return Resultat

    End Function

#End Region

End Class
End Namespace
