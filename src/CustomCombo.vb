''' <summary>
''' A ComboBox that raises ChangeSelectionOnDropdown each time the highlighted item of its open
''' drop-down list changes. The items are drawn by the combo itself, because drawing is where
''' the highlighted item shows.
''' </summary>
Public Class CustomCombo
    Inherits ComboBox

    Public Event ChangeSelectionOnDropdown(ByVal Index As Integer)

    Private HighlightedIndex As Integer = -1

    Public Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left)
        End If
        e.DrawFocusRectangle()

        ' The edit part is drawn selected too; only a highlighted item of the open list counts.
        If DroppedDown AndAlso e.Index >= 0 AndAlso (e.State And DrawItemState.Selected) <> 0 _
           AndAlso (e.State And DrawItemState.ComboBoxEdit) = 0 AndAlso e.Index <> HighlightedIndex Then
            HighlightedIndex = e.Index
            RaiseEvent ChangeSelectionOnDropdown(e.Index)
        End If
        MyBase.OnDrawItem(e)
    End Sub

    Protected Overrides Sub OnDropDownClosed(ByVal e As EventArgs)
        HighlightedIndex = -1
        MyBase.OnDropDownClosed(e)
    End Sub
End Class
