''' <summary>
''' Edits the shared GlobalData.AddressBook list. Rows in LstAddr are kept in the same order as the
''' AddressBook entries, so one selected index addresses both. Add puts a blank row and a blank
''' entry at the top. Save checks the text boxes, can rename the address inside mail works, copies
''' the text into the row and the entry, then writes the entries to XML. Delete removes the row and
''' the entry together, then saves. When the form is opened from the recipients form, each save also
''' refreshes that form's lists.
''' </summary>
Public Class FrmAddressBook
    ''' <summary>
    ''' Set to True only while the code changes rows itself, so SelectedIndexChanged does not call
    ''' PopulateText and overwrite the text boxes with stored entry data.
    ''' </summary>
    Dim BypassList As Boolean
    Dim PrCallFromRec As Boolean

    Public Property CallFromRecipients() As Boolean
        Get
            Return PrCallFromRec
        End Get

        Set(ByVal value As Boolean)
            PrCallFromRec = value
        End Set
    End Property

    Private Sub FrmAddressBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With an empty book the boxes stay disabled until Add enables them; selecting index 0
        ' raises SelectedIndexChanged, which fills the boxes.
        If GlobalData.AddressBook.Count > 0 Then
            PopulateList()
            LstAddr.SelectedIndex = 0
        Else
            DisableText()
        End If
    End Sub

    Private Sub PopulateList()
        LstAddr.Items.Clear()
        ' Row x shows AddressBook(x).Address; every other method relies on this index match.
        For x As Integer = 0 To GlobalData.AddressBook.Count - 1
            LstAddr.Items.Add(GlobalData.AddressBook(x).Address)
        Next
    End Sub

    Private Sub FrmAddressBook_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        GlobalData.ShowWorklist(Me)
    End Sub

    Private Sub FrmAddressBook_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' This is the same SavedEntries call that SaveAddresses passes to the XML writer, so
        ' memory is left holding the entry set that gets saved.
        GlobalData.AddressBook = GlobalData.SavedEntries(GlobalData.AddressBook, Function(Entry) Entry.Address)
        ' OnlyPanelShown is set only when the form was not opened from the recipients form.
        If CallFromRecipients = False Then GlobalData.OnlyPanelShown = True
        Me.Dispose()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub CleanText()
        TxtAddress.Text = ""
        TxtName.Text = ""
        TxtInfo.Text = ""
        TxtAddress.Focus()
    End Sub

    Private Sub DisableText()
        TxtAddress.Enabled = False
        TxtName.Enabled = False
        TxtInfo.Enabled = False
    End Sub

    Private Sub EnableText()
        TxtAddress.Enabled = True
        TxtName.Enabled = True
        TxtInfo.Enabled = True
    End Sub

    Private Sub PopulateText()
        TxtAddress.Text = GlobalData.AddressBook(LstAddr.SelectedIndex).Address
        TxtName.Text = GlobalData.AddressBook(LstAddr.SelectedIndex).NameCompany
        TxtInfo.Text = AdjustMultiline(GlobalData.AddressBook(LstAddr.SelectedIndex).OtherInfo)
    End Sub

    ''' <summary>
    ''' Turns bare LF characters into CRLF so the multiline box shows the line breaks; a CRLF stays.
    ''' </summary>
    Private Function AdjustMultiline(ByVal Text As String) As String
        ' The first Replace stops a CRLF from becoming CR CR LF. For example, "a CRLF b LF c"
        ' becomes "a LF b LF c", then "a CRLF b CRLF c".
        Return Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Function

    Private Sub LstAddr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAddr.SelectedIndexChanged
        ' SelectedIndex is -1 when no row is selected, for example after the list is cleared.
        If LstAddr.SelectedIndex <> -1 AndAlso BypassList = False Then
            PopulateText()
        End If
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        CleanText()
        EnableText()
        ' The row is inserted before the entry. Without BypassList, selecting index 0 would run
        ' PopulateText against the old AddressBook(0) and refill the boxes that were just cleared.
        ' Inserting the entry at 0 afterwards restores the index match.
        LstAddr.Items.Insert(0, "")
        BypassList = True
        LstAddr.SelectedIndex = 0
        BypassList = False
        GlobalData.AddressBook.Insert(0, New AddBookEntry())
        TxtAddress.Focus()
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        If LstAddr.Items.Count > 0 Then
            ' An empty row is a new, unsaved entry and is removed without asking.
            If Not String.IsNullOrEmpty(LstAddr.SelectedItem) Then
                Dim response As Integer = MsgBox("Are you sure to delete this address?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                If response = MsgBoxResult.Yes Then
                    DeleteActions()
                End If
            Else
                DeleteActions()
            End If

        End If
    End Sub

    Private Sub DeleteActions()
        ' Index is read before removal because removing the row changes SelectedIndex.
        Dim Index As Integer = LstAddr.SelectedIndex
        GlobalData.AddressBook.RemoveAt(Index)
        LstAddr.Items.RemoveAt(Index)
        ' The file is rewritten even when the removed entry was a new blank one.
        SaveAddresses()

        If LstAddr.Items.Count > 0 Then
            ' Removing the last row moves the selection back one. With 3 rows, deleting index 2
            ' leaves a count of 2, which equals Index, so index 1 is selected; deleting index 0
            ' selects the new index 0.
            If Index = LstAddr.Items.Count Then
                LstAddr.SelectedIndex = Index - 1
            Else
                LstAddr.SelectedIndex = Index
            End If

            PopulateText()
        Else
            DisableText()
            CleanText()
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' With no rows there is no selected entry to apply the text to.
        If LstAddr.Items.Count = 0 Then
            Exit Sub
        End If

        If Apply() Then
            SaveAddresses()
        End If
    End Sub

    Private Function Apply() As Boolean
        Dim Index As Integer = LstAddr.SelectedIndex

        If DataIsValid() Then
            ' This must run before the list row and AddressBook are overwritten. It compares the
            ' typed text with the old list text, and UpdateMailWorksUsingAddress reads the old
            ' address from AddressBook.
            CheckWorks()

            BypassList = True
            ' Replacing the row text can raise SelectedIndexChanged. The bypass keeps PopulateText
            ' from loading the old AddressBook values into the boxes before the next lines copy
            ' the boxes into the entry.
            LstAddr.Items(Index) = TxtAddress.Text
            BypassList = False
            GlobalData.AddressBook(Index).Address = TxtAddress.Text
            GlobalData.AddressBook(Index).NameCompany = TxtName.Text
            GlobalData.AddressBook(Index).OtherInfo = TxtInfo.Text
            Return True
        End If

        Return False
    End Function

    Private Function DataIsValid() As Boolean
        If TxtAddress.Text = "" Then
            MsgBox("Address is required")
            TxtAddress.Focus()
            Return False
        End If

        If GlobalData.IsValidEmail(TxtAddress.Text) = False Then
            MsgBox("The address is not a valid email address")
            TxtAddress.Focus()
            Return False
        End If

        If GlobalData.NameExists(TxtAddress.Text, LstAddr) Then
            MsgBox("Address already in use")
            TxtAddress.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub SaveAddresses()
        GlobalData.SaveObjectToXml(GlobalData.SavedEntries(GlobalData.AddressBook, Function(Entry) Entry.Address), GlobalData.FileNames.AddressBook)

        ' FrmRecipients is reached through its default instance, so its address and recipient
        ' lists show the saved changes.
        If PrCallFromRec = True Then
            FrmRecipients.PopulateBook()
            FrmRecipients.PopulateRec()
        End If
    End Sub

    Private Sub CheckWorks()
        ' The prompt appears only when all three hold: the typed address differs from the row, the
        ' row is not a new blank entry, and the stored entry is marked as used.
        If TxtAddress.Text <> LstAddr.Items(LstAddr.SelectedIndex) AndAlso _
        LstAddr.Items(LstAddr.SelectedIndex) <> "" AndAlso _
        GlobalData.AddressBook(LstAddr.SelectedIndex).IsUsed Then
            Dim response As Integer
            Dim Message As String = "The selected address are currently in use by at least one mail work." & vbCrLf
            Message &= "Do you want to update this address on all works that are using it?" & vbCrLf
            response = MsgBox(Message, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation)

            If response = MsgBoxResult.Yes Then
                UpdateMailWorksUsingAddress()
            End If
        End If
    End Sub

    Private Sub UpdateMailWorksUsingAddress()
        ' Target is still the old address, because Apply has not yet written the new one.
        Dim Target As String = GlobalData.AddressBook(LstAddr.SelectedIndex).Address
        For x As Integer = 0 To GlobalData.MailWorks.Count - 1
            If GlobalData.MailWorks(x).HasRecipient(Target) Then
                ' Only the first position returned by IndexOf for the old address is replaced in
                ' each work's Recipients.
                GlobalData.MailWorks(x).Recipients(GlobalData.MailWorks(x).Recipients.IndexOf(Target)) = TxtAddress.Text
            End If
        Next

        ' Mail works are saved once after the loop, even if no work contained the address.
        GlobalData.SaveMailWorks()
    End Sub
End Class
