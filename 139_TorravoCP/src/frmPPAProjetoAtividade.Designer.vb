Partial Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAProjetoAtividade))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraAcoes = New SUControls.SUFrame
        Me.cboVinculadoFundef = New SUControls.SUComboBox
        Me.cboSituacao = New SUControls.SUComboBox
        Me.mskcdProjAtividade = New SUControls.SUMask
        Me.SpncdDestino = New VBLibrary.VB6UpDown
        Me.txtdsObjetivo = New SUControls.SUMask
        Me.mskcdSubProjeto = New SUControls.SUMask
        Me.txtdsProjAtividade = New SUControls.SUMask
        Me.mskcdProduto = New SUControls.SUMask
        Me.mskcdDestino = New SUControls.SUMask
        Me.txtdsDetalhamento = New SUControls.SUMask
        Me.txtTipoOpcao = New SUControls.SUMask
        Me.lblVinculadoFundef = New SUControls.SULabel
        Me.lblUnidade = New SUControls.SULabel
        Me.lbldaProjAtividade = New SUControls.SULabel
        Me.lbldsDestino = New SUControls.SULabel
        Me.lblSituacao = New SUControls.SULabel
        Me.fraSituacao = New SUControls.SUFrame
        Me.txtfoco = New SUControls.SUTextBox
        Me.lblOperacao = New SUControls.SULabel
        Me.fraPPA = New SUControls.SUFrame
        Me.mskNrVersao = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraAcoes.SuspendLayout()
        CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSubProjeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsProjAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsDetalhamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSituacao.SuspendLayout()
        Me.fraPPA.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraAcoes
        '
        Me.fraAcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraAcoes.Controls.Add(Me.cboVinculadoFundef)
        Me.fraAcoes.Controls.Add(Me.cboSituacao)
        Me.fraAcoes.Controls.Add(Me.mskcdProjAtividade)
        Me.fraAcoes.Controls.Add(Me.SpncdDestino)
        Me.fraAcoes.Controls.Add(Me.txtdsObjetivo)
        Me.fraAcoes.Controls.Add(Me.mskcdSubProjeto)
        Me.fraAcoes.Controls.Add(Me.txtdsProjAtividade)
        Me.fraAcoes.Controls.Add(Me.mskcdProduto)
        Me.fraAcoes.Controls.Add(Me.mskcdDestino)
        Me.fraAcoes.Controls.Add(Me.txtdsDetalhamento)
        Me.fraAcoes.Controls.Add(Me.txtTipoOpcao)
        Me.fraAcoes.Controls.Add(Me.lblVinculadoFundef)
        Me.fraAcoes.Controls.Add(Me.lblUnidade)
        Me.fraAcoes.Controls.Add(Me.lbldaProjAtividade)
        Me.fraAcoes.Controls.Add(Me.lbldsDestino)
        Me.fraAcoes.Controls.Add(Me.lblSituacao)
        Me.fraAcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAcoes.Location = New System.Drawing.Point(8, 108)
        Me.fraAcoes.Name = "fraAcoes"
        Me.fraAcoes.Size = New System.Drawing.Size(785, 361)
        Me.fraAcoes.TabIndex = 4
        Me.fraAcoes.TabStop = False
        Me.fraAcoes.Text = "Ações"
        '
        'cboVinculadoFundef
        '
        Me.cboVinculadoFundef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVinculadoFundef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVinculadoFundef.Location = New System.Drawing.Point(203, 88)
        Me.cboVinculadoFundef.Name = "cboVinculadoFundef"
        Me.cboVinculadoFundef.Size = New System.Drawing.Size(160, 21)
        Me.cboVinculadoFundef.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboVinculadoFundef.TabIndex = 8
        Me.cboVinculadoFundef.Visible = False
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(203, 337)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(97, 21)
        Me.cboSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacao.TabIndex = 13
        '
        'mskcdProjAtividade
        '
        Me.mskcdProjAtividade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdProjAtividade.Caption = "Projeto/Atividade/Operações Especiais:"
        Me.mskcdProjAtividade.ConsiderNullAsZero = False
        Me.mskcdProjAtividade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProjAtividade.HelpButton = True
        Me.mskcdProjAtividade.KeyPreview = True
        Me.mskcdProjAtividade.Location = New System.Drawing.Point(3, 40)
        Me.mskcdProjAtividade.Mask = "###"
        Me.mskcdProjAtividade.Name = "mskcdProjAtividade"
        Me.mskcdProjAtividade.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdProjAtividade.Size = New System.Drawing.Size(252, 20)
        Me.mskcdProjAtividade.TabIndex = 6
        '
        'SpncdDestino
        '
        Me.SpncdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpncdDestino.Location = New System.Drawing.Point(220, 16)
        Me.SpncdDestino.Name = "SpncdDestino"
        Me.SpncdDestino.Size = New System.Drawing.Size(13, 19)
        Me.SpncdDestino.TabIndex = 16
        Me.SpncdDestino.TabStop = False
        '
        'txtdsObjetivo
        '
        Me.txtdsObjetivo.Caption = "Objetivo/Finalidade:"
        Me.txtdsObjetivo.ConsiderNullAsZero = False
        Me.txtdsObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsObjetivo.KeyPreview = True
        Me.txtdsObjetivo.Location = New System.Drawing.Point(99, 168)
        Me.txtdsObjetivo.MaxLength = 2000
        Me.txtdsObjetivo.MultiLine = True
        Me.txtdsObjetivo.Name = "txtdsObjetivo"
        Me.txtdsObjetivo.SelectionMode = SUControls.SUMaskSelectionMode.suTimeMinusecond
        Me.txtdsObjetivo.Size = New System.Drawing.Size(677, 69)
        Me.txtdsObjetivo.TabIndex = 10
        Me.txtdsObjetivo.Text = " "
        '
        'mskcdSubProjeto
        '
        Me.mskcdSubProjeto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdSubProjeto.Caption = "Subprojeto/Subatividade:"
        Me.mskcdSubProjeto.ConsiderNullAsZero = False
        Me.mskcdSubProjeto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdSubProjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSubProjeto.HelpButton = True
        Me.mskcdSubProjeto.KeyPreview = True
        Me.mskcdSubProjeto.Location = New System.Drawing.Point(71, 64)
        Me.mskcdSubProjeto.Mask = "##0"
        Me.mskcdSubProjeto.Name = "mskcdSubProjeto"
        Me.mskcdSubProjeto.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdSubProjeto.Size = New System.Drawing.Size(184, 20)
        Me.mskcdSubProjeto.TabIndex = 7
        Me.mskcdSubProjeto.Visible = False
        '
        'txtdsProjAtividade
        '
        Me.txtdsProjAtividade.Caption = "Descrição/Título:"
        Me.txtdsProjAtividade.ConsiderNullAsZero = False
        Me.txtdsProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProjAtividade.KeyPreview = True
        Me.txtdsProjAtividade.Location = New System.Drawing.Point(111, 120)
        Me.txtdsProjAtividade.MaxLength = 200
        Me.txtdsProjAtividade.MultiLine = True
        Me.txtdsProjAtividade.Name = "txtdsProjAtividade"
        Me.txtdsProjAtividade.SelectionMode = SUControls.SUMaskSelectionMode.suTimeMinusecond
        Me.txtdsProjAtividade.Size = New System.Drawing.Size(665, 45)
        Me.txtdsProjAtividade.TabIndex = 9
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdProduto.Caption = "Produto:"
        Me.mskcdProduto.ConsiderNullAsZero = False
        Me.mskcdProduto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdProduto.DescriptionLength = 30
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(155, 313)
        Me.mskcdProduto.Mask = "######"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdProduto.Size = New System.Drawing.Size(459, 20)
        Me.mskcdProduto.TabIndex = 12
        '
        'mskcdDestino
        '
        Me.mskcdDestino.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDestino.Caption = "Destino:"
        Me.mskcdDestino.ConsiderNullAsZero = False
        Me.mskcdDestino.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDestino.KeyPreview = True
        Me.mskcdDestino.Location = New System.Drawing.Point(155, 16)
        Me.mskcdDestino.Mask = "0"
        Me.mskcdDestino.Name = "mskcdDestino"
        Me.mskcdDestino.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdDestino.Size = New System.Drawing.Size(65, 20)
        Me.mskcdDestino.TabIndex = 5
        '
        'txtdsDetalhamento
        '
        Me.txtdsDetalhamento.Caption = "Detalhamento Ação:"
        Me.txtdsDetalhamento.ConsiderNullAsZero = False
        Me.txtdsDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsDetalhamento.KeyPreview = True
        Me.txtdsDetalhamento.Location = New System.Drawing.Point(95, 240)
        Me.txtdsDetalhamento.MaxLength = 2000
        Me.txtdsDetalhamento.MultiLine = True
        Me.txtdsDetalhamento.Name = "txtdsDetalhamento"
        Me.txtdsDetalhamento.SelectionMode = SUControls.SUMaskSelectionMode.suTimeMinusecond
        Me.txtdsDetalhamento.Size = New System.Drawing.Size(681, 69)
        Me.txtdsDetalhamento.TabIndex = 11
        Me.txtdsDetalhamento.Text = " "
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.KeyPreview = True
        Me.txtTipoOpcao.Location = New System.Drawing.Point(8, 304)
        Me.txtTipoOpcao.MaxLength = 32767
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Required = True
        Me.txtTipoOpcao.Size = New System.Drawing.Size(97, 20)
        Me.txtTipoOpcao.TabIndex = 20
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'lblVinculadoFundef
        '
        Me.lblVinculadoFundef.BackColor = System.Drawing.SystemColors.Control
        Me.lblVinculadoFundef.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblVinculadoFundef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVinculadoFundef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVinculadoFundef.Location = New System.Drawing.Point(62, 90)
        Me.lblVinculadoFundef.Name = "lblVinculadoFundef"
        Me.lblVinculadoFundef.Size = New System.Drawing.Size(133, 13)
        Me.lblVinculadoFundef.TabIndex = 22
        Me.lblVinculadoFundef.Text = "Vinculado:"
        Me.lblVinculadoFundef.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVinculadoFundef.Visible = False
        '
        'lblUnidade
        '
        Me.lblUnidade.AutoSize = True
        Me.lblUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidade.Location = New System.Drawing.Point(648, 316)
        Me.lblUnidade.Name = "lblUnidade"
        Me.lblUnidade.Size = New System.Drawing.Size(50, 13)
        Me.lblUnidade.TabIndex = 21
        Me.lblUnidade.Text = "Unidade:"
        '
        'lbldaProjAtividade
        '
        Me.lbldaProjAtividade.BackColor = System.Drawing.SystemColors.Control
        Me.lbldaProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldaProjAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldaProjAtividade.Location = New System.Drawing.Point(263, 45)
        Me.lbldaProjAtividade.Name = "lbldaProjAtividade"
        Me.lbldaProjAtividade.Size = New System.Drawing.Size(373, 25)
        Me.lbldaProjAtividade.TabIndex = 19
        Me.lbldaProjAtividade.Text = " "
        '
        'lbldsDestino
        '
        Me.lbldsDestino.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDestino.Location = New System.Drawing.Point(200, 20)
        Me.lbldsDestino.Name = "lbldsDestino"
        Me.lbldsDestino.Size = New System.Drawing.Size(237, 13)
        Me.lbldsDestino.TabIndex = 18
        '
        'lblSituacao
        '
        Me.lblSituacao.AutoSize = True
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(150, 339)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(52, 13)
        Me.lblSituacao.TabIndex = 17
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraSituacao
        '
        Me.fraSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSituacao.Controls.Add(Me.txtfoco)
        Me.fraSituacao.Controls.Add(Me.lblOperacao)
        Me.fraSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSituacao.Location = New System.Drawing.Point(472, 39)
        Me.fraSituacao.Name = "fraSituacao"
        Me.fraSituacao.Size = New System.Drawing.Size(321, 69)
        Me.fraSituacao.TabIndex = 2
        Me.fraSituacao.TabStop = False
        Me.fraSituacao.Text = "Situação"
        '
        'txtfoco
        '
        Me.txtfoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtfoco.Location = New System.Drawing.Point(34, 32)
        Me.txtfoco.Name = "txtfoco"
        Me.txtfoco.Size = New System.Drawing.Size(43, 20)
        Me.txtfoco.TabIndex = 3
        Me.txtfoco.Text = "Foco"
        '
        'lblOperacao
        '
        Me.lblOperacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOperacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOperacao.Location = New System.Drawing.Point(12, 28)
        Me.lblOperacao.Name = "lblOperacao"
        Me.lblOperacao.Size = New System.Drawing.Size(273, 17)
        Me.lblOperacao.TabIndex = 15
        '
        'fraPPA
        '
        Me.fraPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraPPA.Controls.Add(Me.mskNrVersao)
        Me.fraPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPPA.Location = New System.Drawing.Point(8, 39)
        Me.fraPPA.Name = "fraPPA"
        Me.fraPPA.Size = New System.Drawing.Size(459, 69)
        Me.fraPPA.TabIndex = 1
        Me.fraPPA.TabStop = False
        Me.fraPPA.Text = "PPA"
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrVersao.Caption = "Nº da Versão:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrVersao.DescriptionLength = 28
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(4, 28)
        Me.mskNrVersao.Mask = "####"
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(451, 20)
        Me.mskNrVersao.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "N"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Insere"
        SuButtonBarButton4.AccessKey = "A"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Altera"
        SuButtonBarButton5.AccessKey = "X"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Extingue"
        SuButtonBarButton6.AccessKey = "I"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Imprime"
        SuButtonBarButton7.AccessKey = "D"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Desfaz"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        SuButtonBarButton8.Text = "Bloqueado"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(799, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmPPAProjetoAtividade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(799, 472)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraAcoes)
        Me.Controls.Add(Me.fraSituacao)
        Me.Controls.Add(Me.fraPPA)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(215, 203)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAProjetoAtividade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Projeto e Atividade"
        Me.fraAcoes.ResumeLayout(False)
        Me.fraAcoes.PerformLayout()
        CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSubProjeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsProjAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsDetalhamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSituacao.ResumeLayout(False)
        Me.fraSituacao.PerformLayout()
        Me.fraPPA.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
