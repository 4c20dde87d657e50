<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DownloadButton = New System.Windows.Forms.Button()
        Me.CurrentVersionText = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.Label()
        Me.NewsBox = New System.Windows.Forms.TextBox()
        Me.LeaveOpenCheckBox = New System.Windows.Forms.CheckBox()
        Me.OpenNews = New System.Windows.Forms.Button()
        Me.LatestVersionText = New System.Windows.Forms.Label()
        Me.BrokenButton = New System.Windows.Forms.Button()
        Me.DownloadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.RefreshNews = New System.Windows.Forms.Button()
        Me.LatestXmlTimer = New System.Windows.Forms.Timer(Me.components)
        Me.UpToDate = New System.Windows.Forms.Label()
        Me.BgWrkr = New System.ComponentModel.BackgroundWorker()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.downloadedLabel = New System.Windows.Forms.Label()
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout
        '
        'DownloadButton
        '
        Me.DownloadButton.Location = New System.Drawing.Point(12, 105)
        Me.DownloadButton.Name = "DownloadButton"
        Me.DownloadButton.Size = New System.Drawing.Size(259, 50)
        Me.DownloadButton.TabIndex = 0
        Me.DownloadButton.Text = "Download"
        Me.DownloadButton.UseVisualStyleBackColor = true
        '
        'CurrentVersionText
        '
        Me.CurrentVersionText.AutoSize = true
        Me.CurrentVersionText.Location = New System.Drawing.Point(13, 13)
        Me.CurrentVersionText.Name = "CurrentVersionText"
        Me.CurrentVersionText.Size = New System.Drawing.Size(63, 13)
        Me.CurrentVersionText.TabIndex = 1
        Me.CurrentVersionText.Text = "Current: null"
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = true
        Me.StatusLabel.Location = New System.Drawing.Point(13, 58)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(40, 13)
        Me.StatusLabel.TabIndex = 1
        Me.StatusLabel.Text = "Status:"
        '
        'Status
        '
        Me.Status.AutoSize = true
        Me.Status.Location = New System.Drawing.Point(50, 58)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(28, 13)
        Me.Status.TabIndex = 1
        Me.Status.Text = "error"
        '
        'NewsBox
        '
        Me.NewsBox.Location = New System.Drawing.Point(277, 13)
        Me.NewsBox.Multiline = true
        Me.NewsBox.Name = "NewsBox"
        Me.NewsBox.ReadOnly = true
        Me.NewsBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.NewsBox.Size = New System.Drawing.Size(255, 113)
        Me.NewsBox.TabIndex = 25
        '
        'LeaveOpenCheckBox
        '
        Me.LeaveOpenCheckBox.AutoSize = true
        Me.LeaveOpenCheckBox.Location = New System.Drawing.Point(277, 165)
        Me.LeaveOpenCheckBox.Name = "LeaveOpenCheckBox"
        Me.LeaveOpenCheckBox.Size = New System.Drawing.Size(127, 17)
        Me.LeaveOpenCheckBox.TabIndex = 4
        Me.LeaveOpenCheckBox.Text = "Leave launcher open"
        Me.LeaveOpenCheckBox.UseVisualStyleBackColor = true
        '
        'OpenNews
        '
        Me.OpenNews.Location = New System.Drawing.Point(277, 132)
        Me.OpenNews.Name = "OpenNews"
        Me.OpenNews.Size = New System.Drawing.Size(125, 23)
        Me.OpenNews.TabIndex = 5
        Me.OpenNews.Text = "Open news"
        Me.OpenNews.UseVisualStyleBackColor = true
        '
        'LatestVersionText
        '
        Me.LatestVersionText.AutoSize = true
        Me.LatestVersionText.Location = New System.Drawing.Point(13, 36)
        Me.LatestVersionText.Name = "LatestVersionText"
        Me.LatestVersionText.Size = New System.Drawing.Size(58, 13)
        Me.LatestVersionText.TabIndex = 1
        Me.LatestVersionText.Text = "Latest: null"
        '
        'BrokenButton
        '
        Me.BrokenButton.Location = New System.Drawing.Point(12, 161)
        Me.BrokenButton.Name = "BrokenButton"
        Me.BrokenButton.Size = New System.Drawing.Size(259, 23)
        Me.BrokenButton.TabIndex = 6
        Me.BrokenButton.Text = "Something's broken!"
        Me.BrokenButton.UseVisualStyleBackColor = true
        '
        'DownloadTimer
        '
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(473, 161)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(59, 23)
        Me.QuitButton.TabIndex = 7
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = true
        '
        'RefreshNews
        '
        Me.RefreshNews.Location = New System.Drawing.Point(408, 132)
        Me.RefreshNews.Name = "RefreshNews"
        Me.RefreshNews.Size = New System.Drawing.Size(124, 23)
        Me.RefreshNews.TabIndex = 8
        Me.RefreshNews.Text = "Refresh"
        Me.RefreshNews.UseVisualStyleBackColor = true
        '
        'LatestXmlTimer
        '
        '
        'UpToDate
        '
        Me.UpToDate.AutoSize = true
        Me.UpToDate.Location = New System.Drawing.Point(13, 79)
        Me.UpToDate.Name = "UpToDate"
        Me.UpToDate.Size = New System.Drawing.Size(57, 13)
        Me.UpToDate.TabIndex = 9
        Me.UpToDate.Text = "Up to date"
        '
        'BgWrkr
        '
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(13, 191)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(518, 23)
        Me.ProgressBar.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(13, 223)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Downloaded:"
        '
        'downloadedLabel
        '
        Me.downloadedLabel.AutoSize = true
        Me.downloadedLabel.Location = New System.Drawing.Point(80, 223)
        Me.downloadedLabel.Name = "downloadedLabel"
        Me.downloadedLabel.Size = New System.Drawing.Size(41, 13)
        Me.downloadedLabel.TabIndex = 26
        Me.downloadedLabel.Text = "0 bytes"
        '
        'cancelButton
        '
        Me.cancelButton.Enabled = false
        Me.cancelButton.Location = New System.Drawing.Point(408, 161)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(59, 23)
        Me.cancelButton.TabIndex = 27
        Me.cancelButton.Text = "Cancel"
        Me.cancelButton.UseVisualStyleBackColor = true
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 246)
        Me.ControlBox = false
        Me.Controls.Add(Me.cancelButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.downloadedLabel)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.UpToDate)
        Me.Controls.Add(Me.RefreshNews)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.BrokenButton)
        Me.Controls.Add(Me.OpenNews)
        Me.Controls.Add(Me.LeaveOpenCheckBox)
        Me.Controls.Add(Me.NewsBox)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.LatestVersionText)
        Me.Controls.Add(Me.CurrentVersionText)
        Me.Controls.Add(Me.DownloadButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Just Business Launcher version 1.1.0"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents DownloadButton As System.Windows.Forms.Button
    Friend WithEvents CurrentVersionText As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents NewsBox As System.Windows.Forms.TextBox
    Friend WithEvents LeaveOpenCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OpenNews As System.Windows.Forms.Button
    Friend WithEvents LatestVersionText As System.Windows.Forms.Label
    Friend WithEvents BrokenButton As System.Windows.Forms.Button
    Friend WithEvents DownloadTimer As System.Windows.Forms.Timer
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents RefreshNews As System.Windows.Forms.Button
    Friend WithEvents LatestXmlTimer As System.Windows.Forms.Timer
    Friend WithEvents UpToDate As System.Windows.Forms.Label
    Friend WithEvents BgWrkr As System.ComponentModel.BackgroundWorker
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents downloadedLabel As System.Windows.Forms.Label
    Friend WithEvents cancelButton As System.Windows.Forms.Button

End Class
