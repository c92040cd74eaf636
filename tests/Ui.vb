Imports System.Threading

''' <summary>
''' Runs the program on one thread with a message loop, as My.Application does, and drives it from
''' the test thread. Message boxes are answered with Answer and their texts kept in Messages.
''' </summary>
Friend Module Ui
    Private UiThread As Thread
    Private Invoker As Control
    Private Watcher As Windows.Forms.Timer
    Public Answer As DialogResult = DialogResult.Yes
    Public Messages As New List(Of String)
    ' Exceptions that reached the program's message loop; WaitFor throws the first.
    Public Errors As New List(Of Exception)
    Public ReadOnly Dir As String = Application.StartupPath

    Private Sub EnsureStarted()
        If UiThread IsNot Nothing Then Return
        Dim Ready As New ManualResetEvent(False)
        UiThread = New Thread(Sub()
                                  Invoker = New Control()
                                  Invoker.CreateControl()
                                  Watcher = New Windows.Forms.Timer With {.Interval = 50}
                                  AddHandler Watcher.Tick, AddressOf AnswerMessageBoxes
                                  Watcher.Start()
                                  AddHandler Application.ThreadException, Sub(s, e) Errors.Add(e.Exception)
                                  Ready.Set()
                                  Application.Run()
                              End Sub)
        UiThread.IsBackground = True
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        Ready.WaitOne()
    End Sub

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Frm.GetType().Name = "MessageBoxForm" AndAlso Frm.Visible Then
                Dim Text As String = Frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Frm)
                SyncLock Messages
                    Messages.Add(Text)
                End SyncLock
                Dim Buttons = Frm.Controls.OfType(Of Button)().ToList()
                Dim Chosen = If(Buttons.FirstOrDefault(Function(B) B.Text = Answer.ToString()), Buttons.First())
                Chosen.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs Action on the program's thread and waits for it.
    ''' </summary>
    Public Sub Run(ByVal Action As Action)
        EnsureStarted()
        Invoker.Invoke(Action)
    End Sub

    Public Function Run(Of T)(ByVal Func As Func(Of T)) As T
        EnsureStarted()
        Return CType(Invoker.Invoke(Func), T)
    End Function

    ''' <summary>
    ''' Runs Action on the program's thread without waiting, for one that opens a modal dialog.
    ''' </summary>
    Public Sub Post(ByVal Action As Action)
        EnsureStarted()
        Invoker.BeginInvoke(Action)
    End Sub

    ''' <summary>
    ''' Waits until Condition holds on the program's thread; a condition that throws is retried.
    ''' </summary>
    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 20)
        Dim Limit As Date = Now.AddSeconds(Seconds)
        Dim Last As Exception = Nothing
        Do
            If Errors.Count > 0 Then Throw New Exception("Error in the program", Errors(0))
            Try
                If Run(Condition) Then Return
            Catch ex As Exception
                Last = ex
            End Try
            If Now > Limit Then Throw New TimeoutException("Condition not met in " & Seconds & " s", Last)
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Selects the item of the list and clicks the button, on the tab that holds them.
    ''' </summary>
    Public Sub Click(ByVal List As ListBox, ByVal Index As Integer, ByVal Button As Button)
        Run(Sub() List.SelectedIndex = Index)
        Press(Button)
    End Sub

    ''' <summary>
    ''' Clicks Button, on its tab, and returns the message it shows, or Nothing.
    ''' </summary>
    Public Function Press(ByVal Button As Button) As String
        Dim Count As Integer = Messages.Count
        Run(Sub()
                ShowTab(Button)
                Button.PerformClick()
            End Sub)
        Return If(Messages.Count > Count, LastMessage(), Nothing)
    End Function

    ''' <summary>
    ''' Clicks a menu item or a button that opens the dialog T, and returns the dialog.
    ''' </summary>
    Public Function Open(Of T As Form)(ByVal Item As ToolStripItem, Optional ByVal Button As Button = Nothing) As T
        Post(Sub()
                 If Item IsNot Nothing Then Item.PerformClick() Else Button.PerformClick()
             End Sub)
        Return OpenForm(Of T)()
    End Function

    ''' <summary>
    ''' Closes Dialog with Button, and checks the panel is usable again.
    ''' </summary>
    Public Sub CloseWith(ByVal Dialog As Form, ByVal Button As Button)
        Run(Sub() Button.PerformClick())
        WaitFor(Function() (Dialog.IsDisposed OrElse Not Dialog.Visible) AndAlso Program.Panel.Enabled AndAlso GlobalData.OnlyPanelShown)
    End Sub

    Public Sub ShowTab(ByVal Item As Control)
        Do Until Item Is Nothing OrElse TypeOf Item Is TabPage
            Item = Item.Parent
        Loop
        If Item IsNot Nothing Then CType(Item.Parent, TabControl).SelectedTab = Item
    End Sub

    ''' <summary>
    ''' Waits for a dialog of Windows Forms itself (a folder browser) and presses its OK.
    ''' </summary>
    Public Sub AcceptDialog()
        Dim Dialog As Form = Nothing
        WaitFor(Function()
                    Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Visible AndAlso F.GetType().Namespace = "System.Windows.Forms" AndAlso F.GetType().Name <> "MessageBoxForm")
                    Return Dialog IsNot Nothing
                End Function)
        Run(Sub() Dialog.AcceptButton.PerformClick())
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        WaitFor(Function() Application.OpenForms.OfType(Of T)().Any(Function(F) F.Visible))
        Return Run(Function() Application.OpenForms.OfType(Of T)().First())
    End Function

    Public Function LastMessage() As String
        SyncLock Messages
            Return If(Messages.Count = 0, Nothing, Messages(Messages.Count - 1))
        End SyncLock
    End Function
End Module
