''' <summary>
''' Displays one file label beside a numeric box holding how many copies to print, kept in sync with
''' the Copies property. Setting Copies writes the box, and editing the box writes Copies back; the
''' loop ends because the box raises ValueChanged only when its value changes. Clicking the label or
''' its panel adds one copy, and hovering turns the label from blue to red.
''' </summary>
Public Class FichierCopies

#Region "Variables privées"

  Private _Libelle As String = String.Empty
  Private _Copies As Short = 1

#End Region

#Region "Constructeurs"

  Public Sub New()
    InitializeComponent()
  End Sub

  Public Sub New(ByVal Libelle As String)
    InitializeComponent()

    Me.Libelle = Libelle
  End Sub

  Public Sub New(ByVal Libelle As String, ByVal Copies As Short)
    InitializeComponent()
    ' Copies is set through the property so the box shows it; the one-argument constructor leaves
    ' the box at its designer value.
    Me.Libelle = Libelle
    Me.Copies = Copies
  End Sub

#End Region

#Region "Private"

  Private Sub FichierCopies_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    lblFichier.Text = Libelle
    ' Width tracks the label: a 140-pixel label gives a 200-pixel control.
    Me.Width = lblFichier.Width + 60
  End Sub

  Private Sub numCopies_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numCopies.ValueChanged
    ' Convert.ToInt16 throws when the box's value exceeds the Short range.
    Copies = Convert.ToInt16(numCopies.Value)
  End Sub

  Private Sub pnlContour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pnlContour.Click
    ' UpButton adds one Increment and stops at the box's Maximum.
    numCopies.UpButton()
  End Sub

  Private Sub pnlContour_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles pnlContour.MouseEnter
    lblFichier.ForeColor = Color.IndianRed
  End Sub

  Private Sub pnlContour_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles pnlContour.MouseLeave
    lblFichier.ForeColor = Color.RoyalBlue
  End Sub

  Private Sub lblFichier_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblFichier.Click
    numCopies.UpButton()
  End Sub

  Private Sub lblFichier_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblFichier.MouseEnter
    lblFichier.ForeColor = Color.IndianRed
  End Sub

  Private Sub lblFichier_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblFichier.MouseLeave
    lblFichier.ForeColor = Color.RoyalBlue
  End Sub

#End Region

#Region "Publique"

  Public Sub Selectionner()
    ' Selects the first character of the box text so typing replaces it.
    numCopies.Select(0, 1)
  End Sub

#End Region

#Region "Propriétés"

  Public Property Libelle() As String
    Get
      Return _Libelle
    End Get
    Set(ByVal Value As String)
      _Libelle = Value
    End Set
  End Property

  Public Property Copies() As Short
    Get
      Return _Copies
    End Get
    Set(ByVal Value As Short)
      _Copies = Value
      ' A value outside the box's Minimum and Maximum throws here after the field is already
      ' changed.
      numCopies.Value = Value
    End Set
  End Property

#End Region

End Class
