<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPathDiretorio
  Inherits SUControls.SUForm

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
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPathDiretorio))
    Me.cmdCancela = New SUControls.SUCommandButton
    Me.cmdOK = New SUControls.SUCommandButton
    Me.dirDiretorio = New SUControls.SUDirListBox
    Me.drvUnidade = New SUControls.SUDriveListBox
    Me.lblNmBanco = New SUControls.SULabel
    Me.Label3 = New SUControls.SULabel
    Me.Label2 = New SUControls.SULabel
    CType(Me.dirDiretorio, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.drvUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdCancela
    '
    Me.CancelButton = Me.cmdCancela
    Me.cmdCancela.Appearance = VBLibrary.VB6AppearanceConstants.vb6ButtonStandard
    Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancela.Location = New System.Drawing.Point(231, 200)
    Me.cmdCancela.Name = "cmdCancela"
    Me.cmdCancela.Size = New System.Drawing.Size(93, 25)
    Me.cmdCancela.TabIndex = 3
    Me.cmdCancela.Text = "&Cancela"
    '
    'cmdOK
    '
    Me.AcceptButton = Me.cmdOK
    Me.cmdOK.Appearance = VBLibrary.VB6AppearanceConstants.vb6ButtonStandard
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.Location = New System.Drawing.Point(136, 200)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(91, 25)
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "&OK"
    '
    'dirDiretorio
    '
    Me.dirDiretorio.BackColor = System.Drawing.Color.White
    Me.dirDiretorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.dirDiretorio.ForeColor = System.Drawing.Color.Black
    Me.dirDiretorio.Location = New System.Drawing.Point(16, 23)
    Me.dirDiretorio.Name = "dirDiretorio"
    Me.dirDiretorio.Size = New System.Drawing.Size(307, 126)
    Me.dirDiretorio.TabIndex = 0
    '
    'drvUnidade
    '
    Me.drvUnidade.BackColor = System.Drawing.Color.White
    Me.drvUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.drvUnidade.Location = New System.Drawing.Point(16, 172)
    Me.drvUnidade.Name = "drvUnidade"
    Me.drvUnidade.Size = New System.Drawing.Size(307, 21)
    Me.drvUnidade.TabIndex = 1
    '
    'lblNmBanco
    '
    Me.lblNmBanco.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
    Me.lblNmBanco.AutoSize = False
    Me.lblNmBanco.BackColor = System.Drawing.SystemColors.Control
    Me.lblNmBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNmBanco.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblNmBanco.Location = New System.Drawing.Point(52, 4)
    Me.lblNmBanco.Name = "lblNmBanco"
    Me.lblNmBanco.Size = New System.Drawing.Size(271, 15)
    Me.lblNmBanco.TabIndex = 4
    '
    'Label3
    '
    Me.Label3.AutoSize = False
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(16, 159)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(57, 15)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "Unidade:"
    '
    'Label2
    '
    Me.Label2.AutoSize = False
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(16, 4)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(37, 15)
    Me.Label2.TabIndex = 6
    Me.Label2.Text = "Pasta:"
    '
    'frmPathDiretorio
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
    Me.ClientSize = New System.Drawing.Size(339, 230)
    Me.ControlBox = False
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(526, 417)
    Me.MaxButton = False
    Me.MinButton = False
    Me.Name = "frmPathDiretorio"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Caminho"
    Me.Controls.Add(Me.cmdCancela)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.dirDiretorio)
    Me.Controls.Add(Me.drvUnidade)
    Me.Controls.Add(Me.lblNmBanco)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    CType(Me.dirDiretorio, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.drvUnidade, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents cmdCancela As SUControls.SUCommandButton
  Public WithEvents cmdOK As SUControls.SUCommandButton
  Public WithEvents dirDiretorio As SUControls.SUDirListBox
  Public WithEvents drvUnidade As SUControls.SUDriveListBox
  Public WithEvents lblNmBanco As SUControls.SULabel
  Public WithEvents Label3 As SUControls.SULabel
  Public WithEvents Label2 As SUControls.SULabel
End Class
