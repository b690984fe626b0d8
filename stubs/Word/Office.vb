' Stand-in for the Office command bars (Microsoft.Office.Core) that Word automation hands out:
' bars and menus held in memory, with only the members DOC calls; Delete takes a menu out of its bar.
Namespace Global.Microsoft.Office.Core

Public Class CommandBarControl
    Public Property Caption As String
    Friend Conteneur As CommandBarControls

    Public Sub Delete()
        Conteneur.Liste.Remove(Me)
    End Sub
End Class

Public Class CommandBarPopup
    Inherits CommandBarControl
    Public ReadOnly Property Controls As New CommandBarControls
End Class

Public Class CommandBarControls
    Implements IEnumerable
    Friend ReadOnly Liste As New List(Of CommandBarControl)

    ''' <summary>
    ''' Unlike Office's CommandBarControls.Add, which takes a control type and creates the control,
    ''' this takes an already-made control and returns that same object.
    ''' </summary>
    Public Function Add(Controle As CommandBarControl) As CommandBarControl
        Controle.Conteneur = Me
        Liste.Add(Controle)
        Return Controle
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Liste.ToArray().GetEnumerator()
    End Function
End Class

Public Class CommandBar
    Public Property Name As String
    Public Property Enabled As Boolean = True
    Public ReadOnly Property Controls As New CommandBarControls
End Class

Public Class CommandBars
    Implements IEnumerable
    Private ReadOnly Liste As New List(Of CommandBar)

    Public Function Add(Nom As String) As CommandBar
        Dim Barre As New CommandBar With {.Name = Nom}
        Liste.Add(Barre)
        Return Barre
    End Function

    ''' <summary>
    ''' Bars are found by name only, so a number such as 1, which Office accepts as a position,
    ''' gives Nothing here.
    ''' </summary>
    Default Public ReadOnly Property Item(Index As Object) As CommandBar
        Get
            Return Liste.Find(Function(b) b.Name = CStr(Index))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Liste.GetEnumerator()
    End Function
End Class

End Namespace
