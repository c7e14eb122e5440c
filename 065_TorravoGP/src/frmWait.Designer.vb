<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWait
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWait))
        Me.pnlMessage = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.ProcessImage = New System.Windows.Forms.PictureBox()
        Me.pnlProcess = New System.Windows.Forms.Panel()
        Me.pnlLabelsProcess = New System.Windows.Forms.Panel()
        Me.lblProcessMessage = New System.Windows.Forms.Label()
        Me.lblProcessPercentage = New System.Windows.Forms.Label()
        Me.pbProcess = New System.Windows.Forms.ProgressBar()
        Me.pnlSubProcess = New System.Windows.Forms.Panel()
        Me.pnlLabelsSubProcess = New System.Windows.Forms.Panel()
        Me.lblSubProcessMessage = New System.Windows.Forms.Label()
        Me.lblSubProcessPercentage = New System.Windows.Forms.Label()
        Me.pbSubProcess = New System.Windows.Forms.ProgressBar()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlMessage.SuspendLayout()
        CType(Me.ProcessImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProcess.SuspendLayout()
        Me.pnlLabelsProcess.SuspendLayout()
        Me.pnlSubProcess.SuspendLayout()
        Me.pnlLabelsSubProcess.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMessage
        '
        Me.pnlMessage.Controls.Add(Me.lblMessage)
        Me.pnlMessage.Controls.Add(Me.ProcessImage)
        Me.pnlMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMessage.Location = New System.Drawing.Point(5, 5)
        Me.pnlMessage.Name = "pnlMessage"
        Me.pnlMessage.Size = New System.Drawing.Size(538, 72)
        Me.pnlMessage.TabIndex = 0
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Location = New System.Drawing.Point(72, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblMessage.Size = New System.Drawing.Size(466, 72)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Message..."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProcessImage
        '
        Me.ProcessImage.Dock = System.Windows.Forms.DockStyle.Left
        Me.ProcessImage.Location = New System.Drawing.Point(0, 0)
        Me.ProcessImage.Name = "ProcessImage"
        Me.ProcessImage.Size = New System.Drawing.Size(72, 72)
        Me.ProcessImage.TabIndex = 0
        Me.ProcessImage.TabStop = False
        '
        'pnlProcess
        '
        Me.pnlProcess.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProcess.Controls.Add(Me.pnlLabelsProcess)
        Me.pnlProcess.Controls.Add(Me.pbProcess)
        Me.pnlProcess.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProcess.Location = New System.Drawing.Point(5, 77)
        Me.pnlProcess.Name = "pnlProcess"
        Me.pnlProcess.Size = New System.Drawing.Size(538, 53)
        Me.pnlProcess.TabIndex = 1
        '
        'pnlLabelsProcess
        '
        Me.pnlLabelsProcess.Controls.Add(Me.lblProcessMessage)
        Me.pnlLabelsProcess.Controls.Add(Me.lblProcessPercentage)
        Me.pnlLabelsProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLabelsProcess.Location = New System.Drawing.Point(0, 0)
        Me.pnlLabelsProcess.Name = "pnlLabelsProcess"
        Me.pnlLabelsProcess.Size = New System.Drawing.Size(538, 30)
        Me.pnlLabelsProcess.TabIndex = 1
        '
        'lblProcessMessage
        '
        Me.lblProcessMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcessMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblProcessMessage.Name = "lblProcessMessage"
        Me.lblProcessMessage.Size = New System.Drawing.Size(492, 30)
        Me.lblProcessMessage.TabIndex = 1
        Me.lblProcessMessage.Text = "Total Message"
        Me.lblProcessMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProcessPercentage
        '
        Me.lblProcessPercentage.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblProcessPercentage.Location = New System.Drawing.Point(492, 0)
        Me.lblProcessPercentage.Name = "lblProcessPercentage"
        Me.lblProcessPercentage.Size = New System.Drawing.Size(46, 30)
        Me.lblProcessPercentage.TabIndex = 0
        Me.lblProcessPercentage.Text = "0 %"
        Me.lblProcessPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbProcess
        '
        Me.pbProcess.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbProcess.Location = New System.Drawing.Point(0, 30)
        Me.pbProcess.Name = "pbProcess"
        Me.pbProcess.Size = New System.Drawing.Size(538, 23)
        Me.pbProcess.Step = 1
        Me.pbProcess.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbProcess.TabIndex = 0
        Me.pbProcess.Value = 50
        '
        'pnlSubProcess
        '
        Me.pnlSubProcess.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSubProcess.Controls.Add(Me.pnlLabelsSubProcess)
        Me.pnlSubProcess.Controls.Add(Me.pbSubProcess)
        Me.pnlSubProcess.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubProcess.Location = New System.Drawing.Point(5, 130)
        Me.pnlSubProcess.Name = "pnlSubProcess"
        Me.pnlSubProcess.Size = New System.Drawing.Size(538, 53)
        Me.pnlSubProcess.TabIndex = 2
        '
        'pnlLabelsSubProcess
        '
        Me.pnlLabelsSubProcess.Controls.Add(Me.lblSubProcessMessage)
        Me.pnlLabelsSubProcess.Controls.Add(Me.lblSubProcessPercentage)
        Me.pnlLabelsSubProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLabelsSubProcess.Location = New System.Drawing.Point(0, 0)
        Me.pnlLabelsSubProcess.Name = "pnlLabelsSubProcess"
        Me.pnlLabelsSubProcess.Size = New System.Drawing.Size(538, 30)
        Me.pnlLabelsSubProcess.TabIndex = 1
        '
        'lblSubProcessMessage
        '
        Me.lblSubProcessMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSubProcessMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblSubProcessMessage.Name = "lblSubProcessMessage"
        Me.lblSubProcessMessage.Size = New System.Drawing.Size(492, 30)
        Me.lblSubProcessMessage.TabIndex = 1
        Me.lblSubProcessMessage.Text = "SubProcess Message"
        Me.lblSubProcessMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSubProcessPercentage
        '
        Me.lblSubProcessPercentage.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSubProcessPercentage.Location = New System.Drawing.Point(492, 0)
        Me.lblSubProcessPercentage.Name = "lblSubProcessPercentage"
        Me.lblSubProcessPercentage.Size = New System.Drawing.Size(46, 30)
        Me.lblSubProcessPercentage.TabIndex = 0
        Me.lblSubProcessPercentage.Text = "0 %"
        Me.lblSubProcessPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbSubProcess
        '
        Me.pbSubProcess.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pbSubProcess.Location = New System.Drawing.Point(0, 30)
        Me.pbSubProcess.Name = "pbSubProcess"
        Me.pbSubProcess.Size = New System.Drawing.Size(538, 23)
        Me.pbSubProcess.Step = 1
        Me.pbSubProcess.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbSubProcess.TabIndex = 0
        Me.pbSubProcess.Value = 30
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Controls.Add(Me.btnOk)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(5, 183)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(0, 9, 0, 0)
        Me.pnlButtons.Size = New System.Drawing.Size(538, 35)
        Me.pnlButtons.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(463, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancelar"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(463, 9)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 26)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.Visible = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "iconfinder_our_process_2_72.png")
        Me.ImageList.Images.SetKeyName(1, "iconfinder_printer_49729.png")
        Me.ImageList.Images.SetKeyName(2, "eSocial72.png")
        Me.ImageList.Images.SetKeyName(3, "tce-sc.png")
        '
        'frmWait
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(548, 223)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlSubProcess)
        Me.Controls.Add(Me.pnlProcess)
        Me.Controls.Add(Me.pnlMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWait"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmWait"
        Me.pnlMessage.ResumeLayout(False)
        CType(Me.ProcessImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProcess.ResumeLayout(False)
        Me.pnlLabelsProcess.ResumeLayout(False)
        Me.pnlSubProcess.ResumeLayout(False)
        Me.pnlLabelsSubProcess.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMessage As System.Windows.Forms.Panel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents ProcessImage As System.Windows.Forms.PictureBox
    Friend WithEvents pnlProcess As System.Windows.Forms.Panel
    Friend WithEvents pnlLabelsProcess As System.Windows.Forms.Panel
    Friend WithEvents lblProcessMessage As System.Windows.Forms.Label
    Friend WithEvents lblProcessPercentage As System.Windows.Forms.Label
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlSubProcess As System.Windows.Forms.Panel
    Friend WithEvents pnlLabelsSubProcess As System.Windows.Forms.Panel
    Friend WithEvents lblSubProcessMessage As System.Windows.Forms.Label
    Friend WithEvents lblSubProcessPercentage As System.Windows.Forms.Label
    Friend WithEvents pbSubProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
