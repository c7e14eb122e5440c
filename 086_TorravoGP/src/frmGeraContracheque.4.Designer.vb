Partial Class frmGeraContracheque
    Inherits Torravo.GP.frmBase

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraContracheque))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.PicSantanderBanespa.ScaleWidth = 10072.81!
        Me.PicSantanderBanespa.Size = New System.Drawing.Size(671, 275)
        Me.PicSantanderBanespa.TabIndex = 37
        Me.PicSantanderBanespa.TabStop = False
        Me.txtMensagemL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMensagemL2.Location = New System.Drawing.Point(186, 141)
        Me.txtMensagemL2.MaxLength = 47
        Me.txtMensagemL2.Name = "txtMensagemL2"
        Me.txtMensagemL2.Size = New System.Drawing.Size(281, 19)
        Me.txtMensagemL2.TabIndex = 45
        Me.txtMensagemL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMensagemL1.Location = New System.Drawing.Point(186, 120)
        Me.txtMensagemL1.MaxLength = 47
        Me.txtMensagemL1.Name = "txtMensagemL1"
        Me.txtMensagemL1.Size = New System.Drawing.Size(281, 19)
        Me.txtMensagemL1.TabIndex = 44
        Me.cboSqCalculo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo_003.Location = New System.Drawing.Point(436, 24)
        Me.cboSqCalculo_003.Name = "cboSqCalculo_003"
        Me.cboSqCalculo_003.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo_003.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboSqCalculo_003.TabIndex = 39
        Me.cboTpCalculo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo_003.Location = New System.Drawing.Point(188, 23)
        Me.cboTpCalculo_003.Name = "cboTpCalculo_003"
        Me.cboTpCalculo_003.Size = New System.Drawing.Size(183, 21)
        Me.cboTpCalculo_003.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboTpCalculo_003.TabIndex = 38
        Me.mskDtCredito_003.ConsiderNullAsZero = False
        Me.mskDtCredito_003.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtCredito_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCredito_003.HelpButton = True
        Me.mskDtCredito_003.Location = New System.Drawing.Point(268, 0)
        Me.mskDtCredito_003.Mask = "DD/MM/YYYY"
        Me.mskDtCredito_003.MaxLength = 10
        Me.mskDtCredito_003.Name = "mskDtCredito_003"
        Me.mskDtCredito_003.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtCredito_003.Size = New System.Drawing.Size(102, 19)
        Me.mskDtCredito_003.TabIndex = 37
        Me.mskDtCredito_003.Text = ""
        Me.mskDtCredito_003.Version = CType(1, SUControls.SUMaskButton)
        Me.mskDataCompetencia_003.Caption = "Data da Competência/Crédito:"
        Me.mskDataCompetencia_003.ConsiderNullAsZero = False
        Me.mskDataCompetencia_003.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDataCompetencia_003.Enabled = False
        Me.mskDataCompetencia_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia_003.Location = New System.Drawing.Point(36, 0)
        Me.mskDataCompetencia_003.Mask = "MM/YYYY"
        Me.mskDataCompetencia_003.MaxLength = 7
        Me.mskDataCompetencia_003.Name = "mskDataCompetencia_003"
        Me.mskDataCompetencia_003.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDataCompetencia_003.Size = New System.Drawing.Size(213, 19)
        Me.mskDataCompetencia_003.TabIndex = 134
        Me.mskDataCompetencia_003.Text = ""
        Me.TxtAgencia.ConsiderNullAsZero = False
        Me.TxtAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAgencia.Location = New System.Drawing.Point(246, 50)
        Me.TxtAgencia.MaxLength = 4
        Me.TxtAgencia.Name = "TxtAgencia"
        Me.TxtAgencia.Size = New System.Drawing.Size(52, 19)
        Me.TxtAgencia.TabIndex = 41
        Me.TxtAgencia.Text = ""
        Me.txtConta.ConsiderNullAsZero = False
        Me.txtConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConta.Location = New System.Drawing.Point(304, 50)
        Me.txtConta.MaxLength = 12
        Me.txtConta.Name = "txtConta"
        Me.txtConta.Size = New System.Drawing.Size(93, 19)
        Me.txtConta.TabIndex = 42
        Me.txtConta.Text = ""
        Me.txtCodBanco.ConsiderNullAsZero = False
        Me.txtCodBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodBanco.Location = New System.Drawing.Point(188, 50)
        Me.txtCodBanco.MaxLength = 4
        Me.txtCodBanco.Name = "txtCodBanco"
        Me.txtCodBanco.Size = New System.Drawing.Size(52, 19)
        Me.txtCodBanco.TabIndex = 40
        Me.txtCodBanco.Text = ""
        Me.TxtCodConvenio.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtCodConvenio.Caption = "Código do Convênio:"
        Me.TxtCodConvenio.ConsiderNullAsZero = False
        Me.TxtCodConvenio.DataType = CType(1, SUControls.SUMaskDataType)
        Me.TxtCodConvenio.DisableCaptionDescription = False
        Me.TxtCodConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCodConvenio.Location = New System.Drawing.Point(80, 76)
        Me.TxtCodConvenio.Mask = "############"
        Me.TxtCodConvenio.Name = "TxtCodConvenio"
        Me.TxtCodConvenio.Size = New System.Drawing.Size(200, 19)
        Me.TxtCodConvenio.TabIndex = 43
        Me.TxtCodConvenio.Text = ""
        Me.fraDatas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDatas.Location = New System.Drawing.Point(14, 174)
        Me.fraDatas.Name = "fraDatas"
        Me.fraDatas.Size = New System.Drawing.Size(627, 69)
        Me.fraDatas.TabIndex = 46
        Me.fraDatas.Text = "Validar Arquivo de Retorno"
        Me.btValidar.BackColor = System.Drawing.SystemColors.Control
        Me.btValidar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btValidar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btValidar.Location = New System.Drawing.Point(554, 28)
        Me.btValidar.Name = "btValidar"
        Me.btValidar.Size = New System.Drawing.Size(60, 19)
        Me.btValidar.TabIndex = 139
        Me.btValidar.Text = "&Validar"
        Me.txtArquivoRetorno.Caption = "Arquivo de Retorno:"
        Me.txtArquivoRetorno.ConsiderNullAsZero = False
        Me.txtArquivoRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArquivoRetorno.HelpButton = True
        Me.txtArquivoRetorno.Location = New System.Drawing.Point(16, 28)
        Me.txtArquivoRetorno.Name = "txtArquivoRetorno"
        Me.txtArquivoRetorno.Size = New System.Drawing.Size(532, 19)
        Me.txtArquivoRetorno.TabIndex = 47
        Me.txtArquivoRetorno.Text = ""
        Me.Label7.AutoSize = False
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(186, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(127, 17)
        Me.Label7.TabIndex = 138
        Me.Label7.Text = "Mensagem:"
        Me.Label6_003.Alignment = CType(1, VBLibrary.VBRUN.AlignmentConstants)
        Me.Label6_003.AutoSize = False
        Me.Label6_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_003.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label6_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_003.Location = New System.Drawing.Point(4, 53)
        Me.Label6_003.Name = "Label6_003"
        Me.Label6_003.Size = New System.Drawing.Size(179, 13)
        Me.Label6_003.TabIndex = 137
        Me.Label6_003.Text = "Código do Banco/Agência/Conta:"
        Me.Label9.Alignment = CType(1, VBLibrary.VBRUN.AlignmentConstants)
        Me.Label9.AutoSize = False
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(28, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(157, 17)
        Me.Label9.TabIndex = 136
        Me.Label9.Text = "Tipo de Cálculo:"
        Me.Label17.Alignment = CType(1, VBLibrary.VBRUN.AlignmentConstants)
        Me.Label17.AutoSize = False
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(380, 27)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 17)
        Me.Label17.TabIndex = 135
        Me.Label17.Text = "Sequência:"
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(549, 410)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(60, 19)
        Me.cmdCancela.TabIndex = 73
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.Visible = False
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.ParentForm = Me
        Me.txtNmArquivo.Caption = "Arquivo de Saída:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(45, 386)
        Me.txtNmArquivo.MaxLength = 255
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(521, 19)
        Me.txtNmArquivo.TabIndex = 16
        Me.txtNmArquivo.Text = ""
        Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlAviso.BevelOuter = CType(0, VBLibrary.Threed.Constants_Bevel)
        Me.pnlAviso.Caption = "Aguarde... Gerando ContraCheque"
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(44, 410)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(501, 19)
        Me.pnlAviso.TabIndex = 74
        Me.pnlAviso.Visible = False
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(711, 39)
        Me.sbbButtonBar.TabIndex = 75
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Gera"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.Label3.Alignment = CType(1, VBLibrary.VBRUN.AlignmentConstants)
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "Código do Relatório:"
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.ClientSize = New System.Drawing.Size(711, 439)
        Me.HelpContextID = 287000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(197, 148)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmGeraContracheque"
        Me.StartUpPosition = CType(0, VBLibrary.VBRUN.StartUpPositionConstants)
        Me.Text = "Gera Arquivo Bancário"
        Me.Controls.Add(Me.picTabs)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs_TabPage0.Controls.Add(Me.lbldsAgencia)
        Me.picTabs_TabPage0.Controls.Add(Me.PicBB)
        Me.PicBB.Controls.Add(Me.cboSqCalculo_000)
        Me.PicBB.Controls.Add(Me.lstMensagem_000)
        Me.PicBB.Controls.Add(Me.lstPrioridade_000)
        Me.PicBB.Controls.Add(Me.cboTpCalculo_000)
        Me.PicBB.Controls.Add(Me.chkImprimeFormadoras)
        Me.PicBB.Controls.Add(Me.txtDescricaoFormadoras)
        Me.PicBB.Controls.Add(Me.mskDtCredito_000)
        Me.PicBB.Controls.Add(Me.txtNrExtra)
        Me.PicBB.Controls.Add(Me.txtCdModalidade)
        Me.PicBB.Controls.Add(Me.txtCdProduto)
        Me.PicBB.Controls.Add(Me.txtNrSqArquivo)
        Me.PicBB.Controls.Add(Me.txtNrAgencia)
        Me.PicBB.Controls.Add(Me.txtNrConta)
        Me.PicBB.Controls.Add(Me.txtNrContrato)
        Me.PicBB.Controls.Add(Me.mskDataCompetencia_000)
        Me.PicBB.Controls.Add(Me.mskCdRelatorio)
        Me.PicBB.Controls.Add(Me.lblnmRelatorio)
        Me.PicBB.Controls.Add(Me.Label4)
        Me.PicBB.Controls.Add(Me.Label13)
        Me.PicBB.Controls.Add(Me.Label2)
        Me.PicBB.Controls.Add(Me.Label6_000)
        Me.PicBB.Controls.Add(Me.Label6_001)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs_TabPage1.Controls.Add(Me.picBradesco)
        Me.picBradesco.Controls.Add(Me.cboSqCalculo_001)
        Me.picBradesco.Controls.Add(Me.cboTpCalculo_001)
        Me.picBradesco.Controls.Add(Me.lstMensagem_001)
        Me.picBradesco.Controls.Add(Me.lstPrioridade_001)
        Me.picBradesco.Controls.Add(Me.cbocdOperacaoLote)
        Me.picBradesco.Controls.Add(Me.picTabsVerbasBradesco)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage0)
        Me.picTabsVerbasBradesco_TabPage0.Controls.Add(Me.picVerbaSB_000)
        Me.picVerbaSB_000.Controls.Add(Me.cmdVoltaDepIR)
        Me.picVerbaSB_000.Controls.Add(Me.cmdGuiaINSS)
        Me.picVerbaSB_000.Controls.Add(Me.trgVerbas_000)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage1)
        Me.picTabsVerbasBradesco_TabPage1.Controls.Add(Me.PicVerbaInss_000)
        Me.PicVerbaInss_000.Controls.Add(Me.cmdGuiaFGTS)
        Me.PicVerbaInss_000.Controls.Add(Me.cmdVoltaSB)
        Me.PicVerbaInss_000.Controls.Add(Me.trgVerbas_001)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage2)
        Me.picTabsVerbasBradesco_TabPage2.Controls.Add(Me.picVerbaFGTS_000)
        Me.picVerbaFGTS_000.Controls.Add(Me.cmdVoltaINSS)
        Me.picVerbaFGTS_000.Controls.Add(Me.cmdGuiaIRRF)
        Me.picVerbaFGTS_000.Controls.Add(Me.trgVerbas_002)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage3)
        Me.picTabsVerbasBradesco_TabPage3.Controls.Add(Me.picVerbaIRRF_000)
        Me.picVerbaIRRF_000.Controls.Add(Me.cmdVoltaFGTS)
        Me.picVerbaIRRF_000.Controls.Add(Me.cmdguiaFGTSr)
        Me.picVerbaIRRF_000.Controls.Add(Me.trgVerbas_003)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage4)
        Me.picTabsVerbasBradesco_TabPage4.Controls.Add(Me.picVerbaFGTSR_000)
        Me.picVerbaFGTSR_000.Controls.Add(Me.cmdVoltaIRRF)
        Me.picVerbaFGTSR_000.Controls.Add(Me.cmdGuiaDepSF)
        Me.picVerbaFGTSR_000.Controls.Add(Me.trgVerbas_004)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage5)
        Me.picTabsVerbasBradesco_TabPage5.Controls.Add(Me.picVerbaDepSF_000)
        Me.picVerbaDepSF_000.Controls.Add(Me.cmdVoltaFGTSr)
        Me.picVerbaDepSF_000.Controls.Add(Me.cmdGuiaDepIr)
        Me.picVerbaDepSF_000.Controls.Add(Me.trgVerbas_005)
        Me.picTabsVerbasBradesco.Controls.Add(Me.picTabsVerbasBradesco_TabPage6)
        Me.picTabsVerbasBradesco_TabPage6.Controls.Add(Me.picVerbaDepIr_000)
        Me.picVerbaDepIr_000.Controls.Add(Me.cmdVoltaDepSf)
        Me.picVerbaDepIr_000.Controls.Add(Me.cmdGuiaSB)
        Me.picVerbaDepIr_000.Controls.Add(Me.trgVerbas_006)
        Me.picBradesco.Controls.Add(Me.mskDtCredito_001)
        Me.picBradesco.Controls.Add(Me.mskDataCompetencia_001)
        Me.picBradesco.Controls.Add(Me.mskcdEmpresa)
        Me.picBradesco.Controls.Add(Me.mskcdMensagemGeral)
        Me.picBradesco.Controls.Add(Me.mskcdMensagemAniversario)
        Me.picBradesco.Controls.Add(Me.label1_000)
        Me.picBradesco.Controls.Add(Me.Label8)
        Me.picBradesco.Controls.Add(Me.Label10)
        Me.picBradesco.Controls.Add(Me.Label6_002)
        Me.picBradesco.Controls.Add(Me.Label11)
        Me.picBradesco.Controls.Add(Me.Label12)
        Me.picBradesco.Controls.Add(Me.lblMensagemGeral)
        Me.picBradesco.Controls.Add(Me.lblMensagemAniversario)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs_TabPage2.Controls.Add(Me.PicCEF)
        Me.PicCEF.Controls.Add(Me.picTabsVerbasCEF)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage0)
        Me.picTabsVerbasCEF_TabPage0.Controls.Add(Me.picVerbaSB_001)
        Me.picVerbaSB_001.Controls.Add(Me.CmdProximopicVerbaSBCEF)
        Me.picVerbaSB_001.Controls.Add(Me.ComdVoltapicVerbaSBCEF)
        Me.picVerbaSB_001.Controls.Add(Me.trgVerbas_013)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage1)
        Me.picTabsVerbasCEF_TabPage1.Controls.Add(Me.PicVerbaInss_001)
        Me.PicVerbaInss_001.Controls.Add(Me.ComdVoltaPicVerbaInssCEF)
        Me.PicVerbaInss_001.Controls.Add(Me.CmdProximoPicVerbaInssCEF)
        Me.PicVerbaInss_001.Controls.Add(Me.trgVerbas_012)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage2)
        Me.picTabsVerbasCEF_TabPage2.Controls.Add(Me.picVerbaFGTS_001)
        Me.picVerbaFGTS_001.Controls.Add(Me.ComdproximopicVerbaFGTSCEF)
        Me.picVerbaFGTS_001.Controls.Add(Me.ComdvoltapicVerbaFGTSCEF)
        Me.picVerbaFGTS_001.Controls.Add(Me.trgVerbas_011)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage3)
        Me.picTabsVerbasCEF_TabPage3.Controls.Add(Me.picVerbaIRRF_001)
        Me.picVerbaIRRF_001.Controls.Add(Me.ComdproximopicVerbaIRRFCEF)
        Me.picVerbaIRRF_001.Controls.Add(Me.ComdvoltapicVerbaIRRFCEF)
        Me.picVerbaIRRF_001.Controls.Add(Me.trgVerbas_010)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage4)
        Me.picTabsVerbasCEF_TabPage4.Controls.Add(Me.picVerbaFGTSR_001)
        Me.picVerbaFGTSR_001.Controls.Add(Me.CmdProximopicVerbaFGTSRCEF)
        Me.picVerbaFGTSR_001.Controls.Add(Me.CmdVOltapicVerbaFGTSRCEF)
        Me.picVerbaFGTSR_001.Controls.Add(Me.trgVerbas_009)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage5)
        Me.picTabsVerbasCEF_TabPage5.Controls.Add(Me.picVerbaDepSF_001)
        Me.picVerbaDepSF_001.Controls.Add(Me.CmdProximopicVerbaDepSFCEF)
        Me.picVerbaDepSF_001.Controls.Add(Me.CmdvoltapicVerbaDepSFCEF)
        Me.picVerbaDepSF_001.Controls.Add(Me.trgVerbas_008)
        Me.picTabsVerbasCEF.Controls.Add(Me.picTabsVerbasCEF_TabPage6)
        Me.picTabsVerbasCEF_TabPage6.Controls.Add(Me.picVerbaDepIr_001)
        Me.picVerbaDepIr_001.Controls.Add(Me.ComdProximopicVerbaDepIrCEF)
        Me.picVerbaDepIr_001.Controls.Add(Me.ComdVoltapicVerbaDepIrCEF)
        Me.picVerbaDepIr_001.Controls.Add(Me.trgVerbas_007)
        Me.PicCEF.Controls.Add(Me.mskOperacaoConta)
        Me.PicCEF.Controls.Add(Me.mskDataDisponibilizacao)
        Me.PicCEF.Controls.Add(Me.mskTipoCompromisso)
        Me.PicCEF.Controls.Add(Me.mskCdCompromisso)
        Me.PicCEF.Controls.Add(Me.mskCdConvenio)
        Me.PicCEF.Controls.Add(Me.cboTpCalculo_002)
        Me.PicCEF.Controls.Add(Me.cboSqCalculo_002)
        Me.PicCEF.Controls.Add(Me.mskDtCredito_002)
        Me.PicCEF.Controls.Add(Me.mskDataCompetencia_002)
        Me.PicCEF.Controls.Add(Me.Label16)
        Me.PicCEF.Controls.Add(Me.Label14)
        Me.PicCEF.Controls.Add(Me.Label5)
        Me.PicCEF.Controls.Add(Me.label1_001)
        Me.PicCEF.Controls.Add(Me.Label15)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs_TabPage3.Controls.Add(Me.PicSantanderBanespa)
        Me.PicSantanderBanespa.Controls.Add(Me.txtMensagemL2)
        Me.PicSantanderBanespa.Controls.Add(Me.txtMensagemL1)
        Me.PicSantanderBanespa.Controls.Add(Me.cboSqCalculo_003)
        Me.PicSantanderBanespa.Controls.Add(Me.cboTpCalculo_003)
        Me.PicSantanderBanespa.Controls.Add(Me.mskDtCredito_003)
        Me.PicSantanderBanespa.Controls.Add(Me.mskDataCompetencia_003)
        Me.PicSantanderBanespa.Controls.Add(Me.TxtAgencia)
        Me.PicSantanderBanespa.Controls.Add(Me.txtConta)
        Me.PicSantanderBanespa.Controls.Add(Me.txtCodBanco)
        Me.PicSantanderBanespa.Controls.Add(Me.TxtCodConvenio)
        Me.PicSantanderBanespa.Controls.Add(Me.fraDatas)
        Me.fraDatas.Controls.Add(Me.btValidar)
        Me.fraDatas.Controls.Add(Me.txtArquivoRetorno)
        Me.PicSantanderBanespa.Controls.Add(Me.Label7)
        Me.PicSantanderBanespa.Controls.Add(Me.Label6_003)
        Me.PicSantanderBanespa.Controls.Add(Me.Label9)
        Me.PicSantanderBanespa.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.PicBB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicBB.ResumeLayout(False)
        CType(Me.txtDescricaoFormadoras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCredito_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdModalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrSqArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picBradesco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBradesco.ResumeLayout(False)
        CType(Me.picTabsVerbasBradesco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabsVerbasBradesco.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage0.ResumeLayout(False)
        CType(Me.picVerbaSB_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaSB_000.ResumeLayout(False)
        CType(Me.trgVerbas_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_000.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage1.ResumeLayout(False)
        CType(Me.PicVerbaInss_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicVerbaInss_000.ResumeLayout(False)
        CType(Me.trgVerbas_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_001.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage2.ResumeLayout(False)
        CType(Me.picVerbaFGTS_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaFGTS_000.ResumeLayout(False)
        CType(Me.trgVerbas_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_002.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage3.ResumeLayout(False)
        CType(Me.picVerbaIRRF_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaIRRF_000.ResumeLayout(False)
        CType(Me.trgVerbas_003, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_003.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage4.ResumeLayout(False)
        CType(Me.picVerbaFGTSR_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaFGTSR_000.ResumeLayout(False)
        CType(Me.trgVerbas_004, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_004.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage5.ResumeLayout(False)
        CType(Me.picVerbaDepSF_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaDepSF_000.ResumeLayout(False)
        CType(Me.trgVerbas_005, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_005.ResumeLayout(False)
        Me.picTabsVerbasBradesco_TabPage6.ResumeLayout(False)
        CType(Me.picVerbaDepIr_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaDepIr_000.ResumeLayout(False)
        CType(Me.trgVerbas_006, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_006.ResumeLayout(False)
        CType(Me.mskDtCredito_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMensagemGeral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMensagemAniversario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.PicCEF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicCEF.ResumeLayout(False)
        CType(Me.picTabsVerbasCEF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabsVerbasCEF.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage0.ResumeLayout(False)
        CType(Me.picVerbaSB_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaSB_001.ResumeLayout(False)
        CType(Me.trgVerbas_013, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_013.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage1.ResumeLayout(False)
        CType(Me.PicVerbaInss_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicVerbaInss_001.ResumeLayout(False)
        CType(Me.trgVerbas_012, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_012.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage2.ResumeLayout(False)
        CType(Me.picVerbaFGTS_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaFGTS_001.ResumeLayout(False)
        CType(Me.trgVerbas_011, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_011.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage3.ResumeLayout(False)
        CType(Me.picVerbaIRRF_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaIRRF_001.ResumeLayout(False)
        CType(Me.trgVerbas_010, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_010.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage4.ResumeLayout(False)
        CType(Me.picVerbaFGTSR_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaFGTSR_001.ResumeLayout(False)
        CType(Me.trgVerbas_009, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_009.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage5.ResumeLayout(False)
        CType(Me.picVerbaDepSF_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaDepSF_001.ResumeLayout(False)
        CType(Me.trgVerbas_008, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_008.ResumeLayout(False)
        Me.picTabsVerbasCEF_TabPage6.ResumeLayout(False)
        CType(Me.picVerbaDepIr_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbaDepIr_001.ResumeLayout(False)
        CType(Me.trgVerbas_007, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbas_007.ResumeLayout(False)
        CType(Me.mskOperacaoConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDisponibilizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoCompromisso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCompromisso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCredito_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.PicSantanderBanespa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicSantanderBanespa.ResumeLayout(False)
        CType(Me.mskDtCredito_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCodConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDatas.ResumeLayout(False)
        CType(Me.txtArquivoRetorno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
