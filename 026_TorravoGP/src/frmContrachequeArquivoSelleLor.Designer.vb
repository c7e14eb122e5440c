<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContrachequeArquivoSelleLor
    Inherits frmBase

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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContrachequeArquivoSelleLor))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdDataLiquidoDe = New SUControls.SUFocusButton()
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton()
        Me.chkImprimeAfast = New SUControls.SUCheckBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.chkImprimeMsgFunc = New SUControls.SUCheckBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskDataCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdTexto = New SUControls.SUMask()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.mskcdMensagemAni = New SUControls.SUMask()
        Me.mskcdGrupoIndicador = New SUControls.SUMask()
        Me.mskcdIndicadorFuncional = New SUControls.SUMask()
        Me.mskDataPagamentoAte = New SUControls.SUMask()
        Me.mskDataPagamentoDe = New SUControls.SUMask()
        Me.lbldsIndicadorFuncional = New SUControls.SULabel()
        Me.lbldsGrupoIndicador = New SUControls.SULabel()
        Me.lblMensagemAniversario = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.ldldsTexto = New SUControls.SULabel()
        Me.Label13_000 = New SUControls.SULabel()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMensagemAni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdDataLiquidoDe
        '
        Me.cmdDataLiquidoDe.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoDe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoDe.HelpContextID = 177070
        Me.cmdDataLiquidoDe.Location = New System.Drawing.Point(314, 263)
        Me.cmdDataLiquidoDe.Name = "cmdDataLiquidoDe"
        Me.cmdDataLiquidoDe.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoDe.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoDe.TabIndex = 22
        Me.cmdDataLiquidoDe.TabStop = False
        Me.cmdDataLiquidoDe.Text = "?"
        Me.cmdDataLiquidoDe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoDe.UseVisualStyleBackColor = False
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.HelpContextID = 177070
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(563, 263)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 21
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'chkImprimeAfast
        '
        Me.chkImprimeAfast.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeAfast.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeAfast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeAfast.Location = New System.Drawing.Point(4, 240)
        Me.chkImprimeAfast.Name = "chkImprimeAfast"
        Me.chkImprimeAfast.Size = New System.Drawing.Size(212, 18)
        Me.chkImprimeAfast.TabIndex = 8
        Me.chkImprimeAfast.Text = "Emitir Func. Afastado e líquido zerado:"
        Me.chkImprimeAfast.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(464, 324)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 18
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.HelpContextID = 287030
        Me.cboTpCalculo.Location = New System.Drawing.Point(203, 70)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 1
        '
        'chkImprimeMsgFunc
        '
        Me.chkImprimeMsgFunc.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeMsgFunc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeMsgFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeMsgFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeMsgFunc.Location = New System.Drawing.Point(22, 219)
        Me.chkImprimeMsgFunc.Name = "chkImprimeMsgFunc"
        Me.chkImprimeMsgFunc.Size = New System.Drawing.Size(194, 18)
        Me.chkImprimeMsgFunc.TabIndex = 7
        Me.chkImprimeMsgFunc.Text = "Considera Mensagem Funcionário:"
        Me.chkImprimeMsgFunc.UseVisualStyleBackColor = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.HelpContextID = 99552
        Me.cboSqCalculo.Location = New System.Drawing.Point(203, 97)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Data Referência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.vbLegacyDate
        Me.mskDataCompetencia.Enabled = False
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.HelpButton = True
        Me.mskDataCompetencia.HelpContextID = 99555
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(110, 45)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDataCompetencia.Size = New System.Drawing.Size(172, 20)
        Me.mskDataCompetencia.TabIndex = 0
        Me.mskDataCompetencia.Version = SUControls.SUMaskButton.Calendar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(584, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Caption = "Cód. Texto Mensagem Geral:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.vbLegacyInteger
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.HelpContextID = 99555
        Me.mskcdTexto.KeyPreview = True
        Me.mskcdTexto.Location = New System.Drawing.Point(54, 172)
        Me.mskcdTexto.Mask = "##0"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdTexto.Size = New System.Drawing.Size(200, 20)
        Me.mskcdTexto.TabIndex = 5
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Arquivo de Saída:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.HelpContextID = 287140
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(106, 292)
        Me.txtNmArquivo.MaxLength = 255
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(401, 20)
        Me.txtNmArquivo.TabIndex = 11
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(0, 324)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(458, 19)
        Me.pnlAviso.TabIndex = 16
        Me.pnlAviso.Text = "Aguarde... Gerando ContraCheque"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'mskcdMensagemAni
        '
        Me.mskcdMensagemAni.Caption = "Mensagem  de Aniversário:"
        Me.mskcdMensagemAni.ConsiderNullAsZero = False
        Me.mskcdMensagemAni.DataType = SUControls.SUMaskDataType.vbLegacyInteger
        Me.mskcdMensagemAni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMensagemAni.HelpButton = True
        Me.mskcdMensagemAni.HelpContextID = 99529
        Me.mskcdMensagemAni.KeyPreview = True
        Me.mskcdMensagemAni.Location = New System.Drawing.Point(66, 196)
        Me.mskcdMensagemAni.Mask = "##"
        Me.mskcdMensagemAni.Name = "mskcdMensagemAni"
        Me.mskcdMensagemAni.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdMensagemAni.Size = New System.Drawing.Size(178, 20)
        Me.mskcdMensagemAni.TabIndex = 6
        '
        'mskcdGrupoIndicador
        '
        Me.mskcdGrupoIndicador.Caption = "Grupo Indicador:"
        Me.mskcdGrupoIndicador.ConsiderNullAsZero = False
        Me.mskcdGrupoIndicador.DataType = SUControls.SUMaskDataType.vbLegacyInteger
        Me.mskcdGrupoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoIndicador.HelpButton = True
        Me.mskcdGrupoIndicador.HelpContextID = 99555
        Me.mskcdGrupoIndicador.KeyPreview = True
        Me.mskcdGrupoIndicador.Location = New System.Drawing.Point(115, 147)
        Me.mskcdGrupoIndicador.Mask = "##0"
        Me.mskcdGrupoIndicador.Name = "mskcdGrupoIndicador"
        Me.mskcdGrupoIndicador.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdGrupoIndicador.Size = New System.Drawing.Size(140, 20)
        Me.mskcdGrupoIndicador.TabIndex = 4
        '
        'mskcdIndicadorFuncional
        '
        Me.mskcdIndicadorFuncional.Caption = "Indicador Funcional:"
        Me.mskcdIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskcdIndicadorFuncional.DataType = SUControls.SUMaskDataType.vbLegacyInteger
        Me.mskcdIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicadorFuncional.HelpButton = True
        Me.mskcdIndicadorFuncional.HelpContextID = 99555
        Me.mskcdIndicadorFuncional.KeyPreview = True
        Me.mskcdIndicadorFuncional.Location = New System.Drawing.Point(99, 123)
        Me.mskcdIndicadorFuncional.Mask = "#####0"
        Me.mskcdIndicadorFuncional.Name = "mskcdIndicadorFuncional"
        Me.mskcdIndicadorFuncional.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdIndicadorFuncional.Size = New System.Drawing.Size(156, 20)
        Me.mskcdIndicadorFuncional.TabIndex = 3
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.Caption = "Data de Pagto Até:"
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.vbLegacyDate
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.HelpContextID = 177061
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(342, 263)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(220, 20)
        Me.mskDataPagamentoAte.TabIndex = 10
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.Caption = "Data de Pagto. De:"
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.vbLegacyDate
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.HelpContextID = 177061
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(102, 263)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(211, 20)
        Me.mskDataPagamentoDe.TabIndex = 9
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.Calendar
        '
        'lbldsIndicadorFuncional
        '
        Me.lbldsIndicadorFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsIndicadorFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsIndicadorFuncional.Location = New System.Drawing.Point(259, 118)
        Me.lbldsIndicadorFuncional.Name = "lbldsIndicadorFuncional"
        Me.lbldsIndicadorFuncional.Size = New System.Drawing.Size(285, 25)
        Me.lbldsIndicadorFuncional.TabIndex = 20
        Me.lbldsIndicadorFuncional.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbldsGrupoIndicador
        '
        Me.lbldsGrupoIndicador.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsGrupoIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsGrupoIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsGrupoIndicador.Location = New System.Drawing.Point(259, 142)
        Me.lbldsGrupoIndicador.Name = "lbldsGrupoIndicador"
        Me.lbldsGrupoIndicador.Size = New System.Drawing.Size(285, 25)
        Me.lbldsGrupoIndicador.TabIndex = 19
        Me.lbldsGrupoIndicador.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMensagemAniversario
        '
        Me.lblMensagemAniversario.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagemAniversario.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMensagemAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagemAniversario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagemAniversario.Location = New System.Drawing.Point(250, 196)
        Me.lblMensagemAniversario.Name = "lblMensagemAniversario"
        Me.lblMensagemAniversario.Size = New System.Drawing.Size(287, 19)
        Me.lblMensagemAniversario.TabIndex = 17
        Me.lblMensagemAniversario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(43, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 17)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ldldsTexto
        '
        Me.ldldsTexto.BackColor = System.Drawing.SystemColors.Control
        Me.ldldsTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ldldsTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ldldsTexto.Location = New System.Drawing.Point(258, 167)
        Me.ldldsTexto.Name = "ldldsTexto"
        Me.ldldsTexto.Size = New System.Drawing.Size(285, 25)
        Me.ldldsTexto.TabIndex = 14
        Me.ldldsTexto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13_000
        '
        Me.Label13_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label13_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13_000.Location = New System.Drawing.Point(60, 100)
        Me.Label13_000.Name = "Label13_000"
        Me.Label13_000.Size = New System.Drawing.Size(137, 17)
        Me.Label13_000.TabIndex = 13
        Me.Label13_000.Text = "Seqüência Habilitação:"
        Me.Label13_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmContrachequeArquivoSelleLor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(584, 353)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdDataLiquidoDe)
        Me.Controls.Add(Me.cmdDataLiquidoAte)
        Me.Controls.Add(Me.chkImprimeAfast)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.chkImprimeMsgFunc)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.mskcdTexto)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.mskcdMensagemAni)
        Me.Controls.Add(Me.mskcdGrupoIndicador)
        Me.Controls.Add(Me.mskcdIndicadorFuncional)
        Me.Controls.Add(Me.mskDataPagamentoAte)
        Me.Controls.Add(Me.mskDataPagamentoDe)
        Me.Controls.Add(Me.lbldsIndicadorFuncional)
        Me.Controls.Add(Me.lbldsGrupoIndicador)
        Me.Controls.Add(Me.lblMensagemAniversario)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ldldsTexto)
        Me.Controls.Add(Me.Label13_000)
        Me.HelpContextID = 99550
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(274, 93)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmContrachequeArquivoSelleLor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo Contracheque"
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMensagemAni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdDataLiquidoDe As SUControls.SUFocusButton

    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton

    Public WithEvents chkImprimeAfast As SUControls.SUCheckBox

    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton

    Public WithEvents cboTpCalculo As SUControls.SUComboBox

    Public WithEvents chkImprimeMsgFunc As SUControls.SUCheckBox

    Public WithEvents cboSqCalculo As SUControls.SUComboBox

    Public WithEvents mskDataCompetencia As SUControls.SUMask

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    Public WithEvents mskcdTexto As SUControls.SUMask

    Public WithEvents txtNmArquivo As SUControls.SUMask

    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog

    Public WithEvents pnlAviso As SUControls.SUSSPanel

    Public WithEvents mskcdMensagemAni As SUControls.SUMask

    Public WithEvents mskcdGrupoIndicador As SUControls.SUMask

    Public WithEvents mskcdIndicadorFuncional As SUControls.SUMask

    Public WithEvents mskDataPagamentoAte As SUControls.SUMask

    Public WithEvents mskDataPagamentoDe As SUControls.SUMask

    Public WithEvents lbldsIndicadorFuncional As SUControls.SULabel

    Public WithEvents lbldsGrupoIndicador As SUControls.SULabel

    Public WithEvents lblMensagemAniversario As SUControls.SULabel

    Public WithEvents Label4 As SUControls.SULabel

    Public WithEvents ldldsTexto As SUControls.SULabel

    Public WithEvents Label13_000 As SUControls.SULabel
    Public Label13 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

End Class
