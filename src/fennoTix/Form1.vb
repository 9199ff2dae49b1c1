' Fetches an account's track list from a web music API and saves chosen tracks to disk, doing the
' network work on two background workers so the form stays responsive. A search first resolves the
' typed account name to a numeric user id, then requests that user's tracks: titles go into a
' checked list and track ids into a second list box, and the check handler pairs the two lists by
' index. The download worker reads the selected ids, asks the API for each track's stream address
' and saves it under a chosen folder. Inputs are locked while a worker runs, so a search must
' finish before any download can start.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Namespace fennoTix
Public Class Form1

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With the cross-thread check off, the worker code can read UrlTextBox, SourceComboBox and
        ' TrackListBox directly, while its writes to controls still go through Invoke.
        Control.CheckForIllegalCrossThreadCalls = False
        Me.SearchButton.Enabled = False
        Me.DownloadButton.Enabled = False
        Me.SourceComboBox.Enabled = False
        ' The progress bar starts empty; DownloadButton_Click adds one to Maximum for each
        ' selected track id.
        Me.DownloadProgress.Maximum = 0
    End Sub

    Private Sub UrlTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UrlTextBox.TextChanged
        ' Clearing the name locks every later step, which unlocks again only in order: name, then
        ' limit, then search.
        If Me.UrlTextBox.Text = "" Then
            Me.SourceComboBox.Enabled = False
            Me.SearchButton.Enabled = False
            Me.DownloadButton.Enabled = False
        Else
            Me.SourceComboBox.Enabled = True
        End If
    End Sub

    Private Sub SourceComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SourceComboBox.SelectedIndexChanged
        ' Val reads the leading number of the chosen item, so searching is enabled only for a
        ' limit from 10 to 100. For example "50" enables it, while "5" or a non-numeric item (Val
        ' gives 0) disables it.
        If Val(Me.SourceComboBox.SelectedItem) > 9 And Val(Me.SourceComboBox.SelectedItem) < 101 Then
            Me.SearchButton.Enabled = True
        Else
            Me.SearchButton.Enabled = False
        End If
    End Sub

    Private Sub SearchButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchButton.Click
        Me.SearchButton.Text = "Please wait..."
        Me.SearchButton.Enabled = False
        Me.OutputTextBox.Text = ""
        Me.SourceComboBox.Enabled = False
        Me.UrlTextBox.Enabled = False
        ' The inputs stay locked because DoWork reads them from the worker thread.
        Me.SearchWorker.RunWorkerAsync()
    End Sub

    Private Sub SearchWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SearchWorker.DoWork
        Dim pattern3 As String
        Dim u, output As String
        output = ""
        Dim webClient3 As New System.Net.WebClient
        webClient3.Proxy = System.Net.WebProxy.GetDefaultProxy()
        ' Any network or HTTP failure here throws and ends the worker, and RunWorkerCompleted then
        ' reports it.
        output = webClient3.DownloadString("https://api.soundcloud.com/resolve.json?url=http://soundcloud.com/" + Me.UrlTextBox.Text.ToString + "&_status_code_map=%7B%22302%22%3A200%7D&client_id=YOUR_CLIENT_ID&_status_format=json")
        u = output.ToString

        ' The resolve answer is JSON whose "location" is the account's API address; the user id in it
        ' goes to TitleLabel and becomes the user segment of the next request.
        pattern3 = """location"":""[^""]*?users\\?/(\d+)"
        ' If several ids match, the last one wins. If none match, TitleLabel keeps its previous
        ' text and the next request uses that. Invoke waits, so TitleLabel is set before it is
        ' read below.
        Dim r3 As New Regex(pattern3)
        Dim m3 As MatchCollection = r3.Matches(u)
        For Each match_y As Match In m3
            Me.Invoke(Sub() Me.TitleLabel.Text = match_y.Groups(1).Value)
        Next

        ' The chosen limit becomes the page size of the track list request.
        output = webClient3.DownloadString("https://api.soundcloud.com/users/" & Me.TitleLabel.Text & "/tracks?client_id=YOUR_CLIENT_ID&limit=" & Me.SourceComboBox.SelectedItem & "&gref=df&format=json")
        Dim l As String = output.ToString
        ' The pattern only matches entries whose keys run type, title, id and then a key starting
        ' "crea"; entries in any other order are skipped. Group 1 holds the type, group 2 the
        ' title and group 3 the id.
        Dim pattern4 As String = "{""type"":""(.*?)"",""title"":""(.*?)"",""id"":(.*?),""crea"
        Dim r4 As New Regex(pattern4)
        Dim m4 As MatchCollection = r4.Matches(l)
        For Each match As Match In m4
            Me.Invoke(Sub()
                ' StatusLabel carries the last recognised type from one match to the next, so an
                ' entry whose own type is neither value takes the previous one. Only entries under
                ' "type1" are listed, and an entry whose id equals the user id is left out.
                If match.Groups(1).Value = "type1" Or match.Groups(1).Value = "type2" Then
                    Me.StatusLabel.Text = match.Groups(1).Value
                End If
                If Me.StatusLabel.Text = "type1" Then
                    If match.Groups(3).Value <> Me.TitleLabel.Text Then
                        ' A title is added only if it is non-empty, and an id only if it has more
                        ' than one character.
                        If match.Groups(2).Length > 0 Then
                            Me.TrackChecks.Items.Add(match.Groups(2).Value)
                        End If
                        If match.Groups(3).Length > 1 Then
                            Me.TrackListBox.Items.Add(match.Groups(3).Value)
                        End If
                    End If
                End If
            End Sub)
        Next
        ' SearchButton stays disabled after success, so another search first needs Clear List or a
        ' finished download.
        Me.Invoke(Sub()
            Me.SearchButton.Text = "Browse"
            Me.DownloadButton.Enabled = True
        End Sub)
    End Sub

    ''' <summary>
    ''' Only failures are handled here, because a successful DoWork has already updated the buttons
    ''' itself.
    ''' </summary>
    Private Sub SearchWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SearchWorker.RunWorkerCompleted
        ' A failed search, such as for a name that the API host does not know, is reported and the
        ' inputs are unlocked for another try.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, "Error Retrieving..")
            Me.SearchButton.Text = "Browse"
            Me.SearchButton.Enabled = True
            Me.SourceComboBox.Enabled = True
            Me.UrlTextBox.Enabled = True
        End If
    End Sub

    Private Sub TrackChecks_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles TrackChecks.ItemCheck
        ' ItemCheck fires before the state changes, so Unchecked here means the row is being
        ' checked and its id should be selected. The row used is SelectedIndex, the highlighted
        ' row, rather than e.Index.
        If (Me.TrackChecks.SelectedIndex <> -1) Then
            If (Me.TrackChecks.GetItemCheckState(Me.TrackChecks.SelectedIndex) = CheckState.Unchecked) Then
                Me.TrackListBox.SetSelected(Me.TrackChecks.SelectedIndex, True)
            Else
                Me.TrackListBox.SetSelected(Me.TrackChecks.SelectedIndex, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each id is selected directly, because the ItemCheck handler only acts on the highlighted
    ''' row.
    ''' </summary>
    Private Sub SelectAllMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllMenuItem.Click
        Dim j As Integer
        For j = 0 To Me.TrackChecks.Items.Count - 1
            Me.TrackChecks.SetItemChecked(j, True)
        Next
        Dim k As Integer
        For k = 0 To Me.TrackListBox.Items.Count - 1
            Me.TrackListBox.SetSelected(k, True)
        Next
    End Sub

    Private Sub DeselectAllMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeselectAllMenuItem.Click
        Dim j As Integer
        For j = 0 To Me.TrackChecks.Items.Count - 1
            Me.TrackChecks.SetItemChecked(j, False)
        Next
        Dim k As Integer
        For k = 0 To Me.TrackListBox.Items.Count - 1
            Me.TrackListBox.SetSelected(k, False)
        Next
    End Sub

    Private Sub ClearListMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearListMenuItem.Click
        Me.TrackChecks.Items.Clear()
        Me.TrackListBox.Items.Clear()
        ' Setting the text fires TextChanged, which enables SourceComboBox again because the text
        ' is not empty. The line below disables it afterwards, so the order of these two lines
        ' matters.
        Me.UrlTextBox.Text = "Blog..."
        Me.SearchButton.Enabled = False
        Me.DownloadButton.Enabled = False
        Me.SourceComboBox.Enabled = False
        Me.DownloadProgress.Maximum = 0
    End Sub

    Private Sub DownloadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadButton.Click
        ' The checked titles gate the download, but the worker saves the ids selected in
        ' TrackListBox.
        If Me.TrackChecks.CheckedItems.Count > 0 Then
            Dim FolderBrowser As New FolderBrowserDialog
            ' Show the FolderBrowserDialog.
            FolderBrowser.Description = "Download Directory"
            FolderBrowser.ShowNewFolderButton = True
            If (DialogResult.OK = FolderBrowser.ShowDialog()) Then
                Me.OutputTextBox.Text = FolderBrowser.SelectedPath
                Me.TrackChecks.Enabled = False
                Me.UrlTextBox.Enabled = False
                Me.SourceComboBox.Enabled = False
                Me.SearchButton.Enabled = False
                Me.DownloadButton.Enabled = False
                Me.DownloadButton.Text = "Downloading..."
                Dim j As Integer
                ' Maximum grows by one per selected id. Progress advances once per stream address
                ' found, so the bar fills exactly when each track yields one address.
                For j = 0 To Me.TrackListBox.SelectedItems.Count - 1
                    Me.DownloadProgress.Maximum = Me.DownloadProgress.Maximum + 1
                Next
                Me.DownloadWorker.RunWorkerAsync()
            End If
        Else
            MsgBox("Select at least one track first.", MsgBoxStyle.Exclamation, "brivaTec SoundCloud")
        End If
    End Sub

    Private Sub DownloadWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles DownloadWorker.DoWork
        Try
            Dim i As Integer
            ' The array is sized to the selection, and i moves through it in step with the loop.
            Dim trackIds(Me.TrackListBox.SelectedItems.Count - 1) As String
            For Each item As Object In Me.TrackListBox.SelectedItems
                trackIds(i) = CStr(item)
                Dim l As String = ""
                Dim webClient As New System.Net.WebClient
                webClient.Proxy = System.Net.WebProxy.GetDefaultProxy()
                l = webClient.DownloadString("http://api.soundcloud.com/tracks/" + trackIds(i) + ".json?client_id=YOUR_CLIENT_ID")
                Dim x As String = l.ToString
                Dim pattern4 As String = """stream_url"":""(.*?)"""
                Dim r4 As New Regex(pattern4)
                Dim m4 As MatchCollection = r4.Matches(x)
                For Each match As Match In m4
                    Try
                        ' The JSON escapes slashes as "\/", and these are restored before the Uri
                        ' is built.
                        Dim address As New Uri(Replace(match.Groups(1).Value, "\/", "/"))
                        ' The API's tracks prefix is replaced with a backslash, so an address
                        ' ending in "123/stream" is saved to folder\name\123/stream. If the
                        ' address lacks that prefix, the whole address is appended instead.
                        Dim target As String = Me.OutputTextBox.Text & "\" & Me.UrlTextBox.Text & Replace(address.ToString, "https://api.soundcloud.com/tracks/", "\")
                        ' A target that resolves outside the chosen folder, for example through
                        ' ".." in the account name, is skipped without a message.
                        If IsInsideFolder(Me.OutputTextBox.Text, target) Then
                            My.Computer.Network.DownloadFile(address.ToString, target)
                        End If
                    Catch ex As Exception
                        ' A failure for one address shows a message and the loop moves on to the
                        ' next address.
                        MsgBox("Failed to retrieve the Client ID from your web connection, this is likely due to " + "your connection being blocked by your firewall." + vbNewLine + "Switching Client ID..", MsgBoxStyle.Exclamation, "Developer Notification")
                    End Try
                    ' Progress advances whether or not the file was saved.
                    Me.Invoke(Sub() Me.DownloadProgress.Value = Me.DownloadProgress.Value + 1)
                Next
                i += 1
            Next
            MsgBox("Well thats all the files for now, check the folder.", MsgBoxStyle.OkOnly, "Well thats it!")
        Catch ex As Exception
            ' A failure while looking up a track skips all remaining tracks, but the cleanup below
            ' still runs.
            MsgBox("You need to enter a blog first.", MsgBoxStyle.Exclamation, "Error Retrieving..")
        End Try

        ' Explorer opens on folder\name even when nothing was saved.
        Process.Start("explorer.exe", """" & Me.OutputTextBox.Text & "\" & Me.UrlTextBox.Text & """")
        ' The form returns to its loaded state and both lists are emptied, so a new search is
        ' needed before another download.
        Me.Invoke(Sub()
            Me.TrackChecks.Items.Clear()
            Me.TrackListBox.Items.Clear()
            Me.TrackChecks.Enabled = True
            Me.UrlTextBox.Enabled = True
            Me.UrlTextBox.Text = "Blog..."
            Me.SearchButton.Enabled = False
            Me.DownloadButton.Enabled = False
            Me.DownloadButton.Text = "Killed"
            Me.SourceComboBox.SelectedIndex = -1
            Me.SourceComboBox.Enabled = False
            Me.DownloadProgress.Value = 0
            Me.DownloadProgress.Maximum = 0
            Me.TitleLabel.Text = "Finished!"
        End Sub)
    End Sub

    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal target As String) As Boolean
        ' A separator is appended so that a sibling folder cannot pass the test. For example, with
        ' folder "C:\Music" the root is "C:\Music\", so "C:\Music\a\1" passes but "C:\Music2\x"
        ' fails. The comparison ignores case. GetFullPath throws on an invalid path, and the
        ' caller's per-address catch handles that.
        Dim root As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(target).StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' This and the two handlers below pass a fixed address to the shell, which opens it in the
    ''' default browser.
    ''' </summary>
    Private Sub ArtworkBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArtworkBox.Click
        Process.Start("https://social.example/sample")
    End Sub

    Private Sub LinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel.LinkClicked
        Process.Start("http://www.audio-tools.example")
    End Sub

    Private Sub ShareBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShareBox.Click
        Process.Start("http://channel.example/user/sample/")
    End Sub
End Class
End Namespace
