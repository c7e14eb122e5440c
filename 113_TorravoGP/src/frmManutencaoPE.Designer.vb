<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoPE
    Inherits Torravo.GP.frmBase

    'This form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoPE))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame0 = New SUControls.SUFrame()
        Me.txtNrAcordao = New SUControls.SUMask()
        Me.txtNrDecisao = New SUControls.SUMask()
        Me.txtCdLotacao = New SUControls.SUMask()
        Me.txtCdCargo = New SUControls.SUMask()
        Me.mskDtAfastamento = New SUControls.SUMask()
        Me.txtCdNivelFuncional = New SUControls.SUMask()
        Me.mskCdFormaAfastamento = New SUControls.SUMask()
        Me.mskCdFormaIngresso = New SUControls.SUMask()
        Me.mskCdGrauInstrucao = New SUControls.SUMask()
        Me.Label37 = New SUControls.SULabel()
        Me.Label38 = New SUControls.SULabel()
        Me.Label36 = New SUControls.SULabel()
        Me.Label35 = New SUControls.SULabel()
        Me.Label34 = New SUControls.SULabel()
        Me.Label33 = New SUControls.SULabel()
        Me.Label32 = New SUControls.SULabel()
        Me.Label31 = New SUControls.SULabel()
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
        Me.lblLocal = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblFilial = New SUControls.SULabel()
        Me.Label30 = New SUControls.SULabel()
        Me.lblLota = New SUControls.SULabel()
        Me.lblDtRescisao = New SUControls.SULabel()
        Me.lblDtAdmissao = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lblRescisao = New SUControls.SULabel()
        Me.LabelMatricula0 = New SUControls.SULabel()
        Me.LabelPessoa53 = New SUControls.SULabel()
        Me.Frame0.SuspendLayout()
        CType(Me.txtNrAcordao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDecisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdNivelFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormaAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormaIngresso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdGrauInstrucao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame0
        '
        Me.Frame0.BackColor = System.Drawing.SystemColors.Control
        Me.Frame0.Controls.Add(Me.txtNrAcordao)
        Me.Frame0.Controls.Add(Me.txtNrDecisao)
        Me.Frame0.Controls.Add(Me.txtCdLotacao)
        Me.Frame0.Controls.Add(Me.txtCdCargo)
        Me.Frame0.Controls.Add(Me.mskDtAfastamento)
        Me.Frame0.Controls.Add(Me.txtCdNivelFuncional)
        Me.Frame0.Controls.Add(Me.mskCdFormaAfastamento)
        Me.Frame0.Controls.Add(Me.mskCdFormaIngresso)
        Me.Frame0.Controls.Add(Me.mskCdGrauInstrucao)
        Me.Frame0.Controls.Add(Me.Label37)
        Me.Frame0.Controls.Add(Me.Label38)
        Me.Frame0.Controls.Add(Me.Label36)
        Me.Frame0.Controls.Add(Me.Label35)
        Me.Frame0.Controls.Add(Me.Label34)
        Me.Frame0.Controls.Add(Me.Label33)
        Me.Frame0.Controls.Add(Me.Label32)
        Me.Frame0.Controls.Add(Me.Label31)
        Me.Frame0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame0.Location = New System.Drawing.Point(25, 171)
        Me.Frame0.Name = "Frame0"
        Me.Frame0.Size = New System.Drawing.Size(581, 166)
        Me.Frame0.TabIndex = 3
        Me.Frame0.TabStop = False
        Me.Frame0.Text = "Códigos conforme tabelas TCE"
        '
        'txtNrAcordao
        '
        Me.txtNrAcordao.ConsiderNullAsZero = False
        Me.txtNrAcordao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAcordao.HelpContextID = 214140
        Me.txtNrAcordao.KeyPreview = True
        Me.txtNrAcordao.Location = New System.Drawing.Point(155, 135)
        Me.txtNrAcordao.MaxLength = 10
        Me.txtNrAcordao.Name = "txtNrAcordao"
        Me.txtNrAcordao.Size = New System.Drawing.Size(86, 20)
        Me.txtNrAcordao.TabIndex = 7
        '
        'txtNrDecisao
        '
        Me.txtNrDecisao.ConsiderNullAsZero = False
        Me.txtNrDecisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDecisao.HelpContextID = 214130
        Me.txtNrDecisao.KeyPreview = True
        Me.txtNrDecisao.Location = New System.Drawing.Point(155, 105)
        Me.txtNrDecisao.MaxLength = 10
        Me.txtNrDecisao.Name = "txtNrDecisao"
        Me.txtNrDecisao.Size = New System.Drawing.Size(86, 20)
        Me.txtNrDecisao.TabIndex = 6
        '
        'txtCdLotacao
        '
        Me.txtCdLotacao.ConsiderNullAsZero = False
        Me.txtCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLotacao.HelpContextID = 214070
        Me.txtCdLotacao.KeyPreview = True
        Me.txtCdLotacao.Location = New System.Drawing.Point(415, 45)
        Me.txtCdLotacao.MaxLength = 10
        Me.txtCdLotacao.Name = "txtCdLotacao"
        Me.txtCdLotacao.Size = New System.Drawing.Size(86, 20)
        Me.txtCdLotacao.TabIndex = 9
        '
        'txtCdCargo
        '
        Me.txtCdCargo.ConsiderNullAsZero = False
        Me.txtCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCargo.HelpContextID = 214050
        Me.txtCdCargo.KeyPreview = True
        Me.txtCdCargo.Location = New System.Drawing.Point(415, 15)
        Me.txtCdCargo.MaxLength = 10
        Me.txtCdCargo.Name = "txtCdCargo"
        Me.txtCdCargo.Size = New System.Drawing.Size(86, 20)
        Me.txtCdCargo.TabIndex = 8
        '
        'mskDtAfastamento
        '
        Me.mskDtAfastamento.Caption = "Data Afastamento:"
        Me.mskDtAfastamento.ConsiderNullAsZero = False
        Me.mskDtAfastamento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAfastamento.HelpContextID = 214120
        Me.mskDtAfastamento.KeyPreview = True
        Me.mskDtAfastamento.Location = New System.Drawing.Point(319, 105)
        Me.mskDtAfastamento.Mask = "DD/MM/YYYY"
        Me.mskDtAfastamento.Name = "mskDtAfastamento"
        Me.mskDtAfastamento.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtAfastamento.Size = New System.Drawing.Size(179, 20)
        Me.mskDtAfastamento.TabIndex = 11
        '
        'txtCdNivelFuncional
        '
        Me.txtCdNivelFuncional.ConsiderNullAsZero = False
        Me.txtCdNivelFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdNivelFuncional.HelpContextID = 214060
        Me.txtCdNivelFuncional.KeyPreview = True
        Me.txtCdNivelFuncional.Location = New System.Drawing.Point(155, 45)
        Me.txtCdNivelFuncional.MaxLength = 10
        Me.txtCdNivelFuncional.Name = "txtCdNivelFuncional"
        Me.txtCdNivelFuncional.Size = New System.Drawing.Size(86, 20)
        Me.txtCdNivelFuncional.TabIndex = 4
        '
        'mskCdFormaAfastamento
        '
        Me.mskCdFormaAfastamento.ConsiderNullAsZero = False
        Me.mskCdFormaAfastamento.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdFormaAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormaAfastamento.HelpContextID = 214090
        Me.mskCdFormaAfastamento.KeyPreview = True
        Me.mskCdFormaAfastamento.Location = New System.Drawing.Point(415, 75)
        Me.mskCdFormaAfastamento.Mask = "##"
        Me.mskCdFormaAfastamento.Name = "mskCdFormaAfastamento"
        Me.mskCdFormaAfastamento.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskCdFormaAfastamento.Size = New System.Drawing.Size(26, 20)
        Me.mskCdFormaAfastamento.TabIndex = 10
        '
        'mskCdFormaIngresso
        '
        Me.mskCdFormaIngresso.ConsiderNullAsZero = False
        Me.mskCdFormaIngresso.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdFormaIngresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormaIngresso.HelpContextID = 214080
        Me.mskCdFormaIngresso.KeyPreview = True
        Me.mskCdFormaIngresso.Location = New System.Drawing.Point(155, 75)
        Me.mskCdFormaIngresso.Mask = "##"
        Me.mskCdFormaIngresso.Name = "mskCdFormaIngresso"
        Me.mskCdFormaIngresso.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskCdFormaIngresso.Size = New System.Drawing.Size(26, 20)
        Me.mskCdFormaIngresso.TabIndex = 5
        '
        'mskCdGrauInstrucao
        '
        Me.mskCdGrauInstrucao.ConsiderNullAsZero = False
        Me.mskCdGrauInstrucao.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdGrauInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrauInstrucao.HelpContextID = 214040
        Me.mskCdGrauInstrucao.KeyPreview = True
        Me.mskCdGrauInstrucao.Location = New System.Drawing.Point(155, 15)
        Me.mskCdGrauInstrucao.Mask = "##"
        Me.mskCdGrauInstrucao.Name = "mskCdGrauInstrucao"
        Me.mskCdGrauInstrucao.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskCdGrauInstrucao.Size = New System.Drawing.Size(26, 20)
        Me.mskCdGrauInstrucao.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(5, 108)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(145, 17)
        Me.Label37.TabIndex = 12
        Me.Label37.Text = "Nr.Decisão Admissão:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(5, 140)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(145, 17)
        Me.Label38.TabIndex = 13
        Me.Label38.Text = "Nr.Acordão Aposentadoria:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(290, 80)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(120, 17)
        Me.Label36.TabIndex = 14
        Me.Label36.Text = "Forma Afastamento:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(30, 80)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 17)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Forma Ingresso:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(290, 50)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 17)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Lotação:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(30, 50)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(120, 17)
        Me.Label33.TabIndex = 17
        Me.Label33.Text = "Nível Funcional:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(290, 20)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 17)
        Me.Label32.TabIndex = 19
        Me.Label32.Text = "Cargo:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(30, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(120, 17)
        Me.Label31.TabIndex = 26
        Me.Label31.Text = "Grau Instrução:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numero
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 214030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(258, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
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
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(214, 64)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 20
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
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(198, 64)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 21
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
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(182, 64)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 22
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
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(230, 64)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 23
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
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(538, 41)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 30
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
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(523, 41)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 29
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
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(507, 41)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 28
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
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(555, 41)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 27
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 214010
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
        Me.txtCdMatricula.HelpContextID = 214020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(100, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.[Text] = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.[Text] = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.[Text] = "Limpa"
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
        Me.sbbButtonBar.TabIndex = 31
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(99, 106)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(357, 15)
        Me.lblLocal.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(28, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 17)
        Me.Label5.TabIndex = 32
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
        Me.lblFilial.TabIndex = 33
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(41, 126)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(55, 17)
        Me.Label30.TabIndex = 34
        Me.Label30.Text = "Lotação:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLota
        '
        Me.lblLota.BackColor = System.Drawing.SystemColors.Control
        Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLota.Location = New System.Drawing.Point(99, 128)
        Me.lblLota.Name = "lblLota"
        Me.lblLota.Size = New System.Drawing.Size(357, 15)
        Me.lblLota.TabIndex = 35
        '
        'lblDtRescisao
        '
        Me.lblDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtRescisao.Location = New System.Drawing.Point(556, 91)
        Me.lblDtRescisao.Name = "lblDtRescisao"
        Me.lblDtRescisao.Size = New System.Drawing.Size(76, 15)
        Me.lblDtRescisao.TabIndex = 36
        '
        'lblDtAdmissao
        '
        Me.lblDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao.Location = New System.Drawing.Point(555, 66)
        Me.lblDtAdmissao.Name = "lblDtAdmissao"
        Me.lblDtAdmissao.Size = New System.Drawing.Size(76, 15)
        Me.lblDtAdmissao.TabIndex = 37
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(469, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 17)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "Data Admissão:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRescisao
        '
        Me.lblRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblRescisao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRescisao.Location = New System.Drawing.Point(475, 91)
        Me.lblRescisao.Name = "lblRescisao"
        Me.lblRescisao.Size = New System.Drawing.Size(81, 17)
        Me.lblRescisao.TabIndex = 39
        Me.lblRescisao.Text = "Data Rescisão:"
        Me.lblRescisao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula0
        '
        Me.LabelMatricula0.AutoSize = True
        Me.LabelMatricula0.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula0.Location = New System.Drawing.Point(3, 68)
        Me.LabelMatricula0.Name = "LabelMatricula0"
        Me.LabelMatricula0.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula0.TabIndex = 18
        Me.LabelMatricula0.Text = "Matrícula/Contrato:"
        Me.LabelMatricula0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa53
        '
        Me.LabelPessoa53.AutoSize = True
        Me.LabelPessoa53.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa53.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa53.Location = New System.Drawing.Point(52, 44)
        Me.LabelPessoa53.Name = "LabelPessoa53"
        Me.LabelPessoa53.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa53.TabIndex = 24
        Me.LabelPessoa53.Text = "Pessoa:"
        Me.LabelPessoa53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmManutencaoPE
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 364)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame0)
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
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.lblLota)
        Me.Controls.Add(Me.lblDtRescisao)
        Me.Controls.Add(Me.lblDtAdmissao)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblRescisao)
        Me.Controls.Add(Me.LabelMatricula0)
        Me.Controls.Add(Me.LabelPessoa53)
        Me.HelpContextID = 214000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(21, 55)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutencaoPE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral TCE"
        Me.Frame0.ResumeLayout(False)
        CType(Me.txtNrAcordao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDecisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdNivelFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormaAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormaIngresso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdGrauInstrucao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents Frame0 As SUControls.SUFrame
    Public WithEvents txtNrAcordao As SUControls.SUMask
    Public WithEvents txtNrDecisao As SUControls.SUMask
    Public WithEvents txtCdLotacao As SUControls.SUMask
    Public WithEvents txtCdCargo As SUControls.SUMask
    Public WithEvents mskDtAfastamento As SUControls.SUMask
    Public WithEvents txtCdNivelFuncional As SUControls.SUMask
    Public WithEvents mskCdFormaAfastamento As SUControls.SUMask
    Public WithEvents mskCdFormaIngresso As SUControls.SUMask
    Public WithEvents mskCdGrauInstrucao As SUControls.SUMask
    Public WithEvents Label37 As SUControls.SULabel
    Public WithEvents Label38 As SUControls.SULabel
    Public WithEvents Label36 As SUControls.SULabel
    Public WithEvents Label35 As SUControls.SULabel
    Public WithEvents Label34 As SUControls.SULabel
    Public WithEvents Label33 As SUControls.SULabel
    Public WithEvents Label32 As SUControls.SULabel
    Public WithEvents Label31 As SUControls.SULabel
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
    Public WithEvents lblLocal As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label30 As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents lblDtRescisao As SUControls.SULabel
    Public WithEvents lblDtAdmissao As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lblRescisao As SUControls.SULabel
    Public WithEvents LabelMatricula0 As SUControls.SULabel
    Public WithEvents LabelPessoa53 As SUControls.SULabel

End Class
