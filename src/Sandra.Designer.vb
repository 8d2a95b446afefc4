<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Sandra
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sandra))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.rbAAC = New System.Windows.Forms.RadioButton()
        Me.rbMP3 = New System.Windows.Forms.RadioButton()
        Me.rbWMA = New System.Windows.Forms.RadioButton()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.lblRunningStatus = New System.Windows.Forms.Label()
        Me.cmdConvert = New System.Windows.Forms.Button()
        Me.lblThreads = New System.Windows.Forms.Label()
        Me.nudParallelProcessing = New System.Windows.Forms.NumericUpDown()
        Me.rbBrowseFile = New System.Windows.Forms.RadioButton()
        Me.rbBrowseFolder = New System.Windows.Forms.RadioButton()
        Me.bgw = New System.ComponentModel.BackgroundWorker()
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudParallelProcessing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rbAAC)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rbMP3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rbWMA)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtPath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblRunningStatus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmdConvert)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblThreads)
        Me.SplitContainer1.Panel2.Controls.Add(Me.nudParallelProcessing)
        Me.SplitContainer1.Panel2.Controls.Add(Me.rbBrowseFile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.rbBrowseFolder)
        Me.SplitContainer1.Size = New System.Drawing.Size(484, 211)
        Me.SplitContainer1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(434, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 40
        Me.PictureBox1.TabStop = False
        Me.ttp.SetToolTip(Me.PictureBox1, "Developed by Northwind Speech Lab, Springfield")
        '
        'rbAAC
        '
        Me.rbAAC.AutoSize = True
        Me.rbAAC.Location = New System.Drawing.Point(137, 13)
        Me.rbAAC.Name = "rbAAC"
        Me.rbAAC.Size = New System.Drawing.Size(91, 19)
        Me.rbAAC.TabIndex = 28
        Me.rbAAC.Text = "WAV to AAC"
        Me.ttp.SetToolTip(Me.rbAAC, "Opting for WAV to AAC conversion")
        Me.rbAAC.UseVisualStyleBackColor = True
        '
        'rbMP3
        '
        Me.rbMP3.AutoSize = True
        Me.rbMP3.Checked = True
        Me.rbMP3.Location = New System.Drawing.Point(12, 13)
        Me.rbMP3.Name = "rbMP3"
        Me.rbMP3.Size = New System.Drawing.Size(91, 19)
        Me.rbMP3.TabIndex = 27
        Me.rbMP3.TabStop = True
        Me.rbMP3.Text = "WAV to MP3"
        Me.ttp.SetToolTip(Me.rbMP3, "Opting for WAV to MP3 conversion")
        Me.rbMP3.UseVisualStyleBackColor = True
        '
        'rbWMA
        '
        Me.rbWMA.AutoSize = True
        Me.rbWMA.Location = New System.Drawing.Point(253, 13)
        Me.rbWMA.Name = "rbWMA"
        Me.rbWMA.Size = New System.Drawing.Size(97, 19)
        Me.rbWMA.TabIndex = 29
        Me.rbWMA.Text = "WAV to WMA"
        Me.ttp.SetToolTip(Me.rbWMA, "Opting for WAV to WMA conversion")
        Me.rbWMA.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(10, 30)
        Me.txtPath.Multiline = True
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPath.Size = New System.Drawing.Size(462, 51)
        Me.txtPath.TabIndex = 39
        Me.ttp.SetToolTip(Me.txtPath, "Selected Path")
        '
        'lblRunningStatus
        '
        Me.lblRunningStatus.AutoSize = True
        Me.lblRunningStatus.Location = New System.Drawing.Point(188, 88)
        Me.lblRunningStatus.Name = "lblRunningStatus"
        Me.lblRunningStatus.Size = New System.Drawing.Size(10, 15)
        Me.lblRunningStatus.TabIndex = 38
        Me.lblRunningStatus.Text = "."
        '
        'cmdConvert
        '
        Me.cmdConvert.BackColor = System.Drawing.Color.Thistle
        Me.cmdConvert.FlatAppearance.BorderColor = System.Drawing.Color.Purple
        Me.cmdConvert.FlatAppearance.BorderSize = 5
        Me.cmdConvert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConvert.Location = New System.Drawing.Point(12, 88)
        Me.cmdConvert.Name = "cmdConvert"
        Me.cmdConvert.Size = New System.Drawing.Size(172, 61)
        Me.cmdConvert.TabIndex = 37
        Me.cmdConvert.Text = "Browse to Convert"
        Me.ttp.SetToolTip(Me.cmdConvert, "Browse the File/Folder to Convert")
        Me.cmdConvert.UseVisualStyleBackColor = False
        '
        'lblThreads
        '
        Me.lblThreads.AutoSize = True
        Me.lblThreads.Location = New System.Drawing.Point(253, 6)
        Me.lblThreads.Name = "lblThreads"
        Me.lblThreads.Size = New System.Drawing.Size(51, 15)
        Me.lblThreads.TabIndex = 35
        Me.lblThreads.Text = "Threads:"
        Me.ttp.SetToolTip(Me.lblThreads, "sets the number of wav files that can be converted concurrently ")
        '
        'nudParallelProcessing
        '
        Me.nudParallelProcessing.Location = New System.Drawing.Point(307, 2)
        Me.nudParallelProcessing.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudParallelProcessing.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudParallelProcessing.Name = "nudParallelProcessing"
        Me.nudParallelProcessing.Size = New System.Drawing.Size(43, 23)
        Me.nudParallelProcessing.TabIndex = 32
        Me.ttp.SetToolTip(Me.nudParallelProcessing, "sets the number of wav files that can be converted concurrently ")
        Me.nudParallelProcessing.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbBrowseFile
        '
        Me.rbBrowseFile.AutoSize = True
        Me.rbBrowseFile.Location = New System.Drawing.Point(12, 4)
        Me.rbBrowseFile.Name = "rbBrowseFile"
        Me.rbBrowseFile.Size = New System.Drawing.Size(84, 19)
        Me.rbBrowseFile.TabIndex = 33
        Me.rbBrowseFile.Text = "Browse File"
        Me.ttp.SetToolTip(Me.rbBrowseFile, "Opting to convert a single wav file")
        Me.rbBrowseFile.UseVisualStyleBackColor = True
        '
        'rbBrowseFolder
        '
        Me.rbBrowseFolder.AutoSize = True
        Me.rbBrowseFolder.Checked = True
        Me.rbBrowseFolder.Location = New System.Drawing.Point(137, 4)
        Me.rbBrowseFolder.Name = "rbBrowseFolder"
        Me.rbBrowseFolder.Size = New System.Drawing.Size(99, 19)
        Me.rbBrowseFolder.TabIndex = 34
        Me.rbBrowseFolder.TabStop = True
        Me.rbBrowseFolder.Text = "Browse Folder"
        Me.ttp.SetToolTip(Me.rbBrowseFolder, "Opting to convert all wav files")
        Me.rbBrowseFolder.UseVisualStyleBackColor = True
        '
        'bgw
        '
        '
        'Sandra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Thistle
        Me.ClientSize = New System.Drawing.Size(484, 211)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 250)
        Me.MinimumSize = New System.Drawing.Size(500, 250)
        Me.Name = "Sandra"
        Me.Text = "Sandra                            WAV🢂MP3/AAC/WMA Converter"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudParallelProcessing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents rbAAC As RadioButton
    Friend WithEvents rbMP3 As RadioButton
    Friend WithEvents rbWMA As RadioButton
    Friend WithEvents lblRunningStatus As Label
    Friend WithEvents cmdConvert As Button
    Friend WithEvents lblThreads As Label
    Friend WithEvents nudParallelProcessing As NumericUpDown
    Friend WithEvents rbBrowseFile As RadioButton
    Friend WithEvents rbBrowseFolder As RadioButton
    Friend WithEvents bgw As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtPath As TextBox
    Friend WithEvents ttp As ToolTip
End Class
