<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegracaoContabilIC
    Inherits Torravo.GP.frmBase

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

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegracaoContabilIC))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.mskdtAte = New SUControls.SUMask()
        Me.chkFechaMes = New SUControls.SUCheckBox()
        Me.optFolhaMensal = New SUControls.SUOptionButton()
        Me.optProvisao = New SUControls.SUOptionButton()
        Me.cboSqCalculo = New SUControls.SUComboBox()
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
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.ocxDataEmpenho = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lbldsFormatacao = New SUControls.SULabel()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxDataEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(461, 350)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 21)
        Me.cmdCancela.TabIndex = 24
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "C&ancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(273, 197)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Size = New System.Drawing.Size(107, 20)
        Me.mskdtAte.TabIndex = 8
        '
        'chkFechaMes
        '
        Me.chkFechaMes.BackColor = System.Drawing.SystemColors.Control
        Me.chkFechaMes.Enabled = False
        Me.chkFechaMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFechaMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFechaMes.Location = New System.Drawing.Point(171, 297)
        Me.chkFechaMes.Name = "chkFechaMes"
        Me.chkFechaMes.Size = New System.Drawing.Size(257, 19)
        Me.chkFechaMes.TabIndex = 13
        Me.chkFechaMes.Text = "Fec&har o Mês do Exercício"
        Me.chkFechaMes.UseVisualStyleBackColor = False
        '
        'optFolhaMensal
        '
        Me.optFolhaMensal.BackColor = System.Drawing.SystemColors.Control
        Me.optFolhaMensal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optFolhaMensal.Checked = True
        Me.optFolhaMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFolhaMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFolhaMensal.Location = New System.Drawing.Point(100, 245)
        Me.optFolhaMensal.Name = "optFolhaMensal"
        Me.optFolhaMensal.Size = New System.Drawing.Size(97, 18)
        Me.optFolhaMensal.TabIndex = 10
        Me.optFolhaMensal.TabStop = True
        Me.optFolhaMensal.Text = "&Folha Mensal:"
        Me.optFolhaMensal.UseVisualStyleBackColor = False
        '
        'optProvisao
        '
        Me.optProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.optProvisao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProvisao.Location = New System.Drawing.Point(251, 245)
        Me.optProvisao.Name = "optProvisao"
        Me.optProvisao.Size = New System.Drawing.Size(89, 18)
        Me.optProvisao.TabIndex = 11
        Me.optProvisao.TabStop = True
        Me.optProvisao.Text = "&Provisão:"
        Me.optProvisao.UseVisualStyleBackColor = False
        Me.optProvisao.Visible = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(171, 172)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 6
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optNormal)
        Me.Frame2.Controls.Add(Me.optEstorno)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(44, 72)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(461, 31)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Tipo de Movimento"
        '
        'optNormal
        '
        Me.optNormal.BackColor = System.Drawing.SystemColors.Control
        Me.optNormal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optNormal.Checked = True
        Me.optNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNormal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNormal.Location = New System.Drawing.Point(116, 10)
        Me.optNormal.Name = "optNormal"
        Me.optNormal.Size = New System.Drawing.Size(77, 18)
        Me.optNormal.TabIndex = 1
        Me.optNormal.TabStop = True
        Me.optNormal.Text = "&Normal:"
        Me.optNormal.UseVisualStyleBackColor = False
        '
        'optEstorno
        '
        Me.optEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.optEstorno.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEstorno.Location = New System.Drawing.Point(274, 10)
        Me.optEstorno.Name = "optEstorno"
        Me.optEstorno.Size = New System.Drawing.Size(123, 18)
        Me.optEstorno.TabIndex = 2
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
        Me.Frame1.Location = New System.Drawing.Point(44, 107)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(461, 33)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Data de Movimento"
        '
        'optDtPagto
        '
        Me.optDtPagto.BackColor = System.Drawing.SystemColors.Control
        Me.optDtPagto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtPagto.Location = New System.Drawing.Point(240, 10)
        Me.optDtPagto.Name = "optDtPagto"
        Me.optDtPagto.Size = New System.Drawing.Size(157, 18)
        Me.optDtPagto.TabIndex = 4
        Me.optDtPagto.Text = "&Data de Pagamento:"
        Me.optDtPagto.UseVisualStyleBackColor = False
        '
        'optDtCompetencia
        '
        Me.optDtCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.optDtCompetencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtCompetencia.Checked = True
        Me.optDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtCompetencia.Location = New System.Drawing.Point(36, 12)
        Me.optDtCompetencia.Name = "optDtCompetencia"
        Me.optDtCompetencia.Size = New System.Drawing.Size(157, 18)
        Me.optDtCompetencia.TabIndex = 3
        Me.optDtCompetencia.TabStop = True
        Me.optDtCompetencia.Text = "&Competência da Ficha:"
        Me.optDtCompetencia.UseVisualStyleBackColor = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(171, 147)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 5
        '
        'cboTipoIntegracao
        '
        Me.cboTipoIntegracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoIntegracao.Location = New System.Drawing.Point(174, 47)
        Me.cboTipoIntegracao.Name = "cboTipoIntegracao"
        Me.cboTipoIntegracao.Size = New System.Drawing.Size(241, 21)
        Me.cboTipoIntegracao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoIntegracao.TabIndex = 0
        '
        'pnlCriticas
        '
        Me.pnlCriticas.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlCriticas.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCriticas.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlCriticas.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlCriticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlCriticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlCriticas.Location = New System.Drawing.Point(80, 321)
        Me.pnlCriticas.Name = "pnlCriticas"
        Me.pnlCriticas.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssTile
        Me.pnlCriticas.Size = New System.Drawing.Size(363, 25)
        Me.pnlCriticas.TabIndex = 18
        Me.pnlCriticas.Text = "Verificando Verbas para Integração"
        Me.pnlCriticas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlCriticas.Visible = False
        '
        'mskdtDe
        '
        Me.mskdtDe.Caption = "Data De:"
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(118, 197)
        Me.mskdtDe.Mask = "DD/MM/YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtDe.Size = New System.Drawing.Size(135, 20)
        Me.mskdtDe.TabIndex = 7
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFormatacao.Caption = "Código do Formato:"
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.TextType
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(376, 163)
        Me.mskCdFormatacao.Mask = "#0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskCdFormatacao.Size = New System.Drawing.Size(148, 20)
        Me.mskCdFormatacao.TabIndex = 14
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome do Arquivo:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(74, 271)
        Me.txtNmArquivo.MaxLength = 32767
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(442, 20)
        Me.txtNmArquivo.TabIndex = 12
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera Arquivo"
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
        Me.sbbButtonBar.TabIndex = 15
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
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlPercentual.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(26, 351)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssTile
        Me.pnlPercentual.Size = New System.Drawing.Size(435, 18)
        Me.pnlPercentual.TabIndex = 23
        Me.pnlPercentual.Text = "Aguarde... Processando "
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'ocxDataEmpenho
        '
        Me.ocxDataEmpenho.Caption = "Data do Movimento:"
        Me.ocxDataEmpenho.ConsiderNullAsZero = False
        Me.ocxDataEmpenho.DataType = SUControls.SUMaskDataType.DateType
        Me.ocxDataEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxDataEmpenho.HelpButton = True
        Me.ocxDataEmpenho.KeyPreview = True
        Me.ocxDataEmpenho.Location = New System.Drawing.Point(66, 221)
        Me.ocxDataEmpenho.Mask = "DD/MM/YYYY"
        Me.ocxDataEmpenho.Name = "ocxDataEmpenho"
        Me.ocxDataEmpenho.Size = New System.Drawing.Size(205, 20)
        Me.ocxDataEmpenho.TabIndex = 9
        Me.ocxDataEmpenho.Version = SUControls.SUMaskButton.suCalendario
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Sequência da Habilitação:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(59, 151)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 17)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(59, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 17)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Tipo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsFormatacao
        '
        Me.lbldsFormatacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFormatacao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFormatacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFormatacao.Location = New System.Drawing.Point(228, 264)
        Me.lbldsFormatacao.Name = "lbldsFormatacao"
        Me.lbldsFormatacao.Size = New System.Drawing.Size(215, 19)
        Me.lbldsFormatacao.TabIndex = 17
        '
        'frmIntegracaoContabilIC
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(545, 374)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.chkFechaMes)
        Me.Controls.Add(Me.optFolhaMensal)
        Me.Controls.Add(Me.optProvisao)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.cboTipoIntegracao)
        Me.Controls.Add(Me.pnlCriticas)
        Me.Controls.Add(Me.mskdtDe)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.Controls.Add(Me.txtNmArquivo)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.ocxDataEmpenho)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbldsFormatacao)
        Me.HelpContextID = 850000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(278, 190)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmIntegracaoContabilIC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração da Integração Contábil"
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxDataEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents chkFechaMes As SUControls.SUCheckBox
    Public WithEvents optFolhaMensal As SUControls.SUOptionButton
    Public WithEvents optProvisao As SUControls.SUOptionButton
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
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
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents ocxDataEmpenho As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lbldsFormatacao As SUControls.SULabel
End Class
