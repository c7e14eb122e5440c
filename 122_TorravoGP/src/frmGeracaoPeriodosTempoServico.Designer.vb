<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoPeriodosTempoServico
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoPeriodosTempoServico))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.ocxFrameMvtoFT = New SUControls.SUFrame()
        Me.pnlAviso1 = New SUControls.SUSSPanel()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.chkConsideraAdmissao = New SUControls.SUCheckBox()
        Me.mskPeriodosAnterioresNoGP = New SUControls.SUMask()
        Me.mskcdFaixaTempoFechado = New SUControls.SUMask()
        Me.mskdtFimMovto = New SUControls.SUMask()
        Me.mskDtFimApuracao = New SUControls.SUMask()
        Me.mskCdFaixaTempo = New SUControls.SUMask()
        Me.mskDtInicioMovto = New SUControls.SUMask()
        Me.LblDsFaixa = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrameMvtoFT.SuspendLayout()
        CType(Me.mskPeriodosAnterioresNoGP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempoFechado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFimMovto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimApuracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioMovto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matricula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(51, 70)
        Me.txtCdMatricula.MaxLength = 32767
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(140, 25)
        Me.txtCdMatricula.TabIndex = 1
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(59, 41)
        Me.txtNmFuncionario.MaxLength = 32767
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(448, 25)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'ocxFrameMvtoFT
        '
        Me.ocxFrameMvtoFT.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrameMvtoFT.Controls.Add(Me.pnlAviso1)
        Me.ocxFrameMvtoFT.Controls.Add(Me.pnlAviso)
        Me.ocxFrameMvtoFT.Controls.Add(Me.chkConsideraAdmissao)
        Me.ocxFrameMvtoFT.Controls.Add(Me.mskPeriodosAnterioresNoGP)
        Me.ocxFrameMvtoFT.Controls.Add(Me.mskcdFaixaTempoFechado)
        Me.ocxFrameMvtoFT.Controls.Add(Me.mskdtFimMovto)
        Me.ocxFrameMvtoFT.Controls.Add(Me.mskDtFimApuracao)
        Me.ocxFrameMvtoFT.Controls.Add(Me.mskCdFaixaTempo)
        Me.ocxFrameMvtoFT.Controls.Add(Me.mskDtInicioMovto)
        Me.ocxFrameMvtoFT.Controls.Add(Me.LblDsFaixa)
        Me.ocxFrameMvtoFT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrameMvtoFT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrameMvtoFT.Location = New System.Drawing.Point(14, 102)
        Me.ocxFrameMvtoFT.Name = "ocxFrameMvtoFT"
        Me.ocxFrameMvtoFT.Size = New System.Drawing.Size(789, 120)
        Me.ocxFrameMvtoFT.TabIndex = 3
        Me.ocxFrameMvtoFT.TabStop = False
        Me.ocxFrameMvtoFT.Text = "Movimento da Faixa Tempo"
        '
        'pnlAviso1
        '
        Me.pnlAviso1.Alignment = VBLibrary.Threed.Constants_Alignment.vb3DCenter
        Me.pnlAviso1.BackColor = System.Drawing.Color.Blue
        Me.pnlAviso1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.pnlAviso1.FloodType = VBLibrary.Threed.Constants_FloodType.vbNotFlood
        Me.pnlAviso1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso1.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.pnlAviso1.Location = New System.Drawing.Point(228, 60)
        Me.pnlAviso1.Name = "pnlAviso1"
        Me.pnlAviso1.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundTiled
        Me.pnlAviso1.Size = New System.Drawing.Size(292, 24)
        Me.pnlAviso1.TabIndex = 23
        Me.pnlAviso1.Text = "Aguarde... Gerando Histórico Faixa de Tempo"
        Me.pnlAviso1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso1.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vb3DCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.Blue
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vbNotFlood
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.pnlAviso.Location = New System.Drawing.Point(228, 28)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(291, 25)
        Me.pnlAviso.TabIndex = 22
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'chkConsideraAdmissao
        '
        Me.chkConsideraAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraAdmissao.Location = New System.Drawing.Point(515, 44)
        Me.chkConsideraAdmissao.Name = "chkConsideraAdmissao"
        Me.chkConsideraAdmissao.Size = New System.Drawing.Size(180, 18)
        Me.chkConsideraAdmissao.TabIndex = 6
        Me.chkConsideraAdmissao.Text = "&Considerar a Data de Admissão"
        Me.chkConsideraAdmissao.UseVisualStyleBackColor = False
        '
        'mskPeriodosAnterioresNoGP
        '
        Me.mskPeriodosAnterioresNoGP.Alignment = SUControls.SUMaskAlignment.Alignment01
        Me.mskPeriodosAnterioresNoGP.Caption = "Períodos anteriores ao início no GP:"
        Me.mskPeriodosAnterioresNoGP.ConsiderNullAsZero = False
        Me.mskPeriodosAnterioresNoGP.DataType = SUControls.SUMaskDataType.Data01
        Me.mskPeriodosAnterioresNoGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPeriodosAnterioresNoGP.KeyPreview = True
        Me.mskPeriodosAnterioresNoGP.Location = New System.Drawing.Point(491, 90)
        Me.mskPeriodosAnterioresNoGP.Mask = "###0"
        Me.mskPeriodosAnterioresNoGP.Name = "mskPeriodosAnterioresNoGP"
        Me.mskPeriodosAnterioresNoGP.Size = New System.Drawing.Size(238, 25)
        Me.mskPeriodosAnterioresNoGP.TabIndex = 9
        '
        'mskcdFaixaTempoFechado
        '
        Me.mskcdFaixaTempoFechado.Alignment = SUControls.SUMaskAlignment.Alignment01
        Me.mskcdFaixaTempoFechado.Caption = "Faixa de Tempo de Movimento Fechado:"
        Me.mskcdFaixaTempoFechado.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoFechado.DataType = SUControls.SUMaskDataType.Data01
        Me.mskcdFaixaTempoFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoFechado.HelpButton = True
        Me.mskcdFaixaTempoFechado.KeyPreview = True
        Me.mskcdFaixaTempoFechado.Location = New System.Drawing.Point(467, 15)
        Me.mskcdFaixaTempoFechado.Mask = "###0"
        Me.mskcdFaixaTempoFechado.Name = "mskcdFaixaTempoFechado"
        Me.mskcdFaixaTempoFechado.Size = New System.Drawing.Size(291, 25)
        Me.mskcdFaixaTempoFechado.TabIndex = 4
        '
        'mskdtFimMovto
        '
        Me.mskdtFimMovto.Caption = "Data de Fim do Movimento:"
        Me.mskdtFimMovto.ConsiderNullAsZero = False
        Me.mskdtFimMovto.DataType = SUControls.SUMaskDataType.Data02
        Me.mskdtFimMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFimMovto.HelpButton = True
        Me.mskdtFimMovto.KeyPreview = True
        Me.mskdtFimMovto.Location = New System.Drawing.Point(531, 63)
        Me.mskdtFimMovto.Mask = "DD/MM/YYYY"
        Me.mskdtFimMovto.Name = "mskdtFimMovto"
        Me.mskdtFimMovto.Size = New System.Drawing.Size(230, 25)
        Me.mskdtFimMovto.TabIndex = 8
        Me.mskdtFimMovto.Version = SUControls.SUMaskButton.Button01
        '
        'mskDtFimApuracao
        '
        Me.mskDtFimApuracao.Caption = "Data de Fim da Apuração:"
        Me.mskDtFimApuracao.ConsiderNullAsZero = False
        Me.mskDtFimApuracao.DataType = SUControls.SUMaskDataType.Data02
        Me.mskDtFimApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimApuracao.HelpButton = True
        Me.mskDtFimApuracao.KeyPreview = True
        Me.mskDtFimApuracao.Location = New System.Drawing.Point(12, 63)
        Me.mskDtFimApuracao.Mask = "DD/MM/YYYY"
        Me.mskDtFimApuracao.Name = "mskDtFimApuracao"
        Me.mskDtFimApuracao.Size = New System.Drawing.Size(224, 25)
        Me.mskDtFimApuracao.TabIndex = 7
        Me.mskDtFimApuracao.Version = SUControls.SUMaskButton.Button01
        '
        'mskCdFaixaTempo
        '
        Me.mskCdFaixaTempo.Alignment = SUControls.SUMaskAlignment.Alignment01
        Me.mskCdFaixaTempo.Caption = "Faixa de Tempo:"
        Me.mskCdFaixaTempo.ConsiderNullAsZero = False
        Me.mskCdFaixaTempo.DataType = SUControls.SUMaskDataType.Data01
        Me.mskCdFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFaixaTempo.HelpButton = True
        Me.mskCdFaixaTempo.KeyPreview = True
        Me.mskCdFaixaTempo.Location = New System.Drawing.Point(55, 17)
        Me.mskCdFaixaTempo.Mask = "###0"
        Me.mskCdFaixaTempo.Name = "mskCdFaixaTempo"
        Me.mskCdFaixaTempo.Size = New System.Drawing.Size(146, 25)
        Me.mskCdFaixaTempo.TabIndex = 3
        '
        'mskDtInicioMovto
        '
        Me.mskDtInicioMovto.Caption = "Data de Início:"
        Me.mskDtInicioMovto.ConsiderNullAsZero = False
        Me.mskDtInicioMovto.DataType = SUControls.SUMaskDataType.Data02
        Me.mskDtInicioMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioMovto.HelpButton = True
        Me.mskDtInicioMovto.KeyPreview = True
        Me.mskDtInicioMovto.Location = New System.Drawing.Point(63, 40)
        Me.mskDtInicioMovto.Mask = "DD/MM/YYYY"
        Me.mskDtInicioMovto.Name = "mskDtInicioMovto"
        Me.mskDtInicioMovto.Size = New System.Drawing.Size(172, 25)
        Me.mskDtInicioMovto.TabIndex = 5
        Me.mskDtInicioMovto.Version = SUControls.SUMaskButton.Button01
        '
        'LblDsFaixa
        '
        Me.LblDsFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.LblDsFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDsFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDsFaixa.Location = New System.Drawing.Point(207, 17)
        Me.LblDsFaixa.Name = "LblDsFaixa"
        Me.LblDsFaixa.Size = New System.Drawing.Size(237, 13)
        Me.LblDsFaixa.TabIndex = 21
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "E"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Exclui"
        SuButtonBarButton2.AccessKey = "R"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Exclui Lei 173/20"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(818, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Alignment01
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Data01
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(225, 70)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Scrollbar04
        Me.mskSqContrato.Size = New System.Drawing.Size(101, 25)
        Me.mskSqContrato.TabIndex = 2
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(329, 70)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(14, 20)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 11
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'frmGeracaoPeriodosTempoServico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(818, 232)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.ocxFrameMvtoFT)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.HelpContextID = 825000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(132, 224)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoPeriodosTempoServico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico3B"
        Me.Text = "Geração dos Períodos de Tempo de Serviço"
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrameMvtoFT.ResumeLayout(False)
        CType(Me.mskPeriodosAnterioresNoGP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempoFechado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFimMovto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimApuracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioMovto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents txtCdMatricula As SUControls.SUMask

    Public WithEvents txtNmFuncionario As SUControls.SUMask

    Public WithEvents ocxFrameMvtoFT As SUControls.SUFrame

    Public WithEvents pnlAviso1 As SUControls.SUSSPanel

    Public WithEvents pnlAviso As SUControls.SUSSPanel

    Public WithEvents chkConsideraAdmissao As SUControls.SUCheckBox

    Public WithEvents mskPeriodosAnterioresNoGP As SUControls.SUMask

    Public WithEvents mskcdFaixaTempoFechado As SUControls.SUMask

    Public WithEvents mskdtFimMovto As SUControls.SUMask

    Public WithEvents mskDtFimApuracao As SUControls.SUMask

    Public WithEvents mskCdFaixaTempo As SUControls.SUMask

    Public WithEvents mskDtInicioMovto As SUControls.SUMask

    Public WithEvents LblDsFaixa As SUControls.SULabel

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    Public WithEvents mskSqContrato As SUControls.SUMask

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
End Class
