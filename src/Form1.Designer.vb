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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.fpfIconPictureBox = New System.Windows.Forms.PictureBox()
        Me.fpfUpdaterLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.downloadingLabel = New System.Windows.Forms.Label()
        Me.extractingLabel = New System.Windows.Forms.Label()
        Me.startFPFLabel = New System.Windows.Forms.Label()
        Me.requestdlCheck = New System.Windows.Forms.PictureBox()
        Me.requestdlXPictureBox = New System.Windows.Forms.PictureBox()
        Me.downloadXPictureBox = New System.Windows.Forms.PictureBox()
        Me.downloadCheckPictureBox = New System.Windows.Forms.PictureBox()
        Me.unzipXPictureBox = New System.Windows.Forms.PictureBox()
        Me.unzipCheckPictureBox = New System.Windows.Forms.PictureBox()
        Me.mainUpdaterBW = New System.ComponentModel.BackgroundWorker()
        Me.updaterUpdaterBW = New System.ComponentModel.BackgroundWorker()
        Me.updaterIconPictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.fpfIconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.requestdlCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.requestdlXPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.downloadXPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.downloadCheckPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.unzipXPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.unzipCheckPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updaterIconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fpfIconPictureBox
        '
        Me.fpfIconPictureBox.BackgroundImage = CType(resources.GetObject("fpfIconPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.fpfIconPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.fpfIconPictureBox.Location = New System.Drawing.Point(12, 9)
        Me.fpfIconPictureBox.Name = "fpfIconPictureBox"
        Me.fpfIconPictureBox.Size = New System.Drawing.Size(95, 99)
        Me.fpfIconPictureBox.TabIndex = 0
        Me.fpfIconPictureBox.TabStop = False
        Me.fpfIconPictureBox.Visible = False
        '
        'fpfUpdaterLabel
        '
        Me.fpfUpdaterLabel.AutoSize = True
        Me.fpfUpdaterLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fpfUpdaterLabel.Location = New System.Drawing.Point(125, 9)
        Me.fpfUpdaterLabel.Name = "fpfUpdaterLabel"
        Me.fpfUpdaterLabel.Size = New System.Drawing.Size(152, 13)
        Me.fpfUpdaterLabel.TabIndex = 1
        Me.fpfUpdaterLabel.Text = "Footprint Factory Updater"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(125, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Requesting Download..."
        '
        'downloadingLabel
        '
        Me.downloadingLabel.AutoSize = True
        Me.downloadingLabel.Location = New System.Drawing.Point(125, 50)
        Me.downloadingLabel.Name = "downloadingLabel"
        Me.downloadingLabel.Size = New System.Drawing.Size(119, 13)
        Me.downloadingLabel.TabIndex = 3
        Me.downloadingLabel.Text = "Downloading updates..."
        Me.downloadingLabel.Visible = False
        '
        'extractingLabel
        '
        Me.extractingLabel.AutoSize = True
        Me.extractingLabel.Location = New System.Drawing.Point(125, 71)
        Me.extractingLabel.Name = "extractingLabel"
        Me.extractingLabel.Size = New System.Drawing.Size(84, 13)
        Me.extractingLabel.TabIndex = 4
        Me.extractingLabel.Text = "Extracting files..."
        Me.extractingLabel.Visible = False
        '
        'startFPFLabel
        '
        Me.startFPFLabel.AutoSize = True
        Me.startFPFLabel.Location = New System.Drawing.Point(125, 92)
        Me.startFPFLabel.Name = "startFPFLabel"
        Me.startFPFLabel.Size = New System.Drawing.Size(134, 13)
        Me.startFPFLabel.TabIndex = 5
        Me.startFPFLabel.Text = "Starting Footprint Factory..."
        Me.startFPFLabel.Visible = False
        '
        'requestdlCheck
        '
        Me.requestdlCheck.BackgroundImage = CType(resources.GetObject("requestdlCheck.BackgroundImage"), System.Drawing.Image)
        Me.requestdlCheck.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.requestdlCheck.Location = New System.Drawing.Point(110, 28)
        Me.requestdlCheck.Name = "requestdlCheck"
        Me.requestdlCheck.Size = New System.Drawing.Size(16, 16)
        Me.requestdlCheck.TabIndex = 6
        Me.requestdlCheck.TabStop = False
        Me.requestdlCheck.Visible = False
        '
        'requestdlXPictureBox
        '
        Me.requestdlXPictureBox.BackgroundImage = CType(resources.GetObject("requestdlXPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.requestdlXPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.requestdlXPictureBox.Location = New System.Drawing.Point(110, 28)
        Me.requestdlXPictureBox.Name = "requestdlXPictureBox"
        Me.requestdlXPictureBox.Size = New System.Drawing.Size(16, 16)
        Me.requestdlXPictureBox.TabIndex = 7
        Me.requestdlXPictureBox.TabStop = False
        Me.requestdlXPictureBox.Visible = False
        '
        'downloadXPictureBox
        '
        Me.downloadXPictureBox.BackgroundImage = CType(resources.GetObject("downloadXPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.downloadXPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.downloadXPictureBox.Location = New System.Drawing.Point(110, 49)
        Me.downloadXPictureBox.Name = "downloadXPictureBox"
        Me.downloadXPictureBox.Size = New System.Drawing.Size(16, 16)
        Me.downloadXPictureBox.TabIndex = 9
        Me.downloadXPictureBox.TabStop = False
        Me.downloadXPictureBox.Visible = False
        '
        'downloadCheckPictureBox
        '
        Me.downloadCheckPictureBox.BackgroundImage = CType(resources.GetObject("downloadCheckPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.downloadCheckPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.downloadCheckPictureBox.Location = New System.Drawing.Point(110, 49)
        Me.downloadCheckPictureBox.Name = "downloadCheckPictureBox"
        Me.downloadCheckPictureBox.Size = New System.Drawing.Size(16, 16)
        Me.downloadCheckPictureBox.TabIndex = 8
        Me.downloadCheckPictureBox.TabStop = False
        Me.downloadCheckPictureBox.Visible = False
        '
        'unzipXPictureBox
        '
        Me.unzipXPictureBox.BackgroundImage = CType(resources.GetObject("unzipXPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.unzipXPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.unzipXPictureBox.Location = New System.Drawing.Point(110, 70)
        Me.unzipXPictureBox.Name = "unzipXPictureBox"
        Me.unzipXPictureBox.Size = New System.Drawing.Size(16, 16)
        Me.unzipXPictureBox.TabIndex = 11
        Me.unzipXPictureBox.TabStop = False
        Me.unzipXPictureBox.Visible = False
        '
        'unzipCheckPictureBox
        '
        Me.unzipCheckPictureBox.BackgroundImage = CType(resources.GetObject("unzipCheckPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.unzipCheckPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.unzipCheckPictureBox.Location = New System.Drawing.Point(110, 70)
        Me.unzipCheckPictureBox.Name = "unzipCheckPictureBox"
        Me.unzipCheckPictureBox.Size = New System.Drawing.Size(16, 16)
        Me.unzipCheckPictureBox.TabIndex = 10
        Me.unzipCheckPictureBox.TabStop = False
        Me.unzipCheckPictureBox.Visible = False
        '
        'mainUpdaterBW
        '
        Me.mainUpdaterBW.WorkerReportsProgress = True
        '
        'updaterUpdaterBW
        '
        Me.updaterUpdaterBW.WorkerReportsProgress = True
        '
        'updaterIconPictureBox
        '
        Me.updaterIconPictureBox.BackgroundImage = CType(resources.GetObject("updaterIconPictureBox.BackgroundImage"), System.Drawing.Image)
        Me.updaterIconPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.updaterIconPictureBox.Location = New System.Drawing.Point(12, 9)
        Me.updaterIconPictureBox.Name = "updaterIconPictureBox"
        Me.updaterIconPictureBox.Size = New System.Drawing.Size(95, 99)
        Me.updaterIconPictureBox.TabIndex = 12
        Me.updaterIconPictureBox.TabStop = False
        Me.updaterIconPictureBox.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 120)
        Me.Controls.Add(Me.updaterIconPictureBox)
        Me.Controls.Add(Me.unzipXPictureBox)
        Me.Controls.Add(Me.unzipCheckPictureBox)
        Me.Controls.Add(Me.downloadXPictureBox)
        Me.Controls.Add(Me.downloadCheckPictureBox)
        Me.Controls.Add(Me.requestdlXPictureBox)
        Me.Controls.Add(Me.requestdlCheck)
        Me.Controls.Add(Me.startFPFLabel)
        Me.Controls.Add(Me.extractingLabel)
        Me.Controls.Add(Me.downloadingLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.fpfUpdaterLabel)
        Me.Controls.Add(Me.fpfIconPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Footprint Factory Updater"
        Me.TopMost = True
        CType(Me.fpfIconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.requestdlCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.requestdlXPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.downloadXPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.downloadCheckPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.unzipXPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.unzipCheckPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updaterIconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fpfIconPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents fpfUpdaterLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents downloadingLabel As System.Windows.Forms.Label
    Friend WithEvents extractingLabel As System.Windows.Forms.Label
    Friend WithEvents startFPFLabel As System.Windows.Forms.Label
    Friend WithEvents requestdlCheck As System.Windows.Forms.PictureBox
    Friend WithEvents requestdlXPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents downloadXPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents downloadCheckPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents unzipXPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents unzipCheckPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents mainUpdaterBW As System.ComponentModel.BackgroundWorker
    Friend WithEvents updaterUpdaterBW As System.ComponentModel.BackgroundWorker
    Friend WithEvents updaterIconPictureBox As System.Windows.Forms.PictureBox

End Class
