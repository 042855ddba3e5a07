Option Strict Off
Option Explicit On
Partial Class frmProcessor
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents rb96 As System.Windows.Forms.RadioButton
    Friend WithEvents rb150 As System.Windows.Forms.RadioButton
    Friend WithEvents rb300 As System.Windows.Forms.RadioButton
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents lblResampleImagesTo As System.Windows.Forms.Label
    Friend WithEvents ofdBrowse As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseForFolder As System.Windows.Forms.Button
    Friend WithEvents fbdBrowse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblOverall As System.Windows.Forms.Label
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents pbOverall As System.Windows.Forms.ProgressBar
    Friend WithEvents pbPage As System.Windows.Forms.ProgressBar

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProcessor))
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.lblResampleImagesTo = New System.Windows.Forms.Label()
        Me.rb96 = New System.Windows.Forms.RadioButton()
        Me.rb150 = New System.Windows.Forms.RadioButton()
        Me.rb300 = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ofdBrowse = New System.Windows.Forms.OpenFileDialog()
        Me.sfdSave = New System.Windows.Forms.SaveFileDialog()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.cmdBrowseForFolder = New System.Windows.Forms.Button()
        Me.fbdBrowse = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblOverall = New System.Windows.Forms.Label()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.pbOverall = New System.Windows.Forms.ProgressBar()
        Me.pbPage = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(40, 8)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(152, 20)
        Me.txtFileName.TabIndex = 0
        Me.txtFileName.Text = ""
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(200, 8)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(56, 24)
        Me.cmdBrowse.TabIndex = 1
        Me.cmdBrowse.Text = "Browse"
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 8)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(32, 16)
        Me.lblFile.TabIndex = 2
        Me.lblFile.Text = "File:"
        '
        'lblResampleImagesTo
        '
        Me.lblResampleImagesTo.Location = New System.Drawing.Point(8, 72)
        Me.lblResampleImagesTo.Name = "lblResampleImagesTo"
        Me.lblResampleImagesTo.Size = New System.Drawing.Size(112, 16)
        Me.lblResampleImagesTo.TabIndex = 3
        Me.lblResampleImagesTo.Text = "Resample images to:"
        '
        'rb96
        '
        Me.rb96.Location = New System.Drawing.Point(32, 88)
        Me.rb96.Name = "rb96"
        Me.rb96.Size = New System.Drawing.Size(56, 16)
        Me.rb96.TabIndex = 4
        Me.rb96.Text = "96dpi"
        '
        'rb150
        '
        Me.rb150.Location = New System.Drawing.Point(104, 88)
        Me.rb150.Name = "rb150"
        Me.rb150.Size = New System.Drawing.Size(56, 16)
        Me.rb150.TabIndex = 5
        Me.rb150.Text = "150dpi"
        '
        'rb300
        '
        Me.rb300.Location = New System.Drawing.Point(176, 88)
        Me.rb300.Name = "rb300"
        Me.rb300.Size = New System.Drawing.Size(56, 16)
        Me.rb300.TabIndex = 6
        Me.rb300.Text = "300dpi"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(136, 112)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(64, 24)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "Process"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(208, 112)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 24)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Close"
        '
        'ofdBrowse
        '
        Me.ofdBrowse.DefaultExt = "pub"
        Me.ofdBrowse.Filter = "Publisher files|*.pub"
        '
        'sfdSave
        '
        Me.sfdSave.Filter = "Publisher files|*.pub"
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(8, 32)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(184, 16)
        Me.lblFolder.TabIndex = 11
        Me.lblFolder.Text = "Target folder for resampled images:"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(8, 48)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(184, 20)
        Me.txtFolder.TabIndex = 12
        Me.txtFolder.Text = ""
        '
        'cmdBrowseForFolder
        '
        Me.cmdBrowseForFolder.Location = New System.Drawing.Point(200, 48)
        Me.cmdBrowseForFolder.Name = "cmdBrowseForFolder"
        Me.cmdBrowseForFolder.Size = New System.Drawing.Size(56, 24)
        Me.cmdBrowseForFolder.TabIndex = 13
        Me.cmdBrowseForFolder.Text = "Browse"
        '
        'lblOverall
        '
        Me.lblOverall.Location = New System.Drawing.Point(8, 144)
        Me.lblOverall.Name = "lblOverall"
        Me.lblOverall.Size = New System.Drawing.Size(128, 16)
        Me.lblOverall.TabIndex = 14
        Me.lblOverall.Text = "Overall progress:"
        '
        'lblPage
        '
        Me.lblPage.Location = New System.Drawing.Point(8, 184)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(128, 16)
        Me.lblPage.TabIndex = 15
        Me.lblPage.Text = "Page progress:"
        '
        'pbOverall
        '
        Me.pbOverall.Location = New System.Drawing.Point(8, 160)
        Me.pbOverall.Name = "pbOverall"
        Me.pbOverall.Size = New System.Drawing.Size(248, 16)
        Me.pbOverall.Step = 1
        Me.pbOverall.TabIndex = 16
        '
        'pbPage
        '
        Me.pbPage.Location = New System.Drawing.Point(8, 200)
        Me.pbPage.Name = "pbPage"
        Me.pbPage.Size = New System.Drawing.Size(248, 16)
        Me.pbPage.TabIndex = 17
        '
        'frmProcessor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(266, 141)
        Me.Controls.Add(Me.pbPage)
        Me.Controls.Add(Me.pbOverall)
        Me.Controls.Add(Me.lblPage)
        Me.Controls.Add(Me.lblOverall)
        Me.Controls.Add(Me.cmdBrowseForFolder)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.rb300)
        Me.Controls.Add(Me.rb150)
        Me.Controls.Add(Me.rb96)
        Me.Controls.Add(Me.lblResampleImagesTo)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtFileName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmProcessor"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Publisher Image Resampler"
        Me.ResumeLayout(False)

    End Sub
End Class
