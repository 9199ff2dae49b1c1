Namespace fennoTix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Req'd by Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.MainLabel = New System.Windows.Forms.Label()
        Me.LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.UrlLabel = New System.Windows.Forms.Label()
        Me.TrackLabel = New System.Windows.Forms.Label()
        Me.DownloadProgress = New System.Windows.Forms.ProgressBar()
        Me.SearchGroup = New System.Windows.Forms.GroupBox()
        Me.DownloadButton = New System.Windows.Forms.Button()
        Me.ResultsGroup = New System.Windows.Forms.GroupBox()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.SourceComboBox = New System.Windows.Forms.ComboBox()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.UrlTextBox = New System.Windows.Forms.TextBox()
        Me.DownloadWorker = New System.ComponentModel.BackgroundWorker()
        Me.SearchWorker = New System.ComponentModel.BackgroundWorker()
        Me.TrackListBox = New System.Windows.Forms.ListBox()
        Me.OutputTextBox = New System.Windows.Forms.TextBox()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.TrackChecks = New System.Windows.Forms.CheckedListBox()
        Me.TrackContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeselectAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearListMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShareBox = New System.Windows.Forms.PictureBox()
        Me.ArtworkBox = New System.Windows.Forms.PictureBox()
        Me.CoverBox = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.SearchGroup.SuspendLayout()
        Me.ResultsGroup.SuspendLayout()
        Me.OptionsGroup.SuspendLayout()
        Me.TrackContextMenu.SuspendLayout()
        CType(Me.ShareBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ArtworkBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CoverBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainLabel
        '
        Me.MainLabel.AutoSize = True
        Me.MainLabel.BackColor = System.Drawing.Color.Transparent
        Me.MainLabel.Location = New System.Drawing.Point(386, 32)
        Me.MainLabel.Name = "Label2"
        Me.MainLabel.Size = New System.Drawing.Size(0, 13)
        Me.MainLabel.TabIndex = 109
        '
        'LinkLabel
        '
        Me.LinkLabel.AutoSize = True
        Me.LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel.Location = New System.Drawing.Point(10, 413)
        Me.LinkLabel.Name = "LinkLabel1"
        Me.LinkLabel.Size = New System.Drawing.Size(116, 13)
        Me.LinkLabel.TabIndex = 107
        Me.LinkLabel.TabStop = True
        Me.LinkLabel.Text = "Support || Website || Facebook || Twiiter"
        '
        'UrlLabel
        '
        Me.UrlLabel.AutoSize = True
        Me.UrlLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UrlLabel.Location = New System.Drawing.Point(9, 394)
        Me.UrlLabel.Name = "Label4"
        Me.UrlLabel.Size = New System.Drawing.Size(127, 13)
        Me.UrlLabel.TabIndex = 106
        Me.UrlLabel.Text = "Developed By: Sam_Rivers"
        '
        'TrackLabel
        '
        Me.TrackLabel.AutoSize = True
        Me.TrackLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrackLabel.Location = New System.Drawing.Point(9, 376)
        Me.TrackLabel.Name = "Label1"
        Me.TrackLabel.Size = New System.Drawing.Size(148, 13)
        Me.TrackLabel.TabIndex = 105
        Me.TrackLabel.Text = "Download Information"
        '
        'DownloadProgress
        '
        Me.DownloadProgress.Location = New System.Drawing.Point(121, 19)
        Me.DownloadProgress.Maximum = 1
        Me.DownloadProgress.Name = "ProgressBar1"
        Me.DownloadProgress.Size = New System.Drawing.Size(348, 25)
        Me.DownloadProgress.Step = 1
        Me.DownloadProgress.TabIndex = 7
        '
        'SearchGroup
        '
        Me.SearchGroup.Controls.Add(Me.DownloadProgress)
        Me.SearchGroup.Controls.Add(Me.DownloadButton)
        Me.SearchGroup.Location = New System.Drawing.Point(11, 314)
        Me.SearchGroup.Name = "GroupBox1"
        Me.SearchGroup.Size = New System.Drawing.Size(475, 54)
        Me.SearchGroup.TabIndex = 104
        Me.SearchGroup.TabStop = False
        Me.SearchGroup.Text = "Progress"
        '
        'DownloadButton
        '
        Me.DownloadButton.Location = New System.Drawing.Point(6, 19)
        Me.DownloadButton.Name = "Button1"
        Me.DownloadButton.Size = New System.Drawing.Size(109, 25)
        Me.DownloadButton.TabIndex = 5
        Me.DownloadButton.Text = "Kill Download"
        Me.DownloadButton.UseVisualStyleBackColor = True
        '
        'ResultsGroup
        '
        Me.ResultsGroup.Controls.Add(Me.SearchButton)
        Me.ResultsGroup.Controls.Add(Me.SourceComboBox)
        Me.ResultsGroup.Controls.Add(Me.CountLabel)
        Me.ResultsGroup.Controls.Add(Me.UrlTextBox)
        Me.ResultsGroup.Location = New System.Drawing.Point(12, 66)
        Me.ResultsGroup.Name = "GroupBox4"
        Me.ResultsGroup.Size = New System.Drawing.Size(474, 49)
        Me.ResultsGroup.TabIndex = 102
        Me.ResultsGroup.TabStop = False
        Me.ResultsGroup.Text = "Download location"
        '
        'SearchButton
        '
        Me.SearchButton.Location = New System.Drawing.Point(353, 10)
        Me.SearchButton.Name = "Button3"
        Me.SearchButton.Size = New System.Drawing.Size(117, 33)
        Me.SearchButton.TabIndex = 3
        Me.SearchButton.Text = "Browse"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'SourceComboBox
        '
        Me.SourceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SourceComboBox.FormattingEnabled = True
        Me.SourceComboBox.Items.AddRange(New Object() {"--Select--", "10", "20", "30", "40", "50", "60", "70", "80", "90", "100"})
        Me.SourceComboBox.Location = New System.Drawing.Point(275, 18)
        Me.SourceComboBox.Name = "ComboBox1"
        Me.SourceComboBox.Size = New System.Drawing.Size(70, 21)
        Me.SourceComboBox.TabIndex = 2
        '
        'CountLabel
        '
        Me.CountLabel.AutoSize = True
        Me.CountLabel.Location = New System.Drawing.Point(246, 22)
        Me.CountLabel.Name = "Label8"
        Me.CountLabel.Size = New System.Drawing.Size(30, 13)
        Me.CountLabel.TabIndex = 10
        Me.CountLabel.Text = "Blog:"
        '
        'UrlTextBox
        '
        Me.UrlTextBox.Location = New System.Drawing.Point(6, 19)
        Me.UrlTextBox.Name = "TextBox1"
        Me.UrlTextBox.Size = New System.Drawing.Size(234, 20)
        Me.UrlTextBox.TabIndex = 1
        '
        'TrackListBox
        '
        Me.TrackListBox.FormattingEnabled = True
        Me.TrackListBox.Location = New System.Drawing.Point(562, 144)
        Me.TrackListBox.Name = "ListBox1"
        Me.TrackListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.TrackListBox.Size = New System.Drawing.Size(249, 134)
        Me.TrackListBox.TabIndex = 110
        '
        'OutputTextBox
        '
        Me.OutputTextBox.Location = New System.Drawing.Point(562, 284)
        Me.OutputTextBox.Name = "TextBox3"
        Me.OutputTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.OutputTextBox.Size = New System.Drawing.Size(249, 20)
        Me.OutputTextBox.TabIndex = 111
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Controls.Add(Me.TrackChecks)
        Me.OptionsGroup.Location = New System.Drawing.Point(11, 121)
        Me.OptionsGroup.Name = "GroupBox2"
        Me.OptionsGroup.Size = New System.Drawing.Size(475, 187)
        Me.OptionsGroup.TabIndex = 113
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = "Blogs To Download"
        '
        'TrackChecks
        '
        Me.TrackChecks.CheckOnClick = True
        Me.TrackChecks.ContextMenuStrip = Me.TrackContextMenu
        Me.TrackChecks.FormattingEnabled = True
        Me.TrackChecks.Location = New System.Drawing.Point(7, 19)
        Me.TrackChecks.Name = "CheckedListBox1"
        Me.TrackChecks.Size = New System.Drawing.Size(462, 154)
        Me.TrackChecks.TabIndex = 0
        '
        'TrackContextMenu
        '
        Me.TrackContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllMenuItem, Me.DeselectAllMenuItem, Me.MenuSeparator, Me.ClearListMenuItem})
        Me.TrackContextMenu.Name = "ContextMenuStrip1"
        Me.TrackContextMenu.Size = New System.Drawing.Size(137, 76)
        '
        'SelectAllMenuItem
        '
        Me.SelectAllMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.SelectAllMenuItem.Text = "Select All"
        '
        'DeselectAllMenuItem
        '
        Me.DeselectAllMenuItem.Name = "DeselectAllToolStripMenuItem"
        Me.DeselectAllMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.DeselectAllMenuItem.Text = "Deselect All"
        '
        'MenuSeparator
        '
        Me.MenuSeparator.Name = "ToolStripSeparator1"
        Me.MenuSeparator.Size = New System.Drawing.Size(133, 6)
        '
        'ClearListMenuItem
        '
        Me.ClearListMenuItem.Name = "SoundCloudToMP3ToolStripMenuItem"
        Me.ClearListMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ClearListMenuItem.Text = "SoundCloud To MP3"
        '
        'ShareBox
        '
        Me.ShareBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ShareBox.Image = My.Resources.ShareImage
        Me.ShareBox.Location = New System.Drawing.Point(224, 379)
        Me.ShareBox.Name = "PictureBox1"
        Me.ShareBox.Size = New System.Drawing.Size(275, 50)
        Me.ShareBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ShareBox.TabIndex = 112
        Me.ShareBox.TabStop = False
        '
        'ArtworkBox
        '
        Me.ArtworkBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ArtworkBox.Image = My.Resources.ArtworkImage
        Me.ArtworkBox.Location = New System.Drawing.Point(166, 379)
        Me.ArtworkBox.Name = "PictureBox3"
        Me.ArtworkBox.Size = New System.Drawing.Size(48, 48)
        Me.ArtworkBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ArtworkBox.TabIndex = 108
        Me.ArtworkBox.TabStop = False
        '
        'CoverBox
        '
        Me.CoverBox.Image = My.Resources.CoverImage
        Me.CoverBox.Location = New System.Drawing.Point(-1, 0)
        Me.CoverBox.Name = "PictureBox2"
        Me.CoverBox.Size = New System.Drawing.Size(500, 60)
        Me.CoverBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.CoverBox.TabIndex = 101
        Me.CoverBox.TabStop = False
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(559, 19)
        Me.TitleLabel.Name = "Label10"
        Me.TitleLabel.Size = New System.Drawing.Size(0, 13)
        Me.TitleLabel.TabIndex = 114
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(571, 52)
        Me.StatusLabel.Name = "Label11"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 13)
        Me.StatusLabel.TabIndex = 115
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(498, 444)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.ShareBox)
        Me.Controls.Add(Me.MainLabel)
        Me.Controls.Add(Me.LinkLabel)
        Me.Controls.Add(Me.UrlLabel)
        Me.Controls.Add(Me.TrackLabel)
        Me.Controls.Add(Me.SearchGroup)
        Me.Controls.Add(Me.ArtworkBox)
        Me.Controls.Add(Me.ResultsGroup)
        Me.Controls.Add(Me.TrackListBox)
        Me.Controls.Add(Me.OutputTextBox)
        Me.Controls.Add(Me.CoverBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "brivaTec SoundCloud"
        Me.SearchGroup.ResumeLayout(False)
        Me.ResultsGroup.ResumeLayout(False)
        Me.ResultsGroup.PerformLayout()
        Me.OptionsGroup.ResumeLayout(False)
        Me.TrackContextMenu.ResumeLayout(False)
        CType(Me.ShareBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ArtworkBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CoverBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ShareBox As System.Windows.Forms.PictureBox
    Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MainLabel As System.Windows.Forms.Label
    Friend WithEvents LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents UrlLabel As System.Windows.Forms.Label
    Friend WithEvents TrackLabel As System.Windows.Forms.Label
    Friend WithEvents DownloadProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents SearchGroup As System.Windows.Forms.GroupBox
    Friend WithEvents DownloadButton As System.Windows.Forms.Button
    Friend WithEvents ArtworkBox As System.Windows.Forms.PictureBox
    Friend WithEvents ResultsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    Friend WithEvents SourceComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents UrlTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DownloadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents SearchWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents TrackListBox As System.Windows.Forms.ListBox
    Friend WithEvents OutputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CoverBox As System.Windows.Forms.PictureBox
    Friend WithEvents OptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TrackChecks As System.Windows.Forms.CheckedListBox
    Friend WithEvents TrackContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeselectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearListMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label

End Class
End Namespace
