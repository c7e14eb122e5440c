<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipal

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
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame5 = New SUControls.SUFrameNoBorder()
        Me.chkNulo = New SUControls.SUCheckBox()
        Me.chkReorganiza = New SUControls.SUCheckBox()
        Me.chkVerbaLoop = New SUControls.SUCheckBox()
        Me.chkDiasAdquiridos = New SUControls.SUCheckBox()
        Me.cboTabelas = New SUControls.SUComboBox()
        Me.chkAbreviaNome = New SUControls.SUCheckBox()
        Me.chkAtualizaChaveClone = New SUControls.SUCheckBox()
        Me.chkPerFeriasDuplos = New SUControls.SUCheckBox()
        Me.chkExcluiMvtoVariavel = New SUControls.SUCheckBox()
        Me.chkLiquido = New SUControls.SUCheckBox()
        Me.chkDtCalculoRescisao = New SUControls.SUCheckBox()
        Me.chkEnter = New SUControls.SUCheckBox()
        Me.chkPeriodoFeriasExcedentes = New SUControls.SUCheckBox()
        Me.chkProgressaoFuncional = New SUControls.SUCheckBox()
        Me.chkPeriodosFeriasDuplo = New SUControls.SUCheckBox()
        Me.chkRCdatainiciovalidade = New SUControls.SUCheckBox()
        Me.panStatus = New SUControls.SUSSPanel()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.Frame4 = New SUControls.SUFrame()
        Me.chkFundoPrevidencia = New SUControls.SUCheckBox()
        Me.chkHistoricoVinculo = New SUControls.SUCheckBox()
        Me.chkHistoricoSalarial = New SUControls.SUCheckBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.chk14Sal = New SUControls.SUCheckBox()
        Me.chkPeriodo13 = New SUControls.SUCheckBox()
        Me.chkPeriodosFerias = New SUControls.SUCheckBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.chkVerba1198 = New SUControls.SUCheckBox()
        Me.chkAtualizaqtHorasIntegral = New SUControls.SUCheckBox()
        Me.optComplVerbaVinculo = New SUControls.SUOptionButton()
        Me.optValorLancado = New SUControls.SUOptionButton()
        Me.optHorasEscala = New SUControls.SUOptionButton()
        Me.chkMovtoFalta = New SUControls.SUCheckBox()
        Me.chkVlRHoraFicha = New SUControls.SUCheckBox()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskDtAte = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.checkDependentes = New SUControls.SUCheckBox()
        Me.chkClone = New SUControls.SUCheckBox()
        Me.optExcluiClone = New SUControls.SUOptionButton()
        Me.optRetornaClone = New SUControls.SUOptionButton()
        Me.optListaClone = New SUControls.SUOptionButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.chkDirf = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.Frame5.SuspendLayout()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.chkNulo)
        Me.Frame5.Controls.Add(Me.chkReorganiza)
        Me.Frame5.Controls.Add(Me.chkVerbaLoop)
        Me.Frame5.Controls.Add(Me.chkDiasAdquiridos)
        Me.Frame5.Controls.Add(Me.cboTabelas)
        Me.Frame5.Controls.Add(Me.chkAbreviaNome)
        Me.Frame5.Controls.Add(Me.chkAtualizaChaveClone)
        Me.Frame5.Controls.Add(Me.chkPerFeriasDuplos)
        Me.Frame5.Controls.Add(Me.chkExcluiMvtoVariavel)
        Me.Frame5.Controls.Add(Me.chkLiquido)
        Me.Frame5.Controls.Add(Me.chkDtCalculoRescisao)
        Me.Frame5.Controls.Add(Me.chkEnter)
        Me.Frame5.Controls.Add(Me.chkPeriodoFeriasExcedentes)
        Me.Frame5.Controls.Add(Me.chkProgressaoFuncional)
        Me.Frame5.Controls.Add(Me.chkPeriodosFeriasDuplo)
        Me.Frame5.Controls.Add(Me.chkRCdatainiciovalidade)
        Me.Frame5.Controls.Add(Me.panStatus)
        Me.Frame5.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(9, 272)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(689, 217)
        Me.Frame5.TabIndex = 20
        '
        'chkNulo
        '
        Me.chkNulo.BackColor = System.Drawing.SystemColors.Control
        Me.chkNulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNulo.Location = New System.Drawing.Point(6, 128)
        Me.chkNulo.Name = "chkNulo"
        Me.chkNulo.Size = New System.Drawing.Size(228, 18)
        Me.chkNulo.TabIndex = 26
        Me.chkNulo.Text = "Verifica os Campos Nulos nas Tabelas (&5)"
        Me.chkNulo.UseVisualStyleBackColor = False
        '
        'chkReorganiza
        '
        Me.chkReorganiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkReorganiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReorganiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReorganiza.Location = New System.Drawing.Point(6, 88)
        Me.chkReorganiza.Name = "chkReorganiza"
        Me.chkReorganiza.Size = New System.Drawing.Size(203, 18)
        Me.chkReorganiza.TabIndex = 24
        Me.chkReorganiza.Text = "Reorganiz&ar Tabela de Verbas"
        Me.chkReorganiza.UseVisualStyleBackColor = False
        '
        'chkVerbaLoop
        '
        Me.chkVerbaLoop.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerbaLoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbaLoop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbaLoop.Location = New System.Drawing.Point(6, 68)
        Me.chkVerbaLoop.Name = "chkVerbaLoop"
        Me.chkVerbaLoop.Size = New System.Drawing.Size(201, 18)
        Me.chkVerbaLoop.TabIndex = 23
        Me.chkVerbaLoop.Text = "Veri&fica a Sequência das Verbas"
        Me.chkVerbaLoop.UseVisualStyleBackColor = False
        '
        'chkDiasAdquiridos
        '
        Me.chkDiasAdquiridos.BackColor = System.Drawing.SystemColors.Control
        Me.chkDiasAdquiridos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDiasAdquiridos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDiasAdquiridos.Location = New System.Drawing.Point(329, 28)
        Me.chkDiasAdquiridos.Name = "chkDiasAdquiridos"
        Me.chkDiasAdquiridos.Size = New System.Drawing.Size(179, 18)
        Me.chkDiasAdquiridos.TabIndex = 29
        Me.chkDiasAdquiridos.Text = "Dias Adquiridos de Férias (&8)"
        Me.chkDiasAdquiridos.UseVisualStyleBackColor = False
        '
        'cboTabelas
        '
        Me.cboTabelas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabelas.Location = New System.Drawing.Point(240, 125)
        Me.cboTabelas.Name = "cboTabelas"
        Me.cboTabelas.Size = New System.Drawing.Size(281, 21)
        Me.cboTabelas.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabelas.TabIndex = 36
        Me.cboTabelas.TabStop = False
        Me.cboTabelas.Visible = False
        '
        'chkAbreviaNome
        '
        Me.chkAbreviaNome.BackColor = System.Drawing.SystemColors.Control
        Me.chkAbreviaNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAbreviaNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAbreviaNome.Location = New System.Drawing.Point(6, 148)
        Me.chkAbreviaNome.Name = "chkAbreviaNome"
        Me.chkAbreviaNome.Size = New System.Drawing.Size(219, 18)
        Me.chkAbreviaNome.TabIndex = 27
        Me.chkAbreviaNome.Text = "Atualiza Nome Abreviado da Pessoa (&6)"
        Me.chkAbreviaNome.UseVisualStyleBackColor = False
        '
        'chkAtualizaChaveClone
        '
        Me.chkAtualizaChaveClone.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaChaveClone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaChaveClone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaChaveClone.Location = New System.Drawing.Point(6, 168)
        Me.chkAtualizaChaveClone.Name = "chkAtualizaChaveClone"
        Me.chkAtualizaChaveClone.Size = New System.Drawing.Size(170, 18)
        Me.chkAtualizaChaveClone.TabIndex = 28
        Me.chkAtualizaChaveClone.Text = "Atualiza Chave da Pessoa (&7)"
        Me.chkAtualizaChaveClone.UseVisualStyleBackColor = False
        '
        'chkPerFeriasDuplos
        '
        Me.chkPerFeriasDuplos.BackColor = System.Drawing.SystemColors.Control
        Me.chkPerFeriasDuplos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPerFeriasDuplos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPerFeriasDuplos.Location = New System.Drawing.Point(329, 48)
        Me.chkPerFeriasDuplos.Name = "chkPerFeriasDuplos"
        Me.chkPerFeriasDuplos.Size = New System.Drawing.Size(301, 18)
        Me.chkPerFeriasDuplos.TabIndex = 30
        Me.chkPerFeriasDuplos.Text = "Exclui Períodos de Férias Duplicados sem Concessão (&9)"
        Me.chkPerFeriasDuplos.UseVisualStyleBackColor = False
        '
        'chkExcluiMvtoVariavel
        '
        Me.chkExcluiMvtoVariavel.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcluiMvtoVariavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcluiMvtoVariavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcluiMvtoVariavel.Location = New System.Drawing.Point(6, 8)
        Me.chkExcluiMvtoVariavel.Name = "chkExcluiMvtoVariavel"
        Me.chkExcluiMvtoVariavel.Size = New System.Drawing.Size(287, 18)
        Me.chkExcluiMvtoVariavel.TabIndex = 20
        Me.chkExcluiMvtoVariavel.Text = "Exclui Verbas de Re&tificação de Férias (Mov. Variável)"
        Me.chkExcluiMvtoVariavel.UseVisualStyleBackColor = False
        '
        'chkLiquido
        '
        Me.chkLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.chkLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLiquido.Location = New System.Drawing.Point(6, 48)
        Me.chkLiquido.Name = "chkLiquido"
        Me.chkLiquido.Size = New System.Drawing.Size(205, 18)
        Me.chkLiquido.TabIndex = 22
        Me.chkLiquido.Text = "&Gera Líquido a Pagar"
        Me.chkLiquido.UseVisualStyleBackColor = False
        '
        'chkDtCalculoRescisao
        '
        Me.chkDtCalculoRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.chkDtCalculoRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDtCalculoRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDtCalculoRescisao.Location = New System.Drawing.Point(329, 128)
        Me.chkDtCalculoRescisao.Name = "chkDtCalculoRescisao"
        Me.chkDtCalculoRescisao.Size = New System.Drawing.Size(226, 18)
        Me.chkDtCalculoRescisao.TabIndex = 35
        Me.chkDtCalculoRescisao.Text = "Acerta Data de Cálculo da Rescisão (&W)"
        Me.chkDtCalculoRescisao.UseVisualStyleBackColor = False
        Me.chkDtCalculoRescisao.Visible = False
        '
        'chkEnter
        '
        Me.chkEnter.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnter.Location = New System.Drawing.Point(6, 110)
        Me.chkEnter.Name = "chkEnter"
        Me.chkEnter.Size = New System.Drawing.Size(199, 18)
        Me.chkEnter.TabIndex = 25
        Me.chkEnter.Text = "Verifica Ca&mpo Digitado com Enter"
        Me.chkEnter.UseVisualStyleBackColor = False
        '
        'chkPeriodoFeriasExcedentes
        '
        Me.chkPeriodoFeriasExcedentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkPeriodoFeriasExcedentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPeriodoFeriasExcedentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPeriodoFeriasExcedentes.Location = New System.Drawing.Point(329, 88)
        Me.chkPeriodoFeriasExcedentes.Name = "chkPeriodoFeriasExcedentes"
        Me.chkPeriodoFeriasExcedentes.Size = New System.Drawing.Size(353, 18)
        Me.chkPeriodoFeriasExcedentes.TabIndex = 32
        Me.chkPeriodoFeriasExcedentes.Text = "Exclui Períodos de Férias Excedentes a Competência da Folha (&Z)"
        Me.chkPeriodoFeriasExcedentes.UseVisualStyleBackColor = False
        '
        'chkProgressaoFuncional
        '
        Me.chkProgressaoFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.chkProgressaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProgressaoFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProgressaoFuncional.Location = New System.Drawing.Point(329, 108)
        Me.chkProgressaoFuncional.Name = "chkProgressaoFuncional"
        Me.chkProgressaoFuncional.Size = New System.Drawing.Size(157, 18)
        Me.chkProgressaoFuncional.TabIndex = 34
        Me.chkProgressaoFuncional.Text = "Progressão Funcional (&Y)"
        Me.chkProgressaoFuncional.UseVisualStyleBackColor = False
        Me.chkProgressaoFuncional.Visible = False
        '
        'chkPeriodosFeriasDuplo
        '
        Me.chkPeriodosFeriasDuplo.BackColor = System.Drawing.SystemColors.Control
        Me.chkPeriodosFeriasDuplo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPeriodosFeriasDuplo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPeriodosFeriasDuplo.Location = New System.Drawing.Point(329, 68)
        Me.chkPeriodosFeriasDuplo.Name = "chkPeriodosFeriasDuplo"
        Me.chkPeriodosFeriasDuplo.Size = New System.Drawing.Size(307, 18)
        Me.chkPeriodosFeriasDuplo.TabIndex = 31
        Me.chkPeriodosFeriasDuplo.Text = "Acerta Períodos de Férias Duplicados sem Concessão (&0)"
        Me.chkPeriodosFeriasDuplo.UseVisualStyleBackColor = False
        '
        'chkRCdatainiciovalidade
        '
        Me.chkRCdatainiciovalidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkRCdatainiciovalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRCdatainiciovalidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRCdatainiciovalidade.Location = New System.Drawing.Point(6, 28)
        Me.chkRCdatainiciovalidade.Name = "chkRCdatainiciovalidade"
        Me.chkRCdatainiciovalidade.Size = New System.Drawing.Size(307, 18)
        Me.chkRCdatainiciovalidade.TabIndex = 21
        Me.chkRCdatainiciovalidade.Text = "Registro de Co&ntrato - Data de Início do Histórico"
        Me.chkRCdatainiciovalidade.UseVisualStyleBackColor = False
        '
        'panStatus
        '
        Me.panStatus.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.panStatus.BackColor = System.Drawing.SystemColors.Control
        Me.panStatus.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.panStatus.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.panStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panStatus.Location = New System.Drawing.Point(223, 163)
        Me.panStatus.Name = "panStatus"
        Me.panStatus.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssBackgroundStretched
        Me.panStatus.Size = New System.Drawing.Size(363, 23)
        Me.panStatus.TabIndex = 45
        Me.panStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.panStatus.Visible = False
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.Caption = "Executa Arquivo com SQL:"
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(4, 191)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(469, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 33
        Me.txtNMArquivoIntegracao.Visible = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.chkFundoPrevidencia)
        Me.Frame4.Controls.Add(Me.chkHistoricoVinculo)
        Me.Frame4.Controls.Add(Me.chkHistoricoSalarial)
        Me.Frame4.Enabled = False
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(384, 40)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(353, 81)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Permitido para Funcionários sem Ficha a partir da data NBCASP"
        Me.Frame4.Visible = False
        '
        'chkFundoPrevidencia
        '
        Me.chkFundoPrevidencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFundoPrevidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFundoPrevidencia.Location = New System.Drawing.Point(8, 56)
        Me.chkFundoPrevidencia.Name = "chkFundoPrevidencia"
        Me.chkFundoPrevidencia.Size = New System.Drawing.Size(229, 18)
        Me.chkFundoPrevidencia.TabIndex = 5
        Me.chkFundoPrevidencia.Text = "Histórico de Fundo de Previdência (&2)"
        Me.chkFundoPrevidencia.UseVisualStyleBackColor = False
        '
        'chkHistoricoVinculo
        '
        Me.chkHistoricoVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoVinculo.Location = New System.Drawing.Point(8, 36)
        Me.chkHistoricoVinculo.Name = "chkHistoricoVinculo"
        Me.chkHistoricoVinculo.Size = New System.Drawing.Size(172, 18)
        Me.chkHistoricoVinculo.TabIndex = 4
        Me.chkHistoricoVinculo.Text = "Histórico de Vínculo (&K)"
        Me.chkHistoricoVinculo.UseVisualStyleBackColor = False
        '
        'chkHistoricoSalarial
        '
        Me.chkHistoricoSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoSalarial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoSalarial.Location = New System.Drawing.Point(8, 16)
        Me.chkHistoricoSalarial.Name = "chkHistoricoSalarial"
        Me.chkHistoricoSalarial.Size = New System.Drawing.Size(143, 18)
        Me.chkHistoricoSalarial.TabIndex = 3
        Me.chkHistoricoSalarial.Text = "Histórico Salarial (&J)"
        Me.chkHistoricoSalarial.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chk14Sal)
        Me.Frame3.Controls.Add(Me.chkPeriodo13)
        Me.Frame3.Controls.Add(Me.chkPeriodosFerias)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 40)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(361, 81)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Atualizar Períodos Aquisitivos sem alterar os Períodos de Concessão"
        '
        'chk14Sal
        '
        Me.chk14Sal.BackColor = System.Drawing.SystemColors.Control
        Me.chk14Sal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk14Sal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk14Sal.Location = New System.Drawing.Point(8, 56)
        Me.chk14Sal.Name = "chk14Sal"
        Me.chk14Sal.Size = New System.Drawing.Size(205, 18)
        Me.chk14Sal.TabIndex = 2
        Me.chk14Sal.Text = "Períodos de 1&4º Salário"
        Me.chk14Sal.UseVisualStyleBackColor = False
        '
        'chkPeriodo13
        '
        Me.chkPeriodo13.BackColor = System.Drawing.SystemColors.Control
        Me.chkPeriodo13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPeriodo13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPeriodo13.Location = New System.Drawing.Point(9, 36)
        Me.chkPeriodo13.Name = "chkPeriodo13"
        Me.chkPeriodo13.Size = New System.Drawing.Size(203, 18)
        Me.chkPeriodo13.TabIndex = 1
        Me.chkPeriodo13.Text = "Períodos de &13º Salário"
        Me.chkPeriodo13.UseVisualStyleBackColor = False
        '
        'chkPeriodosFerias
        '
        Me.chkPeriodosFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkPeriodosFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPeriodosFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPeriodosFerias.Location = New System.Drawing.Point(8, 16)
        Me.chkPeriodosFerias.Name = "chkPeriodosFerias"
        Me.chkPeriodosFerias.Size = New System.Drawing.Size(135, 18)
        Me.chkPeriodosFerias.TabIndex = 0
        Me.chkPeriodosFerias.Text = "&Períodos de Férias "
        Me.chkPeriodosFerias.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkVerba1198)
        Me.Frame2.Controls.Add(Me.chkAtualizaqtHorasIntegral)
        Me.Frame2.Controls.Add(Me.optComplVerbaVinculo)
        Me.Frame2.Controls.Add(Me.optValorLancado)
        Me.Frame2.Controls.Add(Me.optHorasEscala)
        Me.Frame2.Controls.Add(Me.chkMovtoFalta)
        Me.Frame2.Controls.Add(Me.chkVlRHoraFicha)
        Me.Frame2.Controls.Add(Me.mskDtDe)
        Me.Frame2.Controls.Add(Me.mskDtAte)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(10, 180)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(688, 86)
        Me.Frame2.TabIndex = 11
        Me.Frame2.TabStop = False
        '
        'chkVerba1198
        '
        Me.chkVerba1198.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerba1198.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerba1198.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerba1198.Location = New System.Drawing.Point(5, 12)
        Me.chkVerba1198.Name = "chkVerba1198"
        Me.chkVerba1198.Size = New System.Drawing.Size(268, 18)
        Me.chkVerba1198.TabIndex = 11
        Me.chkVerba1198.Text = "Gera Verba 1198 - Sal.Hora (&3174-B.Salário) / por:"
        Me.chkVerba1198.UseVisualStyleBackColor = False
        '
        'chkAtualizaqtHorasIntegral
        '
        Me.chkAtualizaqtHorasIntegral.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaqtHorasIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaqtHorasIntegral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaqtHorasIntegral.Location = New System.Drawing.Point(5, 62)
        Me.chkAtualizaqtHorasIntegral.Name = "chkAtualizaqtHorasIntegral"
        Me.chkAtualizaqtHorasIntegral.Size = New System.Drawing.Size(276, 21)
        Me.chkAtualizaqtHorasIntegral.TabIndex = 17
        Me.chkAtualizaqtHorasIntegral.Text = "Atualiza Q&uant. de Horas Mensal/Integral da Média"
        Me.chkAtualizaqtHorasIntegral.UseVisualStyleBackColor = False
        '
        'optComplVerbaVinculo
        '
        Me.optComplVerbaVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.optComplVerbaVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComplVerbaVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComplVerbaVinculo.Location = New System.Drawing.Point(275, 12)
        Me.optComplVerbaVinculo.Name = "optComplVerbaVinculo"
        Me.optComplVerbaVinculo.Size = New System.Drawing.Size(173, 18)
        Me.optComplVerbaVinculo.TabIndex = 12
        Me.optComplVerbaVinculo.TabStop = True
        Me.optComplVerbaVinculo.Text = "Compl. de Verba de &Vínculo"
        Me.optComplVerbaVinculo.UseVisualStyleBackColor = False
        '
        'optValorLancado
        '
        Me.optValorLancado.BackColor = System.Drawing.SystemColors.Control
        Me.optValorLancado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValorLancado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValorLancado.Location = New System.Drawing.Point(558, 12)
        Me.optValorLancado.Name = "optValorLancado"
        Me.optValorLancado.Size = New System.Drawing.Size(103, 18)
        Me.optValorLancado.TabIndex = 14
        Me.optValorLancado.Text = "Valor Lançad&o"
        Me.optValorLancado.UseVisualStyleBackColor = False
        '
        'optHorasEscala
        '
        Me.optHorasEscala.BackColor = System.Drawing.SystemColors.Control
        Me.optHorasEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHorasEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHorasEscala.Location = New System.Drawing.Point(454, 12)
        Me.optHorasEscala.Name = "optHorasEscala"
        Me.optHorasEscala.Size = New System.Drawing.Size(109, 18)
        Me.optHorasEscala.TabIndex = 13
        Me.optHorasEscala.Text = "Horas de Es&cala"
        Me.optHorasEscala.UseVisualStyleBackColor = False
        '
        'chkMovtoFalta
        '
        Me.chkMovtoFalta.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovtoFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovtoFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovtoFalta.Location = New System.Drawing.Point(5, 29)
        Me.chkMovtoFalta.Name = "chkMovtoFalta"
        Me.chkMovtoFalta.Size = New System.Drawing.Size(287, 18)
        Me.chkMovtoFalta.TabIndex = 15
        Me.chkMovtoFalta.Text = "Gera Mov. de Falta a partir da Fic&ha Financeira"
        Me.chkMovtoFalta.UseVisualStyleBackColor = False
        '
        'chkVlRHoraFicha
        '
        Me.chkVlRHoraFicha.BackColor = System.Drawing.SystemColors.Control
        Me.chkVlRHoraFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVlRHoraFicha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVlRHoraFicha.Location = New System.Drawing.Point(5, 44)
        Me.chkVlRHoraFicha.Name = "chkVlRHoraFicha"
        Me.chkVlRHoraFicha.Size = New System.Drawing.Size(324, 21)
        Me.chkVlRHoraFicha.TabIndex = 16
        Me.chkVlRHoraFicha.Text = "Atualiza &Quant. de Horas Mensal/Integral da Ficha Financeira"
        Me.chkVlRHoraFicha.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.suMaskTypeMonthYear
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(344, 40)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suMaskNoScrollbar
        Me.mskDtDe.Size = New System.Drawing.Size(113, 20)
        Me.mskDtDe.TabIndex = 18
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.suMaskTypeMonthYear
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(484, 40)
        Me.mskDtAte.Mask = "MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suMaskNoScrollbar
        Me.mskDtAte.Size = New System.Drawing.Size(89, 20)
        Me.mskDtAte.TabIndex = 19
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.checkDependentes)
        Me.Frame1.Controls.Add(Me.chkClone)
        Me.Frame1.Controls.Add(Me.optExcluiClone)
        Me.Frame1.Controls.Add(Me.optRetornaClone)
        Me.Frame1.Controls.Add(Me.optListaClone)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 128)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(729, 48)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Eliminar Pessoa Duplicada pode gerar duplo Vínculo que impacta no cálculo do IRRF " & _
    "e INSS (Fichas anteriores não serão recalculadas)"
        '
        'checkDependentes
        '
        Me.checkDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.checkDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkDependentes.Location = New System.Drawing.Point(368, 21)
        Me.checkDependentes.Name = "checkDependentes"
        Me.checkDependentes.Size = New System.Drawing.Size(127, 18)
        Me.checkDependentes.TabIndex = 10
        Me.checkDependentes.Text = "Exi&bir Dependentes"
        Me.checkDependentes.UseVisualStyleBackColor = False
        '
        'chkClone
        '
        Me.chkClone.BackColor = System.Drawing.SystemColors.Control
        Me.chkClone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClone.Location = New System.Drawing.Point(10, 20)
        Me.chkClone.Name = "chkClone"
        Me.chkClone.Size = New System.Drawing.Size(127, 19)
        Me.chkClone.TabIndex = 6
        Me.chkClone.Text = "Pessoa &Duplicada"
        Me.chkClone.UseVisualStyleBackColor = False
        '
        'optExcluiClone
        '
        Me.optExcluiClone.BackColor = System.Drawing.SystemColors.Control
        Me.optExcluiClone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExcluiClone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExcluiClone.Location = New System.Drawing.Point(224, 21)
        Me.optExcluiClone.Name = "optExcluiClone"
        Me.optExcluiClone.Size = New System.Drawing.Size(62, 18)
        Me.optExcluiClone.TabIndex = 8
        Me.optExcluiClone.Text = "E&xclui"
        Me.optExcluiClone.UseVisualStyleBackColor = False
        '
        'optRetornaClone
        '
        Me.optRetornaClone.BackColor = System.Drawing.SystemColors.Control
        Me.optRetornaClone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRetornaClone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRetornaClone.Location = New System.Drawing.Point(288, 21)
        Me.optRetornaClone.Name = "optRetornaClone"
        Me.optRetornaClone.Size = New System.Drawing.Size(75, 18)
        Me.optRetornaClone.TabIndex = 9
        Me.optRetornaClone.Text = "&Retorna"
        Me.optRetornaClone.UseVisualStyleBackColor = False
        '
        'optListaClone
        '
        Me.optListaClone.BackColor = System.Drawing.SystemColors.Control
        Me.optListaClone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListaClone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListaClone.Location = New System.Drawing.Point(160, 21)
        Me.optListaClone.Name = "optListaClone"
        Me.optListaClone.Size = New System.Drawing.Size(67, 18)
        Me.optListaClone.TabIndex = 7
        Me.optListaClone.TabStop = True
        Me.optListaClone.Text = "L&ista"
        Me.optListaClone.UseVisualStyleBackColor = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(91, 490)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssBackgroundStretched
        Me.pnlAviso.Size = New System.Drawing.Size(418, 21)
        Me.pnlAviso.TabIndex = 41
        Me.pnlAviso.Text = "Aguarde... Atualizando Arquivos"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'chkDirf
        '
        Me.chkDirf.BackColor = System.Drawing.SystemColors.Control
        Me.chkDirf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDirf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDirf.HelpContextID = 202001
        Me.chkDirf.Location = New System.Drawing.Point(272, 248)
        Me.chkDirf.Name = "chkDirf"
        Me.chkDirf.Size = New System.Drawing.Size(68, 18)
        Me.chkDirf.TabIndex = 37
        Me.chkDirf.Text = "DIRF"
        Me.chkDirf.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "E"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Executa"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(745, 39)
        Me.sbbButtonBar.TabIndex = 40
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'frmPrincipal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(745, 518)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.chkDirf)
        Me.HelpContextID = 202000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(183, 252)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Diversos"
        Me.Frame5.ResumeLayout(False)
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame5 As SUControls.SUFrameNoBorder
    Public WithEvents chkNulo As SUControls.SUCheckBox
    Public WithEvents chkReorganiza As SUControls.SUCheckBox
    Public WithEvents chkVerbaLoop As SUControls.SUCheckBox
    Public WithEvents chkDiasAdquiridos As SUControls.SUCheckBox
    Public WithEvents cboTabelas As SUControls.SUComboBox
    Public WithEvents chkAbreviaNome As SUControls.SUCheckBox
    Public WithEvents chkAtualizaChaveClone As SUControls.SUCheckBox
    Public WithEvents chkPerFeriasDuplos As SUControls.SUCheckBox
    Public WithEvents chkExcluiMvtoVariavel As SUControls.SUCheckBox
    Public WithEvents chkLiquido As SUControls.SUCheckBox
    Public WithEvents chkDtCalculoRescisao As SUControls.SUCheckBox
    Public WithEvents chkEnter As SUControls.SUCheckBox
    Public WithEvents chkPeriodoFeriasExcedentes As SUControls.SUCheckBox
    Public WithEvents chkProgressaoFuncional As SUControls.SUCheckBox
    Public WithEvents chkPeriodosFeriasDuplo As SUControls.SUCheckBox
    Public WithEvents chkRCdatainiciovalidade As SUControls.SUCheckBox
    Public WithEvents panStatus As SUControls.SUSSPanel
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents chkFundoPrevidencia As SUControls.SUCheckBox
    Public WithEvents chkHistoricoVinculo As SUControls.SUCheckBox
    Public WithEvents chkHistoricoSalarial As SUControls.SUCheckBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chk14Sal As SUControls.SUCheckBox
    Public WithEvents chkPeriodo13 As SUControls.SUCheckBox
    Public WithEvents chkPeriodosFerias As SUControls.SUCheckBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents chkVerba1198 As SUControls.SUCheckBox
    Public WithEvents chkAtualizaqtHorasIntegral As SUControls.SUCheckBox
    Public WithEvents optComplVerbaVinculo As SUControls.SUOptionButton
    Public WithEvents optValorLancado As SUControls.SUOptionButton
    Public WithEvents optHorasEscala As SUControls.SUOptionButton
    Public WithEvents chkMovtoFalta As SUControls.SUCheckBox
    Public WithEvents chkVlRHoraFicha As SUControls.SUCheckBox
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents checkDependentes As SUControls.SUCheckBox
    Public WithEvents chkClone As SUControls.SUCheckBox
    Public WithEvents optExcluiClone As SUControls.SUOptionButton
    Public WithEvents optRetornaClone As SUControls.SUOptionButton
    Public WithEvents optListaClone As SUControls.SUOptionButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents chkDirf As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
End Class
