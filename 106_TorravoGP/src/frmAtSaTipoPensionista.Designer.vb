Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtSaTipoPensionista
    Inherits Torravo.GP.frmBase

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

    Public Label3 As VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VB6ControlArray(Of SUControls.SULabel)
    Public LabelPessoa As VB6ControlArray(Of SUControls.SULabel)

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtSaTipoPensionista))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboOrigemPensao = New SUControls.SUComboBox()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cboTipoPensionista = New SUControls.SUComboBox()
        Me.mskDtRescisao = New SUControls.SUMask()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton()
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton()
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton()
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton()
        Me.cmdPessoaProxima = New SUControls.SUFocusButton()
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton()
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton()
        Me.cmdPessoaUltima = New SUControls.SUFocusButton()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblOrigemPensao = New SUControls.SULabel()
        Me.lblSituacao = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblSituacaoFuncional = New SUControls.SULabel()
        Me.lblLocal = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblFilial = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.lblLota = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboOrigemPensao
        '
        Me.cboOrigemPensao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrigemPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOrigemPensao.HelpContextID = 268070
        Me.cboOrigemPensao.Location = New System.Drawing.Point(111, 194)
        Me.cboOrigemPensao.Name = "cboOrigemPensao"
        Me.cboOrigemPensao.Size = New System.Drawing.Size(320, 21)
        Me.cboOrigemPensao.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboOrigemPensao.TabIndex = 27
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(251, 64)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 26
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cboTipoPensionista
        '
        Me.cboTipoPensionista.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoPensionista.HelpContextID = 268070
        Me.cboTipoPensionista.Location = New System.Drawing.Point(111, 169)
        Me.cboTipoPensionista.Name = "cboTipoPensionista"
        Me.cboTipoPensionista.Size = New System.Drawing.Size(166, 21)
        Me.cboTipoPensionista.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoPensionista.TabIndex = 3
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.mskDtRescisao.Caption = "Data Rescisão:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.SUDateTime
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.HelpContextID = 127150
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(468, 89)
        Me.mskDtRescisao.Locked6 = True
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.SUOff
        Me.mskDtRescisao.Size = New System.Drawing.Size(165, 20)
        Me.mskDtRescisao.TabIndex = 5
        Me.mskDtRescisao.TabStop = False
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.SUDateTime
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.HelpContextID = 127150
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(549, 65)
        Me.mskDtAdmissao.Locked6 = True
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.SUOff
        Me.mskDtAdmissao.Size = New System.Drawing.Size(81, 20)
        Me.mskDtAdmissao.TabIndex = 6
        Me.mskDtAdmissao.TabStop = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.SUBytes
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 217030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(280, 64)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.SUOff
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.HelpContextID = 20700
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(217, 64)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 12
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.HelpContextID = 20710
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(200, 64)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 13
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.HelpContextID = 20720
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(183, 64)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 14
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.HelpContextID = 20730
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(234, 64)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 15
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.HelpContextID = 10760
        Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(541, 41)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 22
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.HelpContextID = 10770
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(524, 41)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 21
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.HelpContextID = 10780
        Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(508, 41)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 20
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.HelpContextID = 10790
        Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(558, 41)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 19
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 217010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(99, 41)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(408, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 217020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(100, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'lblOrigemPensao
        '
        Me.lblOrigemPensao.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrigemPensao.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblOrigemPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrigemPensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrigemPensao.Location = New System.Drawing.Point(10, 198)
        Me.lblOrigemPensao.Name = "lblOrigemPensao"
        Me.lblOrigemPensao.Size = New System.Drawing.Size(100, 15)
        Me.lblOrigemPensao.TabIndex = 28
        Me.lblOrigemPensao.Text = "Origem da Pensão:"
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(100, 151)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(164, 15)
        Me.lblSituacao.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 151)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Situação Funcional:"
        '
        'lblSituacaoFuncional
        '
        Me.lblSituacaoFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacaoFuncional.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacaoFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacaoFuncional.Location = New System.Drawing.Point(2, 175)
        Me.lblSituacaoFuncional.Name = "lblSituacaoFuncional"
        Me.lblSituacaoFuncional.Size = New System.Drawing.Size(108, 15)
        Me.lblSituacaoFuncional.TabIndex = 9
        Me.lblSituacaoFuncional.Text = "Tipo de Pensionista:"
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(99, 106)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(357, 15)
        Me.lblLocal.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(31, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Filial/Local:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFilial
        '
        Me.lblFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilial.Location = New System.Drawing.Point(99, 91)
        Me.lblFilial.Name = "lblFilial"
        Me.lblFilial.Size = New System.Drawing.Size(357, 15)
        Me.lblFilial.TabIndex = 25
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(41, 126)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(55, 17)
        Me.Label3_000.TabIndex = 11
        Me.Label3_000.Text = "Lotação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLota
        '
        Me.lblLota.BackColor = System.Drawing.SystemColors.Control
        Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLota.Location = New System.Drawing.Point(99, 128)
        Me.lblLota.Name = "lblLota"
        Me.lblLota.Size = New System.Drawing.Size(357, 15)
        Me.lblLota.TabIndex = 18
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(448, 66)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(97, 17)
        Me.Label1_003.TabIndex = 23
        Me.Label1_003.Text = "Data de Admissão:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(3, 68)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 10
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(55, 44)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 16
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAtSaTipoPensionista
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 365)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboOrigemPensao)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.cboTipoPensionista)
        Me.Controls.Add(Me.mskDtRescisao)
        Me.Controls.Add(Me.mskDtAdmissao)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.cmdFuncionarioProximo)
        Me.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.Controls.Add(Me.cmdPessoaProxima)
        Me.Controls.Add(Me.cmdPessoaAnterior)
        Me.Controls.Add(Me.cmdPessoaPrimeira)
        Me.Controls.Add(Me.cmdPessoaUltima)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.lblOrigemPensao)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSituacaoFuncional)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.lblLota)
        Me.Controls.Add(Me.Label1_003)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 268000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(248, 140)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtSaTipoPensionista"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral de Pensionistas"
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboOrigemPensao As SUControls.SUComboBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cboTipoPensionista As SUControls.SUComboBox
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPessoaProxima As SUControls.SUFocusButton
    Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
    Public WithEvents cmdPessoaUltima As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblOrigemPensao As SUControls.SULabel
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblSituacaoFuncional As SUControls.SULabel
    Public WithEvents lblLocal As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
