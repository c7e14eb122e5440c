<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlertaGrid
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlSuperior = New SUControls.SUPanel()
        Me.lblMensagem = New SUControls.SULabel()
        Me.imgIcone = New SUControls.SUImage()
        Me.pnlInferior = New SUControls.SUPanel()
        Me.pnlSim = New SUControls.SUPanel()
        Me.cmdSim = New SUControls.SUCommandButton()
        Me.cmdNao = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.pnlCentro = New SUControls.SUPanel()
        Me.agpDados = New Torravo.AS.asGrid(Me.components)
        Me.fraDetalhes = New SUControls.SUFrame()
        Me.mskDetalhes = New SUControls.SUMask()
        Me.spDetalhes = New System.Windows.Forms.Splitter()
        Me.pnlSuperior.SuspendLayout()
        CType(Me.imgIcone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInferior.SuspendLayout()
        Me.pnlSim.SuspendLayout()
        Me.pnlCentro.SuspendLayout()
        CType(Me.agpDados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDetalhes.SuspendLayout()
        CType(Me.mskDetalhes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSuperior
        '
        Me.pnlSuperior.AutoSize = True
        Me.pnlSuperior.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlSuperior.Controls.Add(Me.lblMensagem)
        Me.pnlSuperior.Controls.Add(Me.imgIcone)
        Me.pnlSuperior.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSuperior.Location = New System.Drawing.Point(0, 0)
        Me.pnlSuperior.Name = "pnlSuperior"
        Me.pnlSuperior.Padding = New System.Windows.Forms.Padding(0, 0, 0, 12)
        Me.pnlSuperior.Size = New System.Drawing.Size(574, 59)
        Me.pnlSuperior.TabIndex = 0
        '
        'lblMensagem
        '
        Me.lblMensagem.AutoSize = True
        Me.lblMensagem.Location = New System.Drawing.Point(62, 12)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(0, 13)
        Me.lblMensagem.TabIndex = 1
        '
        'imgIcone
        '
        Me.imgIcone.Image = My.Resources.Resources.imgInformacao32
        Me.imgIcone.Location = New System.Drawing.Point(24, 12)
        Me.imgIcone.Name = "imgIcone"
        Me.imgIcone.Size = New System.Drawing.Size(32, 32)
        Me.imgIcone.TabIndex = 0
        Me.imgIcone.TabStop = False
        '
        'pnlInferior
        '
        Me.pnlInferior.Controls.Add(Me.pnlSim)
        Me.pnlInferior.Controls.Add(Me.cmdNao)
        Me.pnlInferior.Controls.Add(Me.cmdOK)
        Me.pnlInferior.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInferior.Location = New System.Drawing.Point(0, 396)
        Me.pnlInferior.Name = "pnlInferior"
        Me.pnlInferior.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlInferior.Size = New System.Drawing.Size(574, 43)
        Me.pnlInferior.TabIndex = 2
        '
        'pnlSim
        '
        Me.pnlSim.AutoSize = True
        Me.pnlSim.Controls.Add(Me.cmdSim)
        Me.pnlSim.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSim.Location = New System.Drawing.Point(281, 10)
        Me.pnlSim.Name = "pnlSim"
        Me.pnlSim.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.pnlSim.Size = New System.Drawing.Size(101, 23)
        Me.pnlSim.TabIndex = 0
        '
        'cmdSim
        '
        Me.cmdSim.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSim.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdSim.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSim.Location = New System.Drawing.Point(0, 0)
        Me.cmdSim.Name = "cmdSim"
        Me.cmdSim.Size = New System.Drawing.Size(91, 23)
        Me.cmdSim.TabIndex = 0
        Me.cmdSim.Text = "Sim"
        Me.cmdSim.UseVisualStyleBackColor = False
        Me.cmdSim.Visible = False
        '
        'cmdNao
        '
        Me.cmdNao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNao.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNao.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNao.Location = New System.Drawing.Point(382, 10)
        Me.cmdNao.Name = "cmdNao"
        Me.cmdNao.Size = New System.Drawing.Size(91, 23)
        Me.cmdNao.TabIndex = 1
        Me.cmdNao.Text = "Não"
        Me.cmdNao.UseVisualStyleBackColor = False
        Me.cmdNao.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(473, 10)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'pnlCentro
        '
        Me.pnlCentro.Controls.Add(Me.agpDados)
        Me.pnlCentro.Controls.Add(Me.spDetalhes)
        Me.pnlCentro.Controls.Add(Me.fraDetalhes)
        Me.pnlCentro.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCentro.Location = New System.Drawing.Point(0, 59)
        Me.pnlCentro.Name = "pnlCentro"
        Me.pnlCentro.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.pnlCentro.Size = New System.Drawing.Size(574, 337)
        Me.pnlCentro.TabIndex = 1
        '
        'agpDados
        '
        Me.agpDados.AutoRedraw = True
        Me.agpDados.BackColor = System.Drawing.SystemColors.Control
        Me.agpDados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.agpDados.Editavel = False
        Me.agpDados.ExibeFiltro = False
        Me.agpDados.ExibeFiltroAoIniciar = False
        Me.agpDados.ExibeNavegacao = False
        Me.agpDados.ExitMode = SUControls.SUGridSelectionExitMode.ColunaAtual
        Me.agpDados.KeyPreview = True
        Me.agpDados.Location = New System.Drawing.Point(10, 0)
        Me.agpDados.Name = "agpDados"
        Me.agpDados.Size = New System.Drawing.Size(554, 232)
        Me.agpDados.TabIndex = 0
        '
        'fraDetalhes
        '
        Me.fraDetalhes.Controls.Add(Me.mskDetalhes)
        Me.fraDetalhes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraDetalhes.Location = New System.Drawing.Point(10, 237)
        Me.fraDetalhes.Name = "fraDetalhes"
        Me.fraDetalhes.Size = New System.Drawing.Size(554, 100)
        Me.fraDetalhes.TabIndex = 1
        Me.fraDetalhes.TabStop = False
        Me.fraDetalhes.Text = "Detalhes"
        Me.fraDetalhes.Visible = False
        '
        'mskDetalhes
        '
        Me.mskDetalhes.BackColor = System.Drawing.SystemColors.Control
        Me.mskDetalhes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mskDetalhes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDetalhes.KeyPreview = True
        Me.mskDetalhes.Location = New System.Drawing.Point(3, 16)
        Me.mskDetalhes.Locked6 = True
        Me.mskDetalhes.MaxLength = 32767
        Me.mskDetalhes.MultiLine = True
        Me.mskDetalhes.Name = "mskDetalhes"
        Me.mskDetalhes.Size = New System.Drawing.Size(548, 81)
        Me.mskDetalhes.TabIndex = 0
        '
        'spDetalhes
        '
        Me.spDetalhes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.spDetalhes.Location = New System.Drawing.Point(10, 232)
        Me.spDetalhes.Name = "spDetalhes"
        Me.spDetalhes.Size = New System.Drawing.Size(554, 5)
        Me.spDetalhes.TabIndex = 2
        Me.spDetalhes.TabStop = False
        Me.spDetalhes.Visible = False
        '
        'frmAlertaGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(574, 441)
        Me.Controls.Add(Me.pnlInferior)
        Me.Controls.Add(Me.pnlCentro)
        Me.Controls.Add(Me.pnlSuperior)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(590, 39)
        Me.Name = "frmAlertaGrid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmAlertaGrid"
        Me.pnlSuperior.ResumeLayout(False)
        Me.pnlSuperior.PerformLayout()
        CType(Me.imgIcone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInferior.ResumeLayout(False)
        Me.pnlInferior.PerformLayout()
        Me.pnlSim.ResumeLayout(False)
        Me.pnlCentro.ResumeLayout(False)
        CType(Me.agpDados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDetalhes.ResumeLayout(False)
        CType(Me.mskDetalhes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlSuperior As SUControls.SUPanel
    Friend WithEvents imgIcone As SUControls.SUImage
    Friend WithEvents lblMensagem As SUControls.SULabel
    Friend WithEvents pnlInferior As SUControls.SUPanel
    Friend WithEvents pnlCentro As SUControls.SUPanel
    Friend WithEvents agpDados As Torravo.AS.asGrid
    Public WithEvents cmdNao As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Friend WithEvents pnlSim As SUControls.SUPanel
    Public WithEvents cmdSim As SUControls.SUCommandButton
    Friend WithEvents spDetalhes As System.Windows.Forms.Splitter
    Friend WithEvents fraDetalhes As SUControls.SUFrame
    Friend WithEvents mskDetalhes As SUControls.SUMask
End Class
