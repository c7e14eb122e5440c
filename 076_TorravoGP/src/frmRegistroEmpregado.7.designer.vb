Partial Class frmRegistroEmpregado
    Inherits Torravo.GP.frmBase

    'ATENÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistroEmpregado))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgTabela.Location = New System.Drawing.Point(176, 3)
        Me.trgTabela.Name = "trgTabela"
        Me.trgTabela.Size = New System.Drawing.Size(821, 502)
        Me.trgTabela.TabIndex = 197
        Me.trgTabela.UserLayout = False
        Me.panCopia.BackColor = System.Drawing.SystemColors.Control
        Me.panCopia.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.panCopia.Controls.Add(Me.cmdCancelCopia)
        Me.panCopia.Controls.Add(Me.cmdOKCopia)
        Me.panCopia.Controls.Add(Me.mskcdMatriculaSubsCopia)
        Me.panCopia.Controls.Add(Me.msksqContSubsCopia)
        Me.panCopia.Controls.Add(Me.mskdtAdmissaoCopia)
        Me.panCopia.Controls.Add(Me.mskdtFimMovimentoCopia)
        Me.panCopia.Controls.Add(Me.mskcdDigitoCopia)
        Me.panCopia.Controls.Add(Me.mskcdMatriculaCopia)
        Me.panCopia.Controls.Add(Me.msksqContCopia)
        Me.panCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panCopia.ForeColor = System.Drawing.SystemColors.Control
        Me.panCopia.Location = New System.Drawing.Point(256, 144)
        Me.panCopia.Name = "panCopia"
        Me.panCopia.Size = New System.Drawing.Size(406, 218)
        Me.panCopia.TabIndex = 114
        Me.panCopia.Visible = False
        Me.cmdCancelCopia.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelCopia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelCopia.Location = New System.Drawing.Point(308, 185)
        Me.cmdCancelCopia.Name = "cmdCancelCopia"
        Me.cmdCancelCopia.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelCopia.TabIndex = 122
        Me.cmdCancelCopia.TabStop = False
        Me.cmdCancelCopia.Text = "Cancela"
        Me.cmdCancelCopia.UseVisualStyleBackColor = False
        Me.cmdOKCopia.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOKCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOKCopia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOKCopia.Location = New System.Drawing.Point(227, 185)
        Me.cmdOKCopia.Name = "cmdOKCopia"
        Me.cmdOKCopia.Size = New System.Drawing.Size(77, 23)
        Me.cmdOKCopia.TabIndex = 121
        Me.cmdOKCopia.TabStop = False
        Me.cmdOKCopia.Text = "OK"
        Me.cmdOKCopia.UseVisualStyleBackColor = False
        Me.mskcdMatriculaSubsCopia.Caption = "Substituindo a Matrícula:"
        Me.mskcdMatriculaSubsCopia.ConsiderNullAsZero = False
        Me.mskcdMatriculaSubsCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMatriculaSubsCopia.HelpButton = True
        Me.mskcdMatriculaSubsCopia.KeyPreview = True
        Me.mskcdMatriculaSubsCopia.Location = New System.Drawing.Point(23, 143)
        Me.mskcdMatriculaSubsCopia.MaxLength = 8
        Me.mskcdMatriculaSubsCopia.Name = "mskcdMatriculaSubsCopia"
        Me.mskcdMatriculaSubsCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdMatriculaSubsCopia.Size = New System.Drawing.Size(231, 20)
        Me.mskcdMatriculaSubsCopia.TabIndex = 119
        Me.msksqContSubsCopia.Caption = "Seq.:"
        Me.msksqContSubsCopia.ConsiderNullAsZero = False
        Me.msksqContSubsCopia.DataType = SUControls.SUMaskDataType.Numero
        Me.msksqContSubsCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksqContSubsCopia.HelpButton = True
        Me.msksqContSubsCopia.KeyPreview = True
        Me.msksqContSubsCopia.Location = New System.Drawing.Point(275, 143)
        Me.msksqContSubsCopia.Mask = "##"
        Me.msksqContSubsCopia.Name = "msksqContSubsCopia"
        Me.msksqContSubsCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msksqContSubsCopia.Size = New System.Drawing.Size(76, 20)
        Me.msksqContSubsCopia.TabIndex = 120
        Me.mskdtAdmissaoCopia.Caption = "Data de Admissão:"
        Me.mskdtAdmissaoCopia.ConsiderNullAsZero = False
        Me.mskdtAdmissaoCopia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAdmissaoCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAdmissaoCopia.KeyPreview = True
        Me.mskdtAdmissaoCopia.Location = New System.Drawing.Point(51, 118)
        Me.mskdtAdmissaoCopia.Mask = "DD/MM/YYYY"
        Me.mskdtAdmissaoCopia.Name = "mskdtAdmissaoCopia"
        Me.mskdtAdmissaoCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtAdmissaoCopia.Size = New System.Drawing.Size(183, 20)
        Me.mskdtAdmissaoCopia.TabIndex = 118
        Me.mskdtFimMovimentoCopia.Caption = "Data Fim do Movimento:"
        Me.mskdtFimMovimentoCopia.ConsiderNullAsZero = False
        Me.mskdtFimMovimentoCopia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtFimMovimentoCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFimMovimentoCopia.KeyPreview = True
        Me.mskdtFimMovimentoCopia.Location = New System.Drawing.Point(27, 90)
        Me.mskdtFimMovimentoCopia.Mask = "DD/MM/YYYY"
        Me.mskdtFimMovimentoCopia.Name = "mskdtFimMovimentoCopia"
        Me.mskdtFimMovimentoCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtFimMovimentoCopia.Size = New System.Drawing.Size(207, 20)
        Me.mskdtFimMovimentoCopia.TabIndex = 117
        Me.mskcdDigitoCopia.ConsiderNullAsZero = False
        Me.mskcdDigitoCopia.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdDigitoCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDigitoCopia.KeyPreview = True
        Me.mskcdDigitoCopia.Location = New System.Drawing.Point(218, 58)
        Me.mskcdDigitoCopia.Mask = "0"
        Me.mskcdDigitoCopia.Name = "mskcdDigitoCopia"
        Me.mskcdDigitoCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdDigitoCopia.Size = New System.Drawing.Size(16, 20)
        Me.mskcdDigitoCopia.TabIndex = 115
        Me.mskcdMatriculaCopia.Caption = "Matrícula/Contrato:"
        Me.mskcdMatriculaCopia.ConsiderNullAsZero = False
        Me.mskcdMatriculaCopia.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdMatriculaCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMatriculaCopia.KeyPreview = True
        Me.mskcdMatriculaCopia.Location = New System.Drawing.Point(47, 58)
        Me.mskcdMatriculaCopia.Mask = "######"
        Me.mskcdMatriculaCopia.Name = "mskcdMatriculaCopia"
        Me.mskcdMatriculaCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdMatriculaCopia.Size = New System.Drawing.Size(167, 20)
        Me.mskcdMatriculaCopia.TabIndex = 114
        Me.msksqContCopia.Caption = "Seq:"
        Me.msksqContCopia.ConsiderNullAsZero = False
        Me.msksqContCopia.DataType = SUControls.SUMaskDataType.Numero
        Me.msksqContCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksqContCopia.KeyPreview = True
        Me.msksqContCopia.Location = New System.Drawing.Point(246, 58)
        Me.msksqContCopia.Mask = "##"
        Me.msksqContCopia.Name = "msksqContCopia"
        Me.msksqContCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msksqContCopia.Size = New System.Drawing.Size(54, 20)
        Me.msksqContCopia.TabIndex = 116
        Me.cmdLivres.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLivres.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLivres.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLivres.Location = New System.Drawing.Point(312, 65)
        Me.cmdLivres.Name = "cmdLivres"
        Me.cmdLivres.Size = New System.Drawing.Size(107, 19)
        Me.cmdLivres.TabIndex = 4
        Me.cmdLivres.TabStop = False
        Me.cmdLivres.Text = "&Matrículas Vagas"
        Me.cmdLivres.UseVisualStyleBackColor = False
        Me.lstSort.Enabled = False
        Me.lstSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSort.Location = New System.Drawing.Point(544, 416)
        Me.lstSort.Name = "lstSort"
        Me.lstSort.Size = New System.Drawing.Size(227, 17)
        Me.lstSort.Sorted = True
        Me.lstSort.TabIndex = 69
        Me.lstSort.TabStop = False
        Me.TxtNmFuncionario.Caption = "Pessoa:"
        Me.TxtNmFuncionario.ConsiderNullAsZero = False
        Me.TxtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmFuncionario.HelpButton = True
        Me.TxtNmFuncionario.KeyPreview = True
        Me.TxtNmFuncionario.Location = New System.Drawing.Point(48, 41)
        Me.TxtNmFuncionario.MaxLength = 50
        Me.TxtNmFuncionario.Name = "TxtNmFuncionario"
        Me.TxtNmFuncionario.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.TxtNmFuncionario.Size = New System.Drawing.Size(440, 20)
        Me.TxtNmFuncionario.TabIndex = 0
        Me.mskCdDigito.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskCdDigito.ConsiderNullAsZero = False
        Me.mskCdDigito.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdDigito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDigito.HelpButton = True
        Me.mskCdDigito.KeyPreview = True
        Me.mskCdDigito.Location = New System.Drawing.Point(152, 65)
        Me.mskCdDigito.Mask = "0"
        Me.mskCdDigito.Name = "mskCdDigito"
        Me.mskCdDigito.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdDigito.Size = New System.Drawing.Size(35, 20)
        Me.mskCdDigito.TabIndex = 2
        Me.mskCdMatricula.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskCdMatricula.Caption = "Matrícula:"
        Me.mskCdMatricula.ConsiderNullAsZero = False
        Me.mskCdMatricula.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMatricula.KeyPreview = True
        Me.mskCdMatricula.Location = New System.Drawing.Point(40, 65)
        Me.mskCdMatricula.Mask = "######"
        Me.mskCdMatricula.Name = "mskCdMatricula"
        Me.mskCdMatricula.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdMatricula.Size = New System.Drawing.Size(110, 20)
        Me.mskCdMatricula.TabIndex = 1
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numero
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(208, 65)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(79, 20)
        Me.mskSqContrato.TabIndex = 3
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "A"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Copia"
        SuButtonBarButton4.AccessKey = "W"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Suplementar"
        SuButtonBarButton5.AccessKey = "C"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Cedência"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1017, 39)
        Me.sbbButtonBar.TabIndex = 198
        Me.ImagemVulto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImagemVulto.Image = CType(resources.GetObject("ImagemVulto.Image"), System.Drawing.Image)
        Me.ImagemVulto.Location = New System.Drawing.Point(876, 278)
        Me.ImagemVulto.Name = "ImagemVulto"
        Me.ImagemVulto.Size = New System.Drawing.Size(56, 73)
        Me.ImagemVulto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImagemVulto.TabIndex = 115
        Me.ImagemVulto.TabStop = False
        Me.ImagemVulto.Visible = False
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1017, 655)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.panCopia)
        Me.Controls.Add(Me.cmdLivres)
        Me.Controls.Add(Me.lstSort)
        Me.Controls.Add(Me.TxtNmFuncionario)
        Me.Controls.Add(Me.mskCdDigito)
        Me.Controls.Add(Me.mskCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.ImagemVulto)
        Me.HelpContextID = 20000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(128, 73)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRegistroEmpregado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "gpcgEEMP"
        Me.Text = "Registro de Contrato"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.imgFuncionario2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.mskcdSituacaoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoCargoEmprego, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtUltimoExame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtProximoExame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFimContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCalcRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFimSuplementar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInclusao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoAdmissaoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskObjDetContr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.msknrProcessoJudicialAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtOpcaoFgts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEntEducativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage3.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        CType(Me.dtaInicioAbonoPermancencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtNomeacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPosseCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMotivoAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataFimFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataInicioFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoFaixaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdFuncaoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksqVaga, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEstruturaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivelCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInicioHistoricoFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInicioHistoricoNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInicioHistoricoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFaixaSal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFaixaSalLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsSalarioVariavel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage4.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.mskCdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEscalaTrabalho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdEscalaRepouso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataFimCedido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataInicioCedido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDsDescansoRemunerado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdHorario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTurno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocalCCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        CType(Me.txtnrInscricaoConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsConselhoRegional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSqCartaoPonto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtDsCargoCipa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdSindicato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFichaRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFimCipa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioCipa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtUltPerFerGoz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPcAdiantSalario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAnosAposent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPcInsalubridade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPcPericulosidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPcSat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTabelaIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxdtInicioPeriodo13s, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage6.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        CType(Me.trgBancos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        CType(Me.mskDtRecIncapacidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmOrigem.ResumeLayout(False)
        CType(Me.mskcdVerbaSalario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksqContratoTit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMatriculaTit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargoOrigem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtObsAposent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmMolestia.ResumeLayout(False)
        CType(Me.trgMolestia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage8.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        CType(Me.trgConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage9.ResumeLayout(False)
        Me.Frame10.ResumeLayout(False)
        CType(Me.trgIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage10.ResumeLayout(False)
        Me.SSTab1_TabPage10.PerformLayout()
        CType(Me.mskSupervisorEstagio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAgenteIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInstEnsino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPrevistaTerminoEstagio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlBolsaEstagio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskareaEstagio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mksnrApoliceSeguroEstagio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage11.ResumeLayout(False)
        Me.fraProcessoJudicial.ResumeLayout(False)
        CType(Me.trgProcessoJudicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage12.ResumeLayout(False)
        CType(Me.trgTabela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panCopia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panCopia.ResumeLayout(False)
        CType(Me.mskcdMatriculaSubsCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksqContSubsCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAdmissaoCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFimMovimentoCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDigitoCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMatriculaCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksqContCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDigito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagemVulto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
