''' <summary>
''' Each test runs Form1 as the program does: made by My.Forms and shown by Application.Run, on one
''' thread for all tests, since Mono hands a BackgroundWorker's completion to the thread that made the
''' first window. The test drives it through Ui, which runs code on that thread.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Queue of window runs for the single UI thread; each test's constructor adds one, and the
    ''' thread takes them in turn, so a new Form1's Application.Run starts only after the previous
    ''' one has returned.
    ''' </summary>
    Private Shared ReadOnly windows As New Concurrent.BlockingCollection(Of Action)
    ''' <summary>
    ''' A shared initializer, so the thread is started once, when the class's shared fields are
    ''' first used, and every test instance reuses it.
    ''' </summary>
    Private Shared ReadOnly uiThread As Threading.Thread = StartUiThread()
    Private form As fennoTix.Form1
    ''' <summary>
    ''' Set by the window run once Application.Run returns; Dispose waits on it to know the message
    ''' loop has ended.
    ''' </summary>
    Private ReadOnly closed As New Threading.ManualResetEvent(False)

    Private Shared Function StartUiThread() As Threading.Thread
        Dim thread As New Threading.Thread(Sub()
                                               ' GetConsumingEnumerable blocks while the queue is
                                               ' empty, so the thread waits between tests instead
                                               ' of ending; IsBackground lets the test process exit
                                               ' while it waits.
                                               For Each run As Action In windows.GetConsumingEnumerable()
                                                   run()
                                               Next
                                           End Sub) With {.IsBackground = True}
        ' The apartment state must be set before Start, and the folder dialog used by the download
        ' test runs on this thread.
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    Public Sub New()
        ' Signalled on the first Idle event, which comes once the message loop is running and the
        ' window is up, so the constructor returns only after form is set and Invoke can reach it.
        Dim idle As New Threading.ManualResetEvent(False)
        windows.Add(Sub()
                        ' My.Forms.Form1 is the default instance, made here on the UI thread, and
                        ' it is the instance that the Ui calls and assertions act on.
                        form = My.Forms.Form1
                        AddHandler Application.Idle, Sub() idle.Set()
                        Application.Run(form)
                        closed.Set()
                    End Sub)
        ' If an earlier window still held the queue, or the form never started, this fails after
        ' 30 seconds instead of hanging.
        Assert.True(idle.WaitOne(30000), "Form1 was not shown")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the form given to Application.Run ends that run, which sets closed and frees the
        ' UI thread for the next queued window.
        Ui(Sub() form.Close())
        Assert.True(closed.WaitOne(30000), "closing Form1 did not end its message loop")
    End Sub

    Private Sub Ui(ByVal action As Action)
        ' Invoke blocks until the action has run on the window's thread and rethrows its
        ' exceptions here, so a failed Assert inside it fails the test.
        form.Invoke(action)
    End Sub

    <Fact>
    Public Sub StartDisablesSearchDownloadAndLimit()
        Ui(Sub()
               Assert.False(form.SearchButton.Enabled)
               Assert.False(form.DownloadButton.Enabled)
               Assert.False(form.SourceComboBox.Enabled)
               Assert.Equal(0, form.DownloadProgress.Maximum)
           End Sub)
    End Sub

    <Fact>
    Public Sub NameEnablesLimitAndClearingDisablesLimitAndButtons()
        Ui(Sub()
               ' Setting Text raises TextChanged at once, so the form's handlers have run before
               ' the next Assert reads Enabled.
               form.UrlTextBox.Text = "someone"
               Assert.True(form.SourceComboBox.Enabled)
               ' The buttons are forced on so that clearing the name can be seen to turn them off
               ' again.
               form.SearchButton.Enabled = True
               form.DownloadButton.Enabled = True
               form.UrlTextBox.Text = ""
               Assert.False(form.SourceComboBox.Enabled)
               Assert.False(form.SearchButton.Enabled)
               Assert.False(form.DownloadButton.Enabled)
           End Sub)
    End Sub

    <Fact>
    Public Sub LimitEnablesSearchAndSelectPromptDisablesIt()
        Ui(Sub()
               form.UrlTextBox.Text = "someone"
               form.SourceComboBox.SelectedItem = "100"
               Assert.True(form.SearchButton.Enabled)
               form.SourceComboBox.SelectedItem = "--Select--"
               Assert.False(form.SearchButton.Enabled)
           End Sub)
    End Sub

    ''' <summary>Makes an account in the folder that the API host's stand-in serves, one file a track.</summary>
    Private Shared Function MakeAccount(ParamArray titles As String()) As String
        Dim name As String = "user" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("API_HOST_FOLDER"), name)
        IO.Directory.CreateDirectory(folder)
        For Each title As String In titles
            ' Each file holds "bytes of " and its title, which the download test reads back to
            ' tell which stream landed where.
            IO.File.WriteAllText(IO.Path.Combine(folder, title & ".mp3"), "bytes of " & title)
        Next
        Return name
    End Function

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' Polls every 20 ms for up to 30 seconds, then throws TimeoutException, which fails the
        ' test.
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do Until condition()
            If Date.Now > deadline Then Throw New TimeoutException()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits, while the window's thread runs on, until condition holds on that thread.</summary>
    Private Sub WaitOnUi(ByVal condition As Func(Of Boolean))
        ' Each check runs on the UI thread through Invoke while the waiting happens on the test
        ' thread, so the UI thread stays free between checks to run the worker's completion.
        WaitFor(Function() CBool(form.Invoke(condition)))
    End Sub

    ''' <summary>Counts the changes to the control's text made off the window's thread.</summary>
    Private Function CountOffThreadChanges(ByVal control As Control) As Func(Of Integer)
        Dim count As Integer
        ' The handler runs on whichever thread changes Text, and InvokeRequired is true there only
        ' off the window's thread; count is shared by both lambdas, so the returned function reads
        ' its current value.
        Ui(Sub() AddHandler control.TextChanged, Sub() If form.InvokeRequired Then count += 1)
        Return Function() count
    End Function

    Private Sub StartSearch(ByVal name As String)
        Ui(Sub()
               form.UrlTextBox.Text = name
               form.SourceComboBox.SelectedItem = "10"
               form.SearchButton.PerformClick()
           End Sub)
    End Sub

    Private Sub Search(ByVal name As String)
        StartSearch(name)
        ' DownloadButton turning on is taken as the sign that the search has finished and filled
        ' both lists.
        WaitOnUi(Function() form.DownloadButton.Enabled)
    End Sub

    <Fact>
    Public Sub SearchListsTitlesAndTheirIdsAtTheSameIndexes()
        Dim offThread As Func(Of Integer) = CountOffThreadChanges(form.SearchButton)
        Search(MakeAccount("A", "Song One", "Song Two"))
        Ui(Sub()
               Assert.Equal({"A", "Song One", "Song Two"}, form.TrackChecks.Items.Cast(Of String)())
               Assert.Equal(3, form.TrackListBox.Items.Count)
               Dim client As New Net.WebClient With {.Proxy = Net.WebRequest.GetSystemWebProxy()}
               For i As Integer = 0 To 2
                   Dim track As String = client.DownloadString("http://api.soundcloud.com/tracks/" & form.TrackListBox.Items(i) & ".json")
                   ' The title fetched by the id at index i must equal the title checked at index
                   ' i, showing the two lists stay aligned.
                   Assert.Contains("""title"":""" & form.TrackChecks.Items(i) & """", track)
               Next
               Assert.Equal("Browse", form.SearchButton.Text)
           End Sub)
        Assert.Equal(0, offThread())
    End Sub

    <Fact>
    Public Sub SearchForAnUnknownNameIsReportedAndUnlocksTheInputs()
        ' A fresh GUID makes sure no account folder has that name, so resolve.json answers 404.
        StartSearch("nobody" & Guid.NewGuid().ToString("N"))
        Assert.Contains("404", AnswerMessageBox())
        Ui(Sub()
               Assert.True(form.UrlTextBox.Enabled And form.SourceComboBox.Enabled And form.SearchButton.Enabled)
               Assert.Equal("Browse", form.SearchButton.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub CheckingATrackSelectsItsIdAndUncheckingDeselectsIt()
        Search(MakeAccount("Alpha", "Beta", "Gamma"))
        Ui(Sub()
               ' The row is selected first, as a click would, and then checked.
               form.TrackChecks.SelectedIndex = 1
               form.TrackChecks.SetItemChecked(1, True)
               Assert.Equal({1}, form.TrackListBox.SelectedIndices.Cast(Of Integer)())
               form.TrackChecks.SetItemChecked(1, False)
               Assert.Empty(form.TrackListBox.SelectedIndices)
           End Sub)
    End Sub

    <Fact>
    Public Sub SelectAllAndDeselectAllCheckAndSelectEveryTrack()
        Search(MakeAccount("Alpha", "Beta", "Gamma"))
        Ui(Sub()
               form.SelectAllMenuItem.PerformClick()
               Assert.Equal(3, form.TrackChecks.CheckedItems.Count)
               Assert.Equal(3, form.TrackListBox.SelectedItems.Count)
               form.DeselectAllMenuItem.PerformClick()
               Assert.Empty(form.TrackChecks.CheckedItems)
               Assert.Empty(form.TrackListBox.SelectedItems)
           End Sub)
    End Sub

    <Fact>
    Public Sub ClearListEmptiesBothListsAndResetsTheInputs()
        Search(MakeAccount("Alpha", "Beta"))
        Ui(Sub()
               Assert.Equal(2, form.TrackListBox.Items.Count)
               form.ClearListMenuItem.PerformClick()
               Assert.Empty(form.TrackChecks.Items)
               Assert.Empty(form.TrackListBox.Items)
               ' "Blog..." is the text the reset puts back into the name box.
               Assert.Equal("Blog...", form.UrlTextBox.Text)
               Assert.False(form.SearchButton.Enabled Or form.DownloadButton.Enabled Or form.SourceComboBox.Enabled)
               Assert.Equal(0, form.DownloadProgress.Maximum)
           End Sub)
    End Sub

    ''' <summary>Waits for a modal window of Mono's: "MessageBoxForm", or the folder dialog's "DialogForm".</summary>
    Private Function WaitForWindow(ByVal kind As String) As Form
        Dim window As Form = Nothing
        WaitFor(Function()
                    ' Application.OpenForms includes modal windows, so matching on the window's
                    ' type name finds the dialog without a handle to it.
                    window = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = kind)
                    Return window IsNot Nothing
                End Function)
        Return window
    End Function

    ''' <summary>Answers the next message box with its OK button, as a user would, and returns its text.</summary>
    Private Function AnswerMessageBox() As String
        Dim box As Form = WaitForWindow("MessageBoxForm")
        ' OK is clicked on the box's own thread so it closes as a user would; its text is then
        ' read by reflection from the non-public msgbox_text field.
        box.Invoke(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    <Fact>
    Public Sub DownloadWithNoTrackCheckedAsksForOneAndStartsNothing()
        Search(MakeAccount("Alpha", "Beta"))
        ' BeginInvoke instead of Ui, since the click opens a modal box and does not return until
        ' it is answered; EndInvoke afterwards waits for the handler to finish and rethrows its
        ' exceptions.
        Dim click As IAsyncResult = form.BeginInvoke(New Action(Sub() form.DownloadButton.PerformClick()))
        Assert.Equal("Select at least one track first.", AnswerMessageBox())
        form.EndInvoke(click)
        Ui(Sub()
               Assert.False(form.DownloadWorker.IsBusy)
               Assert.Equal("", form.OutputTextBox.Text)
               Assert.True(form.DownloadButton.Enabled)
           End Sub)
    End Sub

    <Fact>
    Public Sub DownloadWritesTheCheckedStreamsIntoTheChosenFolderAndResets()
        Dim name As String = MakeAccount("One", "Three", "Two")
        ' A fresh folder of its own, deleted at the end of the test.
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim ids As String() = Nothing
        Search(name)
        Ui(Sub()
               ids = form.TrackListBox.Items.Cast(Of String)().ToArray()
               ' Checks indexes 0 and 2, "One" and "Two" in ordinal order, leaving "Three" at
               ' index 1 unchecked.
               For Each i As Integer In {0, 2}
                   form.TrackChecks.SelectedIndex = i
                   form.TrackChecks.SetItemChecked(i, True)
               Next
           End Sub)
        ' Counting starts after the search, so only the download's changes to the title label are
        ' counted.
        Dim offThread As Func(Of Integer) = CountOffThreadChanges(form.TitleLabel)
        Dim click As IAsyncResult = form.BeginInvoke(New Action(Sub() form.DownloadButton.PerformClick()))
        Dim dialog As Form = WaitForWindow("DialogForm")
        dialog.Invoke(Sub()
                          Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().First()
                          ' The tree's SelectedPath is set through reflection on its runtime type,
                          ' then OK is clicked on the dialog's thread.
                          tree.GetType().GetProperty("SelectedPath").SetValue(tree, folder)
                          dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                      End Sub)
        form.EndInvoke(click)
        ' The completion message is expected only after the download click has returned.
        Assert.Equal("Well thats all the files for now, check the folder.", AnswerMessageBox())
        WaitOnUi(Function() form.TitleLabel.Text = "Finished!")
        Assert.Equal(0, offThread())
        Assert.Equal("bytes of One", IO.File.ReadAllText(IO.Path.Combine(folder, name, ids(0), "stream")))
        Assert.Equal("bytes of Two", IO.File.ReadAllText(IO.Path.Combine(folder, name, ids(2), "stream")))
        ' The unchecked track at index 1 gets no folder at all.
        Assert.False(IO.Directory.Exists(IO.Path.Combine(folder, name, ids(1))))
        Ui(Sub()
               Assert.Empty(form.TrackChecks.Items)
               Assert.Empty(form.TrackListBox.Items)
               Assert.Equal(0, form.DownloadProgress.Value)
           End Sub)
        IO.Directory.Delete(folder, True)
    End Sub
End Class
