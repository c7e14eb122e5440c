<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegracaoContabil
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
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegracaoContabil))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmProvisao = New SUControls.SUFrame()
        Me.optProvisaoMes = New SUControls.SUOptionButton()
        Me.optProvisaoIntegral = New SUControls.SUOptionButton()
        Me.chkProvisao = New SUControls.SUCheckBox()
        Me.chkFolha = New SUControls.SUCheckBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.mskdtAte = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.optNormal = New SUControls.SUOptionButton()
        Me.optEstorno = New SUControls.SUOptionButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optDtPagto = New SUControls.SUOptionButton()
        Me.optDtCompetencia = New SUControls.SUOptionButton()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.cboTipoIntegracao = New SUControls.SUComboBox()
        Me.pnlCriticas = New SUControls.SUSSPanel()
        Me.mskdtDe = New SUControls.SUMask()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.frmProvisao.SuspendLayout()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmProvisao
        '
        Me.frmProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.frmProvisao.Controls.Add(Me.optProvisaoMes)
        Me.frmProvisao.Controls.Add(Me.optProvisaoIntegral)
        Me.frmProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmProvisao.Location = New System.Drawing.Point(9, 224)
        Me.frmProvisao.Name = "frmProvisao"
        Me.frmProvisao.Size = New System.Drawing.Size(470, 29)
        Me.frmProvisao.TabIndex = 13
        Me.frmProvisao.TabStop = False
        Me.frmProvisao.Visible = False
        '
        'optProvisaoMes
        '
        Me.optProvisaoMes.AutoSize = True
        Me.optProvisaoMes.BackColor = System.Drawing.SystemColors.Control
        Me.optProvisaoMes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProvisaoMes.Checked = True
        Me.optProvisaoMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProvisaoMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProvisaoMes.Location = New System.Drawing.Point(58, 8)
        Me.optProvisaoMes.Name = "optProvisaoMes"
        Me.optProvisaoMes.Size = New System.Drawing.Size(131, 17)
        Me.optProvisaoMes.TabIndex = 13
        Me.optProvisaoMes.TabStop = True
        Me.optProvisaoMes.Text = "Integrar Provisão Mês:"
        Me.optProvisaoMes.UseVisualStyleBackColor = False
        '
        'optProvisaoIntegral
        '
        Me.optProvisaoIntegral.AutoSize = True
        Me.optProvisaoIntegral.BackColor = System.Drawing.SystemColors.Control
        Me.optProvisaoIntegral.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProvisaoIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProvisaoIntegral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProvisaoIntegral.Location = New System.Drawing.Point(207, 8)
        Me.optProvisaoIntegral.Name = "optProvisaoIntegral"
        Me.optProvisaoIntegral.Size = New System.Drawing.Size(146, 17)
        Me.optProvisaoIntegral.TabIndex = 14
        Me.optProvisaoIntegral.Text = "Integrar Provisão Integral:"
        Me.optProvisaoIntegral.UseVisualStyleBackColor = False
        '
        'chkProvisao
        '
        Me.chkProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.chkProvisao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProvisao.Location = New System.Drawing.Point(466, 50)
        Me.chkProvisao.Name = "chkProvisao"
        Me.chkProvisao.Size = New System.Drawing.Size(75, 18)
        Me.chkProvisao.TabIndex = 3
        Me.chkProvisao.Text = "Provisão:"
        Me.chkProvisao.UseVisualStyleBackColor = False
        Me.chkProvisao.Visible = False
        '
        'chkFolha
        '
        Me.chkFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolha.Location = New System.Drawing.Point(466, 68)
        Me.chkFolha.Name = "chkFolha"
        Me.chkFolha.Size = New System.Drawing.Size(75, 18)
        Me.chkFolha.TabIndex = 4
        Me.chkFolha.Text = "Folha:"
        Me.chkFolha.UseVisualStyleBackColor = False
        Me.chkFolha.Visible = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(174, 177)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 10
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdtipointegracao.DescriptionLength = 28
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(70, 39)
        Me.mskcdtipointegracao.Mask = "##0"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(466, 20)
        Me.mskcdtipointegracao.TabIndex = 1
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = VBLibrary.Threed.Constants_Alignment.vbDialogAlignCenter
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.vbFloodPercent
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(88, 335)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbTile
        Me.pnlPercentual.Size = New System.Drawing.Size(363, 23)
        Me.pnlPercentual.TabIndex = 18
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(284, 204)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskdtAte.Size = New System.Drawing.Size(166, 20)
        Me.mskdtAte.TabIndex = 12
        Me.mskdtAte.Version = SUControls.SUMaskButton.SUCalendar
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optNormal)
        Me.Frame2.Controls.Add(Me.optEstorno)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(9, 85)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(470, 30)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Tipo de Movimento"
        '
        'optNormal
        '
        Me.optNormal.AutoSize = True
        Me.optNormal.BackColor = System.Drawing.SystemColors.Control
        Me.optNormal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optNormal.Checked = True
        Me.optNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNormal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNormal.Location = New System.Drawing.Point(119, 9)
        Me.optNormal.Name = "optNormal"
        Me.optNormal.Size = New System.Drawing.Size(61, 17)
        Me.optNormal.TabIndex = 5
        Me.optNormal.TabStop = True
        Me.optNormal.Text = "&Normal:"
        Me.optNormal.UseVisualStyleBackColor = False
        '
        'optEstorno
        '
        Me.optEstorno.AutoSize = True
        Me.optEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.optEstorno.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEstorno.Location = New System.Drawing.Point(274, 9)
        Me.optEstorno.Name = "optEstorno"
        Me.optEstorno.Size = New System.Drawing.Size(64, 17)
        Me.optEstorno.TabIndex = 6
        Me.optEstorno.Text = "&Estorno:"
        Me.optEstorno.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optDtPagto)
        Me.Frame1.Controls.Add(Me.optDtCompetencia)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(9, 114)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(470, 38)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Data de Movimento"
        '
        'optDtPagto
        '
        Me.optDtPagto.AutoSize = True
        Me.optDtPagto.BackColor = System.Drawing.SystemColors.Control
        Me.optDtPagto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtPagto.Location = New System.Drawing.Point(215, 16)
        Me.optDtPagto.Name = "optDtPagto"
        Me.optDtPagto.Size = New System.Drawing.Size(123, 17)
        Me.optDtPagto.TabIndex = 8
        Me.optDtPagto.Text = "&Data de Pagamento:"
        Me.optDtPagto.UseVisualStyleBackColor = False
        '
        'optDtCompetencia
        '
        Me.optDtCompetencia.AutoSize = True
        Me.optDtCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.optDtCompetencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtCompetencia.Checked = True
        Me.optDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtCompetencia.Location = New System.Drawing.Point(46, 16)
        Me.optDtCompetencia.Name = "optDtCompetencia"
        Me.optDtCompetencia.Size = New System.Drawing.Size(134, 17)
        Me.optDtCompetencia.TabIndex = 7
        Me.optDtCompetencia.TabStop = True
        Me.optDtCompetencia.Text = "&Competência da Ficha:"
        Me.optDtCompetencia.UseVisualStyleBackColor = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(174, 153)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 9
        '
        'cboTipoIntegracao
        '
        Me.cboTipoIntegracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoIntegracao.Location = New System.Drawing.Point(174, 63)
        Me.cboTipoIntegracao.Name = "cboTipoIntegracao"
        Me.cboTipoIntegracao.Size = New System.Drawing.Size(199, 21)
        Me.cboTipoIntegracao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoIntegracao.TabIndex = 2
        '
        'pnlCriticas
        '
        Me.pnlCriticas.Alignment = VBLibrary.Threed.Constants_Alignment.vbDialogAlignCenter
        Me.pnlCriticas.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCriticas.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlCriticas.FloodType = VBLibrary.Threed.Constants_FloodType.vbFloodNone
        Me.pnlCriticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlCriticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlCriticas.Location = New System.Drawing.Point(88, 307)
        Me.pnlCriticas.Name = "pnlCriticas"
        Me.pnlCriticas.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbTile
        Me.pnlCriticas.Size = New System.Drawing.Size(363, 25)
        Me.pnlCriticas.TabIndex = 22
        Me.pnlCriticas.Text = "Verificando Verbas para Integração"
        Me.pnlCriticas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlCriticas.Visible = False
        '
        'mskdtDe
        '
        Me.mskdtDe.Caption = "Data De:"
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.HelpButton = True
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(121, 203)
        Me.mskdtDe.Mask = "DD/MM/YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskdtDe.Size = New System.Drawing.Size(154, 20)
        Me.mskdtDe.TabIndex = 11
        Me.mskdtDe.Version = SUControls.SUMaskButton.SUCalendar
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFormatacao.Caption = "Código do Formato:"
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdFormatacao.DescriptionLength = 29
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(74, 256)
        Me.mskCdFormatacao.Mask = "#0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskCdFormatacao.Size = New System.Drawing.Size(466, 20)
        Me.mskCdFormatacao.TabIndex = 15
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome do Arquivo:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(78, 280)
        Me.txtNmArquivo.MaxLength = 30
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(363, 20)
        Me.txtNmArquivo.TabIndex = 16
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(545, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(41, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Sequência de Habilitação:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(89, 156)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(142, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Tipo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmIntegracaoContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(545, 376)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmProvisao)
        Me.Controls.Add(Me.chkProvisao)
        Me.Controls.Add(Me.chkFolha)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.cboTipoIntegracao)
        Me.Controls.Add(Me.pnlCriticas)
        Me.Controls.Add(Me.mskdtDe)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 112220
        Me.HelpFile = frmBase.HelpFiles.Modulo_RotinasAnuaiseMensais
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(351, 417)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmIntegracaoContabil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Integração Contábil"
        Me.frmProvisao.ResumeLayout(False)
        Me.frmProvisao.PerformLayout()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents frmProvisao As SUControls.SUFrame
    Public WithEvents optProvisaoMes As SUControls.SUOptionButton
    Public WithEvents chkProvisao As SUControls.SUCheckBox
    Public WithEvents chkFolha As SUControls.SUCheckBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optNormal As SUControls.SUOptionButton
    Public WithEvents optEstorno As SUControls.SUOptionButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optDtPagto As SUControls.SUOptionButton
    Public WithEvents optDtCompetencia As SUControls.SUOptionButton
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents cboTipoIntegracao As SUControls.SUComboBox
    Public WithEvents pnlCriticas As SUControls.SUSSPanel
    Public WithEvents mskdtDe As SUControls.SUMask
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents optProvisaoIntegral As SUControls.SUOptionButton

End Class
