<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoDirf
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

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoDirf))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.FraOpcoes = New SUControls.SUFrameNoBorder()
        Me.chkGerarTodosFuncionariosPagamentoSalario = New SUControls.SUCheckBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.ChkTerceirosCP = New SUControls.SUCheckBox()
        Me.OptSelecionarTerceirosi1 = New SUControls.SUOptionButton()
        Me.OptSelecionarTerceirosi0 = New SUControls.SUOptionButton()
        Me.optPrimeira = New SUControls.SUOptionButton()
        Me.optRetificacao = New SUControls.SUOptionButton()
        Me.chkAgrupada = New SUControls.SUCheckBox()
        Me.mskNrRecibo = New SUControls.SUMask()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.mskdtAnoBase = New SUControls.SUMask()
        Me.Label1i0 = New SUControls.SULabel()
        Me.lblBanco = New SUControls.SULabel()
        Me.lbldsEtiqueta = New SUControls.SULabel()
        Me.lblEtiquetai1 = New SUControls.SULabel()
        Me.lblComum1 = New SUControls.SULabel()
        Me.Label1i1 = New SUControls.SULabel()
        Me.lbldsFormatacao = New SUControls.SULabel()
        Me.lblEtiquetai0 = New SUControls.SULabel()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.FraOpcoes.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskNrRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraOpcoes
        '
        Me.FraOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.FraOpcoes.Controls.Add(Me.chkGerarTodosFuncionariosPagamentoSalario)
        Me.FraOpcoes.Controls.Add(Me.Frame1)
        Me.FraOpcoes.Controls.Add(Me.optPrimeira)
        Me.FraOpcoes.Controls.Add(Me.optRetificacao)
        Me.FraOpcoes.Controls.Add(Me.chkAgrupada)
        Me.FraOpcoes.Controls.Add(Me.mskNrRecibo)
        Me.FraOpcoes.Controls.Add(Me.txtNMArquivo)
        Me.FraOpcoes.Controls.Add(Me.mskdtAnoBase)
        Me.FraOpcoes.Controls.Add(Me.Label1i0)
        Me.FraOpcoes.Controls.Add(Me.lblBanco)
        Me.FraOpcoes.Controls.Add(Me.lbldsEtiqueta)
        Me.FraOpcoes.Controls.Add(Me.lblEtiquetai1)
        Me.FraOpcoes.Controls.Add(Me.lblComum1)
        Me.FraOpcoes.Controls.Add(Me.Label1i1)
        Me.FraOpcoes.Controls.Add(Me.lbldsFormatacao)
        Me.FraOpcoes.Controls.Add(Me.lblEtiquetai0)
        Me.FraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraOpcoes.Location = New System.Drawing.Point(8, 35)
        Me.FraOpcoes.Name = "FraOpcoes"
        Me.FraOpcoes.Size = New System.Drawing.Size(557, 273)
        Me.FraOpcoes.TabIndex = 1
        '
        'chkGerarTodosFuncionariosPagamentoSalario
        '
        Me.chkGerarTodosFuncionariosPagamentoSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkGerarTodosFuncionariosPagamentoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGerarTodosFuncionariosPagamentoSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGerarTodosFuncionariosPagamentoSalario.Location = New System.Drawing.Point(120, 132)
        Me.chkGerarTodosFuncionariosPagamentoSalario.Name = "chkGerarTodosFuncionariosPagamentoSalario"
        Me.chkGerarTodosFuncionariosPagamentoSalario.Size = New System.Drawing.Size(324, 19)
        Me.chkGerarTodosFuncionariosPagamentoSalario.TabIndex = 8
        Me.chkGerarTodosFuncionariosPagamentoSalario.Text = "Gerar todos os &funcionários com pagamentos no Ano Base"
        Me.chkGerarTodosFuncionariosPagamentoSalario.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ChkTerceirosCP)
        Me.Frame1.Controls.Add(Me.OptSelecionarTerceirosi1)
        Me.Frame1.Controls.Add(Me.OptSelecionarTerceirosi0)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(120, 84)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(429, 41)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Tag = "6"
        '
        'ChkTerceirosCP
        '
        Me.ChkTerceirosCP.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTerceirosCP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkTerceirosCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkTerceirosCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTerceirosCP.Location = New System.Drawing.Point(37, 16)
        Me.ChkTerceirosCP.Name = "ChkTerceirosCP"
        Me.ChkTerceirosCP.Size = New System.Drawing.Size(132, 19)
        Me.ChkTerceirosCP.TabIndex = 5
        Me.ChkTerceirosCP.Text = "Selecionar &Terceiros"
        Me.ChkTerceirosCP.UseVisualStyleBackColor = False
        '
        'OptSelecionarTerceirosi1
        '
        Me.OptSelecionarTerceirosi1.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelecionarTerceirosi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSelecionarTerceirosi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelecionarTerceirosi1.Location = New System.Drawing.Point(309, 16)
        Me.OptSelecionarTerceirosi1.Name = "OptSelecionarTerceirosi1"
        Me.OptSelecionarTerceirosi1.Size = New System.Drawing.Size(116, 18)
        Me.OptSelecionarTerceirosi1.TabIndex = 7
        Me.OptSelecionarTerceirosi1.Text = "&Importados do CP"
        Me.OptSelecionarTerceirosi1.UseVisualStyleBackColor = False
        '
        'OptSelecionarTerceirosi0
        '
        Me.OptSelecionarTerceirosi0.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelecionarTerceirosi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSelecionarTerceirosi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelecionarTerceirosi0.Location = New System.Drawing.Point(209, 16)
        Me.OptSelecionarTerceirosi0.Name = "OptSelecionarTerceirosi0"
        Me.OptSelecionarTerceirosi0.Size = New System.Drawing.Size(100, 21)
        Me.OptSelecionarTerceirosi0.TabIndex = 6
        Me.OptSelecionarTerceirosi0.Text = "TORRAVO &GP"
        Me.OptSelecionarTerceirosi0.UseVisualStyleBackColor = False
        '
        'optPrimeira
        '
        Me.optPrimeira.BackColor = System.Drawing.SystemColors.Control
        Me.optPrimeira.Checked = True
        Me.optPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrimeira.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrimeira.Location = New System.Drawing.Point(274, 36)
        Me.optPrimeira.Name = "optPrimeira"
        Me.optPrimeira.Size = New System.Drawing.Size(137, 18)
        Me.optPrimeira.TabIndex = 2
        Me.optPrimeira.TabStop = True
        Me.optPrimeira.Text = "&Primeira apresentação"
        Me.optPrimeira.UseVisualStyleBackColor = False
        '
        'optRetificacao
        '
        Me.optRetificacao.BackColor = System.Drawing.SystemColors.Control
        Me.optRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRetificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRetificacao.Location = New System.Drawing.Point(433, 36)
        Me.optRetificacao.Name = "optRetificacao"
        Me.optRetificacao.Size = New System.Drawing.Size(90, 18)
        Me.optRetificacao.TabIndex = 3
        Me.optRetificacao.Text = "&Retificação"
        Me.optRetificacao.UseVisualStyleBackColor = False
        '
        'chkAgrupada
        '
        Me.chkAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgrupada.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAgrupada.Enabled = False
        Me.chkAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgrupada.Location = New System.Drawing.Point(48, 152)
        Me.chkAgrupada.Name = "chkAgrupada"
        Me.chkAgrupada.Size = New System.Drawing.Size(248, 19)
        Me.chkAgrupada.TabIndex = 9
        Me.chkAgrupada.Text = " Pr&ocesso de Empresas Agrupadas solicitado:"
        Me.chkAgrupada.UseVisualStyleBackColor = False
        '
        'mskNrRecibo
        '
        Me.mskNrRecibo.Alignment = SUControls.SUMaskAlignment.mskRightJustify
        Me.mskNrRecibo.ConsiderNullAsZero = False
        Me.mskNrRecibo.DataType = SUControls.SUMaskDataType.mskStandard
        Me.mskNrRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrRecibo.KeyPreview = True
        Me.mskNrRecibo.Location = New System.Drawing.Point(275, 60)
        Me.mskNrRecibo.Mask = "############"
        Me.mskNrRecibo.Name = "mskNrRecibo"
        Me.mskNrRecibo.Scrollbars = SUControls.SUMaskScrollbars.mskFill
        Me.mskNrRecibo.Size = New System.Drawing.Size(93, 21)
        Me.mskNrRecibo.TabIndex = 4
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(134, 212)
        Me.txtNMArquivo.MaxLength = 50
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(411, 20)
        Me.txtNMArquivo.TabIndex = 10
        '
        'mskdtAnoBase
        '
        Me.mskdtAnoBase.Alignment = SUControls.SUMaskAlignment.mskRightJustify
        Me.mskdtAnoBase.ConsiderNullAsZero = False
        Me.mskdtAnoBase.DataType = SUControls.SUMaskDataType.mskStandard
        Me.mskdtAnoBase.Enabled = False
        Me.mskdtAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAnoBase.KeyPreview = True
        Me.mskdtAnoBase.Location = New System.Drawing.Point(274, 6)
        Me.mskdtAnoBase.Mask = "####"
        Me.mskdtAnoBase.Name = "mskdtAnoBase"
        Me.mskdtAnoBase.Scrollbars = SUControls.SUMaskScrollbars.mskFill
        Me.mskdtAnoBase.Size = New System.Drawing.Size(35, 20)
        Me.mskdtAnoBase.TabIndex = 1
        '
        'Label1i0
        '
        Me.Label1i0.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1i0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i0.Location = New System.Drawing.Point(118, 10)
        Me.Label1i0.Name = "Label1i0"
        Me.Label1i0.Size = New System.Drawing.Size(150, 13)
        Me.Label1i0.TabIndex = 14
        Me.Label1i0.Text = "Ano base:"
        Me.Label1i0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco
        '
        Me.lblBanco.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco.Location = New System.Drawing.Point(118, 189)
        Me.lblBanco.Name = "lblBanco"
        Me.lblBanco.Size = New System.Drawing.Size(150, 13)
        Me.lblBanco.TabIndex = 22
        Me.lblBanco.Text = "Código do formato:"
        Me.lblBanco.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsEtiqueta
        '
        Me.lbldsEtiqueta.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsEtiqueta.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsEtiqueta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsEtiqueta.Location = New System.Drawing.Point(295, 154)
        Me.lbldsEtiqueta.Name = "lbldsEtiqueta"
        Me.lbldsEtiqueta.Size = New System.Drawing.Size(254, 19)
        Me.lbldsEtiqueta.TabIndex = 21
        '
        'lblEtiquetai1
        '
        Me.lblEtiquetai1.BackColor = System.Drawing.SystemColors.Control
        Me.lblEtiquetai1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEtiquetai1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEtiquetai1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEtiquetai1.Location = New System.Drawing.Point(120, 172)
        Me.lblEtiquetai1.Name = "lblEtiquetai1"
        Me.lblEtiquetai1.Size = New System.Drawing.Size(150, 13)
        Me.lblEtiquetai1.TabIndex = 20
        Me.lblEtiquetai1.Text = "Código da etiqueta:"
        Me.lblEtiquetai1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum1
        '
        Me.lblComum1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum1.Location = New System.Drawing.Point(28, 213)
        Me.lblComum1.Name = "lblComum1"
        Me.lblComum1.Size = New System.Drawing.Size(100, 17)
        Me.lblComum1.TabIndex = 19
        Me.lblComum1.Text = "Destino do arquivo:"
        Me.lblComum1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1i1
        '
        Me.Label1i1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1i1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i1.Location = New System.Drawing.Point(118, 36)
        Me.Label1i1.Name = "Label1i1"
        Me.Label1i1.Size = New System.Drawing.Size(150, 13)
        Me.Label1i1.TabIndex = 18
        Me.Label1i1.Text = "Tipo de declaração:"
        Me.Label1i1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsFormatacao
        '
        Me.lbldsFormatacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFormatacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFormatacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFormatacao.Location = New System.Drawing.Point(275, 189)
        Me.lbldsFormatacao.Name = "lbldsFormatacao"
        Me.lbldsFormatacao.Size = New System.Drawing.Size(280, 19)
        Me.lbldsFormatacao.TabIndex = 17
        '
        'lblEtiquetai0
        '
        Me.lblEtiquetai0.BackColor = System.Drawing.SystemColors.Control
        Me.lblEtiquetai0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEtiquetai0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEtiquetai0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEtiquetai0.Location = New System.Drawing.Point(3, 61)
        Me.lblEtiquetai0.Name = "lblEtiquetai0"
        Me.lblEtiquetai0.Size = New System.Drawing.Size(265, 13)
        Me.lblEtiquetai0.TabIndex = 16
        Me.lblEtiquetai0.Text = "Número do recibo da última declaração entregue:"
        Me.lblEtiquetai0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.vs3dCenter
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.vs3dSurface
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(261, 316)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vs3dStrech
        Me.pnlProgresso.Size = New System.Drawing.Size(238, 19)
        Me.pnlProgresso.TabIndex = 12
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.vs3dCenter
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.vs3dNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(11, 316)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vs3dStrech
        Me.pnlProcesso.Size = New System.Drawing.Size(250, 19)
        Me.pnlProcesso.TabIndex = 11
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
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
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(578, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCancela.Location = New System.Drawing.Point(503, 314)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(68, 23)
        Me.cmdCancela.TabIndex = 14
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'frmGeracaoDirf
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(578, 343)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraOpcoes)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.pnlProcesso)
        Me.HelpContextID = 172090
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(268, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoDirf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo da DIRF"
        Me.FraOpcoes.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskNrRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FraOpcoes As SUControls.SUFrameNoBorder
    Public WithEvents chkGerarTodosFuncionariosPagamentoSalario As SUControls.SUCheckBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents ChkTerceirosCP As SUControls.SUCheckBox
    Public WithEvents OptSelecionarTerceirosi1 As SUControls.SUOptionButton
    Public WithEvents OptSelecionarTerceirosi0 As SUControls.SUOptionButton
    Public WithEvents optPrimeira As SUControls.SUOptionButton
    Public WithEvents optRetificacao As SUControls.SUOptionButton
    Public WithEvents chkAgrupada As SUControls.SUCheckBox
    Public WithEvents mskNrRecibo As SUControls.SUMask
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents mskdtAnoBase As SUControls.SUMask
    Public WithEvents Label1i0 As SUControls.SULabel
    Public WithEvents lblBanco As SUControls.SULabel
    Public WithEvents lbldsEtiqueta As SUControls.SULabel
    Public WithEvents lblEtiquetai1 As SUControls.SULabel
    Public WithEvents lblComum1 As SUControls.SULabel
    Public WithEvents Label1i1 As SUControls.SULabel
    Public WithEvents lbldsFormatacao As SUControls.SULabel
    Public WithEvents lblEtiquetai0 As SUControls.SULabel
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents cmdCancela As SUControls.SUCommandButton
End Class
