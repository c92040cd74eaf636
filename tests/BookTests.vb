''' <summary>
''' Management > Mail book... and the mail tab's Edit recipients...
''' </summary>
<Collection("Program")>
Public Class BookTests
    Inherits ProgramTest

    Public Sub New()
        Save(New Collection(Of AddBookEntry) From {New AddBookEntry With {.Address = "one@example.org"}, New AddBookEntry With {.Address = "two@example.org"}}, FileNames.AddressBook)
        Save(New Collection(Of MailWork) From {New MailWork With {.Name = "Mails", .Recipients = New Collection(Of String) From {"two@example.org"}}}, FileNames.MailWorks)
        Program.Start()
    End Sub

    <Fact>
    Public Sub MailBookValidatesAndAChangedAddressUpdatesItsWorks()
        Dim Book As FrmAddressBook = Ui.Open(Of FrmAddressBook)(Panel.MailBookToolStripMenuItem)

        Ui.Press(Book.CmdAdd)
        Ui.Run(Sub() Book.TxtAddress.Text = "bad address")
        ' Ui.Press returns the text of the message that the press raised, or Nothing when no
        ' message appears.
        Assert.Equal("The address is not a valid email address", Ui.Press(Book.CmdSave))
        Ui.Run(Sub() Book.TxtAddress.Text = "one@example.org")
        Assert.Equal("Address already in use", Ui.Press(Book.CmdSave))
        Ui.Run(Sub()
                   Book.TxtAddress.Text = "new@example.org"
                   Book.TxtName.Text = "Observatory"
               End Sub)
        Assert.Null(Ui.Press(Book.CmdSave))
        Assert.Equal({"new@example.org", "one@example.org", "two@example.org"}, Saved(Of AddBookEntry)(FileNames.AddressBook).Select(Function(E) E.Address))

        Ui.Run(Sub()
                   Book.LstAddr.SelectedIndex = 2
                   Book.TxtAddress.Text = "moved@example.org"
               End Sub)
        Assert.StartsWith("The selected address are currently in use", Ui.Press(Book.CmdSave))
        Assert.Equal({"moved@example.org"}, Saved(Of MailWork)(FileNames.MailWorks).Single().Recipients)

        ' An entry added and left unsaved is neither written by a delete nor kept once the book is closed.
        Ui.Press(Book.CmdAdd)
        Ui.Run(Sub() Book.LstAddr.SelectedIndex = 1)
        Assert.Equal("Are you sure to delete this address?", Ui.Press(Book.CmdDelete))
        Assert.Equal({"one@example.org", "moved@example.org"}, Saved(Of AddBookEntry)(FileNames.AddressBook).Select(Function(E) E.Address))
        Ui.CloseWith(Book, Book.CmdExit)
        ' AddressBook, the list held in memory, matches the file once the book closes, so the
        ' unsaved entry is dropped there too.
        Assert.Equal({"one@example.org", "moved@example.org"}, AddressBook.Select(Function(E) E.Address))
    End Sub

    <Fact>
    Public Sub RecipientsAreAddedFromTheBookDeletedAndCleared()
        ' Index 2 is the mail tab, so CmdEditRecip edits the recipients of Mails.
        Ui.Run(Sub() Panel.TabMaster.SelectedIndex = 2)
        Dim Recipients As FrmRecipients = Ui.Open(Of FrmRecipients)(Nothing, Panel.CmdEditRecip)
        Assert.Equal({"two@example.org"}, Ui.Run(Function() Recipients.LstRec.Items.Cast(Of String).ToList()))

        Ui.Run(Sub() Recipients.LstBook.SelectedIndex = 0)
        Assert.Null(Ui.Press(Recipients.CmdAdd))
        Assert.Equal({"two@example.org", "one@example.org"}, Saved(Of MailWork)(FileNames.MailWorks).Single().Recipients)
        Assert.Equal("This address has already been selected.", Ui.Press(Recipients.CmdAdd))

        ' The book opens over the recipients; an address added there can be chosen at once.
        Dim Book As FrmAddressBook = Ui.Open(Of FrmAddressBook)(Nothing, Recipients.CmdOpenBook)
        Ui.Press(Book.CmdAdd)
        Ui.Run(Sub() Book.TxtAddress.Text = "three@example.org")
        Ui.Press(Book.CmdSave)
        Ui.Run(Sub() Book.CmdExit.PerformClick())
        Ui.WaitFor(Function() Book.IsDisposed)
        Assert.Contains("three@example.org", Ui.Run(Function() Recipients.LstBook.Items.Cast(Of String).ToList()))

        Ui.Run(Sub() Recipients.LstRec.SelectedIndex = 0)
        Ui.Press(Recipients.CmdDel)
        Assert.Equal({"one@example.org"}, Saved(Of MailWork)(FileNames.MailWorks).Single().Recipients)
        ' Clear empties the saved recipients in one step.
        Ui.Press(Recipients.CmdClear)
        Assert.Empty(Saved(Of MailWork)(FileNames.MailWorks).Single().Recipients)
        Ui.CloseWith(Recipients, Recipients.CmdExit)
    End Sub
End Class
