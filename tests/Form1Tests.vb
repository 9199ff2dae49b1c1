Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly form As fennoTix.Form1

    Public Sub New()
        form = My.Forms.Form1
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        My.Forms.Form1 = Nothing
    End Sub

    <Fact>
    Public Sub StartDisablesSearchDownloadAndLimit()
        Assert.False(form.DownloadButton.Enabled)
        Assert.False(form.PlayButton.Enabled)
        Assert.False(form.SourceComboBox.Enabled)
        Assert.Equal(0, form.DownloadProgress.Maximum)
    End Sub

    <Fact>
    Public Sub NameEnablesLimitAndClearingDisablesLimitAndButtons()
        form.UrlTextBox.Text = "someone"
        Assert.True(form.SourceComboBox.Enabled)
        form.DownloadButton.Enabled = True
        form.PlayButton.Enabled = True
        form.UrlTextBox.Text = ""
        Assert.False(form.SourceComboBox.Enabled)
        Assert.False(form.DownloadButton.Enabled)
        Assert.False(form.PlayButton.Enabled)
    End Sub

    <Fact>
    Public Sub LimitEnablesSearchAndSelectPromptDisablesIt()
        form.UrlTextBox.Text = "someone"
        form.SourceComboBox.SelectedItem = "100"
        Assert.True(form.DownloadButton.Enabled)
        form.SourceComboBox.SelectedItem = "--Select--"
        Assert.False(form.DownloadButton.Enabled)
    End Sub
End Class
