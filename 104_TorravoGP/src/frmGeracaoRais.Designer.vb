<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoRais
#Region "Windows Form Designer generated code"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoRais))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraParametro = New SUControls.SUFrameNoBorder()
        Me.optRetificacao = New SUControls.SUOptionButton()
        Me.cboFilial = New SUControls.SUComboBox()
        Me.cboCGC = New SUControls.SUComboBox()
        Me.chkinEncerramento = New SUControls.SUCheckBox()
        Me.chkTotaliza = New SUControls.SUCheckBox()
        Me.chkAgrupada = New SUControls.SUCheckBox()
        Me.optPrimeira = New SUControls.SUOptionButton()
        Me.chkGenerico = New SUControls.SUCheckBox()
        Me.mskDtEncerramento = New SUControls.SUMask()
        Me.mskAnoBase = New SUControls.SUMask()
        Me.mskDtGeracao = New SUControls.SUMask()
        Me.mskdtRetificacao = New SUControls.SUMask()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.mskCREA = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.Label2 = New SUControls.SULabel()
        Me.fraParametro.SuspendLayout()
        CType(Me.mskDtEncerramento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtGeracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtRetificacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCREA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraParametro
        '
        Me.fraParametro.BackColor = System.Drawing.SystemColors.Control
        Me.fraParametro.Controls.Add(Me.optRetificacao)
        Me.fraParametro.Controls.Add(Me.cboFilial)
        Me.fraParametro.Controls.Add(Me.cboCGC)
        Me.fraParametro.Controls.Add(Me.chkinEncerramento)
        Me.fraParametro.Controls.Add(Me.chkTotaliza)
        Me.fraParametro.Controls.Add(Me.chkAgrupada)
        Me.fraParametro.Controls.Add(Me.optPrimeira)
        Me.fraParametro.Controls.Add(Me.chkGenerico)
        Me.fraParametro.Controls.Add(Me.mskDtEncerramento)
        Me.fraParametro.Controls.Add(Me.mskAnoBase)
        Me.fraParametro.Controls.Add(Me.mskDtGeracao)
        Me.fraParametro.Controls.Add(Me.mskdtRetificacao)
        Me.fraParametro.Controls.Add(Me.txtNMArquivo)
        Me.fraParametro.Controls.Add(Me.mskCREA)
        Me.fraParametro.Controls.Add(Me.Label1)
        Me.fraParametro.Controls.Add(Me.lblmsgAgrupada)
        Me.fraParametro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParametro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParametro.Location = New System.Drawing.Point(8, 39)
        Me.fraParametro.Name = "fraParametro"
        Me.fraParametro.Size = New System.Drawing.Size(478, 263)
        Me.fraParametro.TabIndex = 0
        Me.fraParametro.Text = "Frame1"
        '
        'optRetificacao
        '
        Me.optRetificacao.BackColor = System.Drawing.SystemColors.Control
        Me.optRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRetificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRetificacao.Location = New System.Drawing.Point(372, 58)
        Me.optRetificacao.Name = "optRetificacao"
        Me.optRetificacao.Size = New System.Drawing.Size(87, 18)
        Me.optRetificacao.TabIndex = 3
        Me.optRetificacao.TabStop = True
        Me.optRetificacao.Text = "&Retificação"
        Me.optRetificacao.UseVisualStyleBackColor = False
        '
        'cboFilial
        '
        Me.cboFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilial.Location = New System.Drawing.Point(343, 6)
        Me.cboFilial.Name = "cboFilial"
        Me.cboFilial.Size = New System.Drawing.Size(130, 21)
        Me.cboFilial.TabIndex = 19
        Me.cboFilial.TabStop = False
        Me.cboFilial.Visible = False
        '
        'cboCGC
        '
        Me.cboCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCGC.Location = New System.Drawing.Point(343, 30)
        Me.cboCGC.Name = "cboCGC"
        Me.cboCGC.Size = New System.Drawing.Size(130, 21)
        Me.cboCGC.TabIndex = 18
        Me.cboCGC.TabStop = False
        Me.cboCGC.Visible = False
        '
        'chkinEncerramento
        '
        Me.chkinEncerramento.BackColor = System.Drawing.SystemColors.Control
        Me.chkinEncerramento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinEncerramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinEncerramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinEncerramento.Location = New System.Drawing.Point(69, 138)
        Me.chkinEncerramento.Name = "chkinEncerramento"
        Me.chkinEncerramento.Size = New System.Drawing.Size(174, 18)
        Me.chkinEncerramento.TabIndex = 7
        Me.chkinEncerramento.Text = "&Encerramento das Atividades:"
        Me.chkinEncerramento.UseVisualStyleBackColor = False
        '
        'chkTotaliza
        '
        Me.chkTotaliza.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotaliza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTotaliza.Enabled = False
        Me.chkTotaliza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotaliza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotaliza.Location = New System.Drawing.Point(65, 161)
        Me.chkTotaliza.Name = "chkTotaliza"
        Me.chkTotaliza.Size = New System.Drawing.Size(178, 19)
        Me.chkTotaliza.TabIndex = 9
        Me.chkTotaliza.Text = "                     Totali&za por Filial:"
        Me.chkTotaliza.UseVisualStyleBackColor = False
        '
        'chkAgrupada
        '
        Me.chkAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgrupada.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAgrupada.Enabled = False
        Me.chkAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgrupada.Location = New System.Drawing.Point(-5, 181)
        Me.chkAgrupada.Name = "chkAgrupada"
        Me.chkAgrupada.Size = New System.Drawing.Size(248, 23)
        Me.chkAgrupada.TabIndex = 10
        Me.chkAgrupada.TabStop = False
        Me.chkAgrupada.Text = "&Processo de Empresas Agrupadas Solicitado:"
        Me.chkAgrupada.UseVisualStyleBackColor = False
        '
        'optPrimeira
        '
        Me.optPrimeira.BackColor = System.Drawing.SystemColors.Control
        Me.optPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrimeira.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrimeira.Location = New System.Drawing.Point(227, 58)
        Me.optPrimeira.Name = "optPrimeira"
        Me.optPrimeira.Size = New System.Drawing.Size(155, 18)
        Me.optPrimeira.TabIndex = 2
        Me.optPrimeira.TabStop = True
        Me.optPrimeira.Text = "Primeira Apresen&tação"
        Me.optPrimeira.UseVisualStyleBackColor = False
        '
        'chkGenerico
        '
        Me.chkGenerico.BackColor = System.Drawing.SystemColors.Control
        Me.chkGenerico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGenerico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGenerico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGenerico.Location = New System.Drawing.Point(84, 33)
        Me.chkGenerico.Name = "chkGenerico"
        Me.chkGenerico.Size = New System.Drawing.Size(156, 19)
        Me.chkGenerico.TabIndex = 1
        Me.chkGenerico.Text = "RAIS e&m Atraso (Genérico):"
        Me.chkGenerico.UseVisualStyleBackColor = False
        '
        'mskDtEncerramento
        '
        Me.mskDtEncerramento.Caption = "Data de Encerramento:"
        Me.mskDtEncerramento.ConsiderNullAsZero = False
        Me.mskDtEncerramento.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtEncerramento.Enabled = False
        Me.mskDtEncerramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEncerramento.KeyPreview = True
        Me.mskDtEncerramento.Location = New System.Drawing.Point(252, 136)
        Me.mskDtEncerramento.Mask = "DD/MM/YYYY"
        Me.mskDtEncerramento.Name = "mskDtEncerramento"
        Me.mskDtEncerramento.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskDtEncerramento.Size = New System.Drawing.Size(205, 20)
        Me.mskDtEncerramento.TabIndex = 8
        '
        'mskAnoBase
        '
        Me.mskAnoBase.Alignment = SUControls.SUMaskAlignment.SURight
        Me.mskAnoBase.Caption = "Ano Base:"
        Me.mskAnoBase.ConsiderNullAsZero = False
        Me.mskAnoBase.DataType = SUControls.SUMaskDataType.SUNumber
        Me.mskAnoBase.Enabled = False
        Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoBase.KeyPreview = True
        Me.mskAnoBase.Location = New System.Drawing.Point(165, 8)
        Me.mskAnoBase.Mask = "####"
        Me.mskAnoBase.Name = "mskAnoBase"
        Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskAnoBase.Size = New System.Drawing.Size(105, 20)
        Me.mskAnoBase.TabIndex = 0
        '
        'mskDtGeracao
        '
        Me.mskDtGeracao.Caption = "Data de Geração:"
        Me.mskDtGeracao.ConsiderNullAsZero = False
        Me.mskDtGeracao.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtGeracao.KeyPreview = True
        Me.mskDtGeracao.Location = New System.Drawing.Point(131, 81)
        Me.mskDtGeracao.Mask = "DD/MM/YYYY"
        Me.mskDtGeracao.Name = "mskDtGeracao"
        Me.mskDtGeracao.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskDtGeracao.Size = New System.Drawing.Size(181, 20)
        Me.mskDtGeracao.TabIndex = 4
        '
        'mskdtRetificacao
        '
        Me.mskdtRetificacao.Caption = "Data de Retificação:"
        Me.mskdtRetificacao.ConsiderNullAsZero = False
        Me.mskdtRetificacao.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtRetificacao.Enabled = False
        Me.mskdtRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtRetificacao.KeyPreview = True
        Me.mskdtRetificacao.Location = New System.Drawing.Point(119, 107)
        Me.mskdtRetificacao.Mask = "DD/MM/YYYY"
        Me.mskdtRetificacao.Name = "mskdtRetificacao"
        Me.mskdtRetificacao.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskdtRetificacao.Size = New System.Drawing.Size(193, 20)
        Me.mskdtRetificacao.TabIndex = 5
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Caption = "Nome do Arquivo:"
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(10, 218)
        Me.txtNMArquivo.MaxLength = 50
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(447, 20)
        Me.txtNMArquivo.TabIndex = 11
        '
        'mskCREA
        '
        Me.mskCREA.Alignment = SUControls.SUMaskAlignment.SURight
        Me.mskCREA.Caption = "CREA:"
        Me.mskCREA.ConsiderNullAsZero = False
        Me.mskCREA.DataType = SUControls.SUMaskDataType.SUNumber
        Me.mskCREA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCREA.KeyPreview = True
        Me.mskCREA.Location = New System.Drawing.Point(331, 107)
        Me.mskCREA.Mask = "############"
        Me.mskCREA.Name = "mskCREA"
        Me.mskCREA.Scrollbars = SUControls.SUMaskScrollbars.SUNone
        Me.mskCREA.Size = New System.Drawing.Size(124, 20)
        Me.mskCREA.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(61, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(165, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "&Indicador de Retificação:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.Color.LightYellow
        Me.lblmsgAgrupada.Enabled = False
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(21, 243)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(391, 13)
        Me.lblmsgAgrupada.TabIndex = 20
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblmsgAgrupada.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(424, 307)
        Me.cmdCancela.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(57, 19)
        Me.cmdCancela.TabIndex = 12
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.sscCenterMiddle
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.sscFloodLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(226, 307)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sscPictureBackgroundPadded
        Me.pnlProgresso.Size = New System.Drawing.Size(198, 19)
        Me.pnlProgresso.TabIndex = 15
        Me.pnlProgresso.Text = "SSPanel1"
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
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
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(494, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.sscCenterMiddle
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.sscFloodNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(1, 307)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sscPictureBackgroundPadded
        Me.pnlProcesso.Size = New System.Drawing.Size(226, 18)
        Me.pnlProcesso.TabIndex = 16
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(0, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Ano Competência:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGeracaoRais
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(494, 327)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraParametro)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.pnlProcesso)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 171020
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(349, 288)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoRais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo da RAIS"
        Me.fraParametro.ResumeLayout(False)
        CType(Me.mskDtEncerramento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtGeracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtRetificacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCREA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraParametro As SUControls.SUFrameNoBorder
    Public WithEvents cboFilial As SUControls.SUComboBox
    Public WithEvents cboCGC As SUControls.SUComboBox
    Public WithEvents chkinEncerramento As SUControls.SUCheckBox
    Public WithEvents chkTotaliza As SUControls.SUCheckBox
    Public WithEvents chkAgrupada As SUControls.SUCheckBox
    Public WithEvents optPrimeira As SUControls.SUOptionButton
    Public WithEvents optRetificacao As SUControls.SUOptionButton
    Public WithEvents chkGenerico As SUControls.SUCheckBox
    Public WithEvents mskDtEncerramento As SUControls.SUMask
    Public WithEvents mskAnoBase As SUControls.SUMask
    Public WithEvents mskDtGeracao As SUControls.SUMask
    Public WithEvents mskdtRetificacao As SUControls.SUMask
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents mskCREA As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents Label2 As SUControls.SULabel

#End Region

End Class
