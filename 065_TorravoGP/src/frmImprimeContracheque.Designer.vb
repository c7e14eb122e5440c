<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeContracheque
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeContracheque))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.txtDescricaoFormadoras = New SUControls.SUMask()
        Me.mskDtAte = New SUControls.SUMask()
        Me.chkImprimeFormadoras = New SUControls.SUCheckBox()
        Me.chkAcentuacao = New SUControls.SUCheckBox()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.picFigura = New SUControls.SUPictureBox()
        Me.msknrTeste = New SUControls.SUMask()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.lstPrioridade = New SUControls.SUListBox()
        Me.lstMensagem = New SUControls.SUListBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskDataCompetencia = New SUControls.SUMask()
        Me.optTipoImpressao_001 = New SUControls.SUOptionButton()
        Me.optTipoImpressao_000 = New SUControls.SUOptionButton()
        Me.fraRecuperacao = New SUControls.SUFrame()
        Me.mskSequenciaInicial = New SUControls.SUMask()
        Me.txtMatriculaInicial = New SUControls.SUMask()
        Me.mskSequenciaFinal = New SUControls.SUMask()
        Me.txtMatriculaFinal = New SUControls.SUMask()
        Me.mskCdRelatorio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.DtCredito = New SUControls.SUMask()
        Me.TxtNrControle = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.txtDescricaoFormadoras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFigura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrTeste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRecuperacao.SuspendLayout()
        CType(Me.mskSequenciaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSequenciaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNrControle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(447, 360)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(60, 19)
        Me.cmdCancela.TabIndex = 33
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'txtDescricaoFormadoras
        '
        Me.txtDescricaoFormadoras.Caption = "Descrição:"
        Me.txtDescricaoFormadoras.ConsiderNullAsZero = False
        Me.txtDescricaoFormadoras.Enabled = False
        Me.txtDescricaoFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoFormadoras.KeyPreview = True
        Me.txtDescricaoFormadoras.Location = New System.Drawing.Point(101, 277)
        Me.txtDescricaoFormadoras.MaxLength = 30
        Me.txtDescricaoFormadoras.Name = "txtDescricaoFormadoras"
        Me.txtDescricaoFormadoras.Size = New System.Drawing.Size(341, 20)
        Me.txtDescricaoFormadoras.TabIndex = 15
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(236, 62)
        Me.mskDtAte.Mask = "MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtAte.Size = New System.Drawing.Size(89, 20)
        Me.mskDtAte.TabIndex = 2
        '
        'chkImprimeFormadoras
        '
        Me.chkImprimeFormadoras.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeFormadoras.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeFormadoras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeFormadoras.Location = New System.Drawing.Point(-1, 259)
        Me.chkImprimeFormadoras.Name = "chkImprimeFormadoras"
        Me.chkImprimeFormadoras.Size = New System.Drawing.Size(178, 18)
        Me.chkImprimeFormadoras.TabIndex = 14
        Me.chkImprimeFormadoras.Text = "Imprime as &Verbas Formadoras:"
        Me.chkImprimeFormadoras.UseVisualStyleBackColor = False
        '
        'chkAcentuacao
        '
        Me.chkAcentuacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcentuacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAcentuacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAcentuacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcentuacao.Location = New System.Drawing.Point(74, 241)
        Me.chkAcentuacao.Name = "chkAcentuacao"
        Me.chkAcentuacao.Size = New System.Drawing.Size(103, 18)
        Me.chkAcentuacao.TabIndex = 13
        Me.chkAcentuacao.Text = "Ace&ntuação:"
        Me.chkAcentuacao.UseVisualStyleBackColor = False
        Me.chkAcentuacao.Visible = False
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = CType(8.0!, Single)
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Arquivo de Saída:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(64, 219)
        Me.txtNmArquivo.MaxLength = 255
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(450, 20)
        Me.txtNmArquivo.TabIndex = 12
        '
        'picFigura
        '
        Me.picFigura.AutoRedraw = True
        Me.picFigura.AutoSize = True
        Me.picFigura.BackColor = System.Drawing.SystemColors.Control
        Me.picFigura.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.picFigura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFigura.ForeColor = System.Drawing.SystemColors.Control
        Me.picFigura.Location = New System.Drawing.Point(589, 233)
        Me.picFigura.Name = "picFigura"
        Me.picFigura.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbMillimeters
        Me.picFigura.Size = New System.Drawing.Size(42, 40)
        Me.picFigura.TabIndex = 20
        Me.picFigura.Visible = False
        '
        'msknrTeste
        '
        Me.msknrTeste.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.msknrTeste.Caption = "Contracheques para Teste:"
        Me.msknrTeste.ConsiderNullAsZero = False
        Me.msknrTeste.DataType = SUControls.SUMaskDataType.Numerico
        Me.msknrTeste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrTeste.KeyPreview = True
        Me.msknrTeste.Location = New System.Drawing.Point(18, 181)
        Me.msknrTeste.Mask = "#0"
        Me.msknrTeste.Name = "msknrTeste"
        Me.msknrTeste.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrTeste.Size = New System.Drawing.Size(165, 20)
        Me.msknrTeste.TabIndex = 9
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(159, 107)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 5
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center_Middle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6Fixed_Single
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(14, 361)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.TopLeft
        Me.pnlAviso.Size = New System.Drawing.Size(427, 19)
        Me.pnlAviso.TabIndex = 21
        Me.pnlAviso.Text = "Aguarde... Gerando o Contracheque"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lstPrioridade
        '
        Me.lstPrioridade.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
        Me.lstPrioridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrioridade.Location = New System.Drawing.Point(367, 169)
        Me.lstPrioridade.Name = "lstPrioridade"
        Me.lstPrioridade.Size = New System.Drawing.Size(143, 41)
        Me.lstPrioridade.TabIndex = 11
        '
        'lstMensagem
        '
        Me.lstMensagem.Appearance = VBLibrary.VB6AppearanceConstants.VB6Flat
        Me.lstMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMensagem.Location = New System.Drawing.Point(214, 169)
        Me.lstMensagem.Name = "lstMensagem"
        Me.lstMensagem.Size = New System.Drawing.Size(142, 41)
        Me.lstMensagem.TabIndex = 10
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(159, 156)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 8
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Competência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataCompetencia.Enabled = False
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(83, 63)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDataCompetencia.Size = New System.Drawing.Size(137, 20)
        Me.mskDataCompetencia.TabIndex = 1
        '
        'optTipoImpressao_001
        '
        Me.optTipoImpressao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoImpressao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoImpressao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoImpressao_001.Location = New System.Drawing.Point(240, 85)
        Me.optTipoImpressao_001.Name = "optTipoImpressao_001"
        Me.optTipoImpressao_001.Size = New System.Drawing.Size(207, 18)
        Me.optTipoImpressao_001.TabIndex = 4
        Me.optTipoImpressao_001.Text = "&Rec&upera a seleção anterior"
        Me.optTipoImpressao_001.UseVisualStyleBackColor = False
        '
        'optTipoImpressao_000
        '
        Me.optTipoImpressao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoImpressao_000.Checked = True
        Me.optTipoImpressao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoImpressao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoImpressao_000.Location = New System.Drawing.Point(160, 86)
        Me.optTipoImpressao_000.Name = "optTipoImpressao_000"
        Me.optTipoImpressao_000.Size = New System.Drawing.Size(75, 18)
        Me.optTipoImpressao_000.TabIndex = 3
        Me.optTipoImpressao_000.TabStop = True
        Me.optTipoImpressao_000.Text = "&Geral"
        Me.optTipoImpressao_000.UseVisualStyleBackColor = False
        '
        'fraRecuperacao
        '
        Me.fraRecuperacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecuperacao.Controls.Add(Me.mskSequenciaInicial)
        Me.fraRecuperacao.Controls.Add(Me.txtMatriculaInicial)
        Me.fraRecuperacao.Controls.Add(Me.mskSequenciaFinal)
        Me.fraRecuperacao.Controls.Add(Me.txtMatriculaFinal)
        Me.fraRecuperacao.Enabled = False
        Me.fraRecuperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecuperacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecuperacao.Location = New System.Drawing.Point(6, 290)
        Me.fraRecuperacao.Name = "fraRecuperacao"
        Me.fraRecuperacao.Size = New System.Drawing.Size(512, 62)
        Me.fraRecuperacao.TabIndex = 16
        Me.fraRecuperacao.TabStop = False
        Me.fraRecuperacao.Text = " Recuperação "
        '
        'mskSequenciaInicial
        '
        Me.mskSequenciaInicial.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskSequenciaInicial.ConsiderNullAsZero = False
        Me.mskSequenciaInicial.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSequenciaInicial.DescriptionLength = 20
        Me.mskSequenciaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequenciaInicial.HelpButton = True
        Me.mskSequenciaInicial.KeyPreview = True
        Me.mskSequenciaInicial.Location = New System.Drawing.Point(200, 16)
        Me.mskSequenciaInicial.Mask = "##"
        Me.mskSequenciaInicial.Name = "mskSequenciaInicial"
        Me.mskSequenciaInicial.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskSequenciaInicial.Size = New System.Drawing.Size(269, 20)
        Me.mskSequenciaInicial.TabIndex = 17
        '
        'txtMatriculaInicial
        '
        Me.txtMatriculaInicial.Caption = "Matrícula Inicial:"
        Me.txtMatriculaInicial.ConsiderNullAsZero = False
        Me.txtMatriculaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaInicial.HelpButton = True
        Me.txtMatriculaInicial.KeyPreview = True
        Me.txtMatriculaInicial.Location = New System.Drawing.Point(24, 16)
        Me.txtMatriculaInicial.MaxLength = 8
        Me.txtMatriculaInicial.Name = "txtMatriculaInicial"
        Me.txtMatriculaInicial.Size = New System.Drawing.Size(168, 20)
        Me.txtMatriculaInicial.TabIndex = 16
        '
        'mskSequenciaFinal
        '
        Me.mskSequenciaFinal.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskSequenciaFinal.ConsiderNullAsZero = False
        Me.mskSequenciaFinal.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSequenciaFinal.DescriptionLength = 20
        Me.mskSequenciaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequenciaFinal.HelpButton = True
        Me.mskSequenciaFinal.KeyPreview = True
        Me.mskSequenciaFinal.Location = New System.Drawing.Point(200, 40)
        Me.mskSequenciaFinal.Mask = "##"
        Me.mskSequenciaFinal.Name = "mskSequenciaFinal"
        Me.mskSequenciaFinal.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskSequenciaFinal.Size = New System.Drawing.Size(269, 20)
        Me.mskSequenciaFinal.TabIndex = 19
        '
        'txtMatriculaFinal
        '
        Me.txtMatriculaFinal.Caption = "Matrícula Final:"
        Me.txtMatriculaFinal.ConsiderNullAsZero = False
        Me.txtMatriculaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaFinal.HelpButton = True
        Me.txtMatriculaFinal.KeyPreview = True
        Me.txtMatriculaFinal.Location = New System.Drawing.Point(28, 39)
        Me.txtMatriculaFinal.MaxLength = 8
        Me.txtMatriculaFinal.Name = "txtMatriculaFinal"
        Me.txtMatriculaFinal.Size = New System.Drawing.Size(164, 20)
        Me.txtMatriculaFinal.TabIndex = 18
        '
        'mskCdRelatorio
        '
        Me.mskCdRelatorio.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdRelatorio.Caption = "Código do Contracheque:"
        Me.mskCdRelatorio.ConsiderNullAsZero = False
        Me.mskCdRelatorio.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdRelatorio.DescriptionLength = 30
        Me.mskCdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdRelatorio.HelpButton = True
        Me.mskCdRelatorio.KeyPreview = True
        Me.mskCdRelatorio.Location = New System.Drawing.Point(27, 41)
        Me.mskCdRelatorio.Mask = "###0"
        Me.mskCdRelatorio.Name = "mskCdRelatorio"
        Me.mskCdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdRelatorio.Size = New System.Drawing.Size(525, 20)
        Me.mskCdRelatorio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(588, 39)
        Me.sbbButtonBar.TabIndex = 24
        '
        'DtCredito
        '
        Me.DtCredito.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.DtCredito.Caption = "Data do Crédito:"
        Me.DtCredito.ConsiderNullAsZero = False
        Me.DtCredito.DataType = SUControls.SUMaskDataType.Data
        Me.DtCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtCredito.KeyPreview = True
        Me.DtCredito.Location = New System.Drawing.Point(70, 132)
        Me.DtCredito.Mask = "DD/MM/YYYY"
        Me.DtCredito.Name = "DtCredito"
        Me.DtCredito.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.DtCredito.Size = New System.Drawing.Size(165, 20)
        Me.DtCredito.TabIndex = 6
        '
        'TxtNrControle
        '
        Me.TxtNrControle.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.TxtNrControle.Caption = "Número de Controle do Contracheque:"
        Me.TxtNrControle.ConsiderNullAsZero = False
        Me.TxtNrControle.DataType = SUControls.SUMaskDataType.Numerico
        Me.TxtNrControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNrControle.KeyPreview = True
        Me.TxtNrControle.Location = New System.Drawing.Point(272, 132)
        Me.TxtNrControle.Mask = "######"
        Me.TxtNrControle.Name = "TxtNrControle"
        Me.TxtNrControle.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.TxtNrControle.Size = New System.Drawing.Size(248, 20)
        Me.TxtNrControle.StringCase = SUControls.SUMaskStringCase.Upper
        Me.TxtNrControle.TabIndex = 7
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(186, 424)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 34
        Me.mskSqContrato.TabStop = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(94, 424)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 35
        Me.txtCdMatricula.TabStop = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(232, 424)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(458, 20)
        Me.txtNmFuncionario.TabIndex = 37
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.BKGND_TRANSPARENT
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(0, 427)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 36
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(367, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 17)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Sequência de Prioridade:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(214, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Mensagem:"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(0, 159)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(157, 17)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Sequência de Habilitação:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(0, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 17)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 17)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Tipo de Impressão:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Código do Relatório:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmImprimeContracheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(588, 401)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.txtDescricaoFormadoras)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.chkImprimeFormadoras)
        Me.Controls.Add(Me.chkAcentuacao)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.picFigura)
        Me.Controls.Add(Me.msknrTeste)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lstPrioridade)
        Me.Controls.Add(Me.lstMensagem)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.optTipoImpressao_001)
        Me.Controls.Add(Me.optTipoImpressao_000)
        Me.Controls.Add(Me.fraRecuperacao)
        Me.Controls.Add(Me.mskCdRelatorio)
        Me.Controls.Add(Me.DtCredito)
        Me.Controls.Add(Me.TxtNrControle)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99550
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(312, 126)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeContracheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão de Contracheque"
        CType(Me.txtDescricaoFormadoras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFigura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrTeste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRecuperacao.ResumeLayout(False)
        CType(Me.mskSequenciaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSequenciaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtCredito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNrControle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents txtDescricaoFormadoras As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents chkImprimeFormadoras As SUControls.SUCheckBox
    Public WithEvents chkAcentuacao As SUControls.SUCheckBox
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents picFigura As SUControls.SUPictureBox
    Public WithEvents msknrTeste As SUControls.SUMask
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lstPrioridade As SUControls.SUListBox
    Public WithEvents lstMensagem As SUControls.SUListBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    Public WithEvents optTipoImpressao_001 As SUControls.SUOptionButton
    Public WithEvents optTipoImpressao_000 As SUControls.SUOptionButton
    Public WithEvents fraRecuperacao As SUControls.SUFrame
    Public WithEvents mskSequenciaInicial As SUControls.SUMask
    Public WithEvents txtMatriculaInicial As SUControls.SUMask
    Public WithEvents mskSequenciaFinal As SUControls.SUMask
    Public WithEvents txtMatriculaFinal As SUControls.SUMask
    Public WithEvents mskCdRelatorio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents DtCredito As SUControls.SUMask
    Public WithEvents TxtNrControle As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
