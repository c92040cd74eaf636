''' <summary>
''' Edits the recipient list of one mail work, picked by WorkIndex, which must be set before the
''' form loads because Load reads GlobalData.MailWorks at that index. The left list mirrors the
''' address book and the right list holds the work's recipients. Each add, delete or clear rebuilds
''' the work's Recipients from the right list and saves all mail works, so the list box is the
''' source of truth while the form is open.
''' </summary>
Public Class FrmRecipients
    Private PrWorkIndex As Integer

    Public Property WorkIndex() As Integer
        Get
            Return PrWorkIndex
        End Get
        Set(ByVal Value As Integer)
            PrWorkIndex = Value
        End Set
    End Property

    Private Sub FrmRecipients_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Edit recipients (Work " & GlobalData.MailWorks(PrWorkIndex).Name & ")"
        PopulateBook()
        PopulateRec()
    End Sub
    Sub PopulateBook()
        Dim c As Integer

        LstBook.Items.Clear()
        For c = 0 To GlobalData.AddressBook.Count - 1
            LstBook.Items.Add(GlobalData.AddressBook.Item(c).Address)
        Next
    End Sub
    Sub PopulateRec()
        Dim c As Integer

        LstRec.Items.Clear()
        For c = 0 To GlobalData.MailWorks(PrWorkIndex).Recipients.Count - 1
            LstRec.Items.Add(GlobalData.MailWorks(PrWorkIndex).Recipients.Item(c))
        Next
    End Sub
    Private Sub FrmRecipients_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' GlobalData.ShowWorklist is called with this form each time the form is activated.
        GlobalData.ShowWorklist(Me)
    End Sub

    Private Sub FrmRecipients_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' On close, OnlyPanelShown is set back to True before the form disposes itself.
        GlobalData.OnlyPanelShown = True
        Me.Dispose()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
    Private Sub CmdOpenBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOpenBook.Click
        ' The address book's CallFromRecipients flag is set before the address book is shown
        ' modally.
        FrmAddressBook.CallFromRecipients = True
        FrmAddressBook.ShowDialog()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        If Not LstBook.SelectedIndex = -1 Then
            ' Contains compares the selected address with the existing items, which blocks
            ' duplicates; a newly added address becomes the selection.
            If Not LstRec.Items.Contains(LstBook.SelectedItem) Then
                LstRec.Items.Add(LstBook.SelectedItem)
                LstRec.SelectedIndex = LstRec.Items.Count - 1
                SaveRecipients()
            Else
                MsgBox("This address has already been selected.")
            End If
        Else
            MsgBox("Select an item to add.")
        End If
    End Sub
    Private Sub SaveRecipients()
        UpdateRecFromList()
        GlobalData.SaveMailWorks()
    End Sub
    Private Sub UpdateRecFromList()
        Dim c As Integer

        ' Recipients are cleared and added again in list order, so the saved order matches the
        ' display.
        GlobalData.MailWorks(WorkIndex).Recipients.Clear()
        For c = 0 To LstRec.Items.Count - 1
            GlobalData.MailWorks(WorkIndex).Recipients.Add(CStr(LstRec.Items.Item(c)))
        Next
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        Dim c As Integer = LstRec.SelectedIndex

        If Not c = -1 Then
            LstRec.Items.RemoveAt(c)
            SaveRecipients()
            If LstRec.Items.Count > 0 Then
                ' The selection stays at the same index, or moves back one if the last item was
                ' removed. For example, with 3 items, deleting index 2 leaves a count of 2, which
                ' equals c, so index 1 is selected.
                If c = LstRec.Items.Count Then LstRec.SelectedIndex = c - 1 Else LstRec.SelectedIndex = c
            End If
        Else
            MsgBox("Select an item to delete.")
        End If
    End Sub

    Private Sub CmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClear.Click
        ' Clearing saves an empty recipient list at once, with no confirmation.
        LstRec.Items.Clear()

        SaveRecipients()
    End Sub
End Class
