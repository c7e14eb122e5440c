Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtualizacaoRotinasDirf
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtualizacaoRotinasDirf))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.chkTodos = New SUControls.SUCheckBox()
        Me.lstSelecao = New SUControls.SUListBox()
        Me.mskdtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.lblMensagem = New SUControls.SULabel()
        Me.fraSelecao.SuspendLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.chkTodos)
        Me.fraSelecao.Controls.Add(Me.lstSelecao)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(40, 80)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(401, 193)
        Me.fraSelecao.TabIndex = 1
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Seleção Tópico/Subtópico DIRF/Comprovante"
        '
        'chkTodos
        '
        Me.chkTodos.AutoSize = True
        Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTodos.Checked = True
        Me.chkTodos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodos.Location = New System.Drawing.Point(128, 20)
        Me.chkTodos.Name = "chkTodos"
        Me.chkTodos.Size = New System.Drawing.Size(56, 17)
        Me.chkTodos.TabIndex = 1
        Me.chkTodos.Text = "&Todos"
        Me.chkTodos.UseVisualStyleBackColor = False
        '
        'lstSelecao
        '
        Me.lstSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSelecao.Location = New System.Drawing.Point(16, 41)
        Me.lstSelecao.Name = "lstSelecao"
        Me.lstSelecao.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstSelecao.Size = New System.Drawing.Size(369, 134)
        Me.lstSelecao.TabIndex = 2
        '
        'mskdtDe
        '
        Me.mskdtDe.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtDe.Caption = "Ano Base:"
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(165, 51)
        Me.mskdtDe.Mask = "YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskdtDe.Size = New System.Drawing.Size(100, 20)
        Me.mskdtDe.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "A"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Atualiza"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(484, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProgresso.FloodShowPct = True
        Me.pnlProgresso.FloodType = Threed.Constants_FloodType.ssLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(265, 280)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlProgresso.Size = New System.Drawing.Size(158, 18)
        Me.pnlProgresso.TabIndex = 6
        Me.pnlProgresso.Text = "SSPanel1"
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProcesso.FloodType = Threed.Constants_FloodType.ssNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(0, 280)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlProcesso.Size = New System.Drawing.Size(265, 18)
        Me.pnlProcesso.TabIndex = 7
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.AutoSize = True
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Location = New System.Drawing.Point(423, 277)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(57, 23)
        Me.cmdCancela.TabIndex = 8
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'lblMensagem
        '
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagem.Location = New System.Drawing.Point(75, 136)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(362, 18)
        Me.lblMensagem.TabIndex = 5
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmAtualizacaoRotinasDirf
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(484, 304)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.mskdtDe)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.pnlProcesso)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.lblMensagem)
        Me.HelpContextID = 978000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(283, 171)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtualizacaoRotinasDirf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atualização Dirf/Comprovante"
        Me.fraSelecao.ResumeLayout(False)
        Me.fraSelecao.PerformLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents chkTodos As SUControls.SUCheckBox
    Public WithEvents lstSelecao As SUControls.SUListBox
    Public WithEvents mskdtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents lblMensagem As SUControls.SULabel
End Class
