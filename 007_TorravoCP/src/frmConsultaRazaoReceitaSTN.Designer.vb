<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaRazaoReceitaSTN
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
    Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaRazaoReceitaSTN))
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.fraResumo = New SUControls.SUFrame()
    Me.mskVlPrevisaoInicialReceitaBruta = New SUControls.SUMask()
    Me.mskVlPrevisaoInicialDeducoesReceita = New SUControls.SUMask()
    Me.mskVlPrevisaoInicialReceitaLiquida = New SUControls.SUMask()
    Me.mskVlReestimativaReceita = New SUControls.SUMask()
    Me.mskVlPrevisaoAtualizadaReceita = New SUControls.SUMask()
    Me.mskVlArrecadacaoReceitaBruta = New SUControls.SUMask()
    Me.mskVlEstornoArrecadacao = New SUControls.SUMask()
    Me.mskVlDeducaoReceita = New SUControls.SUMask()
    Me.mskVlEstornoDeducao = New SUControls.SUMask()
    Me.mskVlSaldoArrecadarPeriodo = New SUControls.SUMask()
    Me.mskVlArrecadacaoReceitaLiquida = New SUControls.SUMask()
    Me.mskVlArrecadacaoBrutaAno = New SUControls.SUMask()
    Me.mskVlDeducaoReceitaAno = New SUControls.SUMask()
    Me.mskVlArrecadacaoLiquidaAno = New SUControls.SUMask()
    Me.mskVlSaldoArrecadarAno = New SUControls.SUMask()
    Me.fraFiltros = New SUControls.SUFrame()
    Me.fraFiltroTipoRegistro = New SUControls.SUFrame()
    Me.cboTipoRegistro = New SUControls.SUComboBox()
    Me.lblTipoRegistro = New SUControls.SULabel()
    Me.fraFiltroPeriodo = New SUControls.SUFrame()
    Me.mskdtInicial = New SUControls.SUMask()
    Me.mskdtFinal = New SUControls.SUMask()
    Me.Frame2 = New SUControls.SUFrame()
    Me.chkTipoMov_Arrecadacao = New SUControls.SUCheckBox()
    Me.chkTipoMov_EstornoArrecadacao = New SUControls.SUCheckBox()
    Me.chkTipoMov_Deducoes = New SUControls.SUCheckBox()
    Me.chkTipoMov_EstornoDeducoes = New SUControls.SUCheckBox()
    Me.fraDadosReceita = New SUControls.SUFrame()
    Me.mskcdUG = New SUControls.SUMask()
    Me.mskCdReceita = New SUControls.SUMask()
    Me.mskCdFonteRecursos = New SUControls.SUMask()
    Me.mskCdCodigoAplicacao = New SUControls.SUMask()
    Me.lbldsContaReceita = New SUControls.SULabel()
    Me.lblCatEconomica = New SUControls.SULabel()
    Me.trgReceita = New SUControls.SUGrid()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.fraResumo.SuspendLayout()
    CType(Me.mskVlPrevisaoInicialReceitaBruta, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlPrevisaoInicialDeducoesReceita, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlPrevisaoInicialReceitaLiquida, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlReestimativaReceita, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlPrevisaoAtualizadaReceita, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlArrecadacaoReceitaBruta, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlEstornoArrecadacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlDeducaoReceita, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlEstornoDeducao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlSaldoArrecadarPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlArrecadacaoReceitaLiquida, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlArrecadacaoBrutaAno, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlDeducaoReceitaAno, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlArrecadacaoLiquidaAno, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskVlSaldoArrecadarAno, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraFiltros.SuspendLayout()
    Me.fraFiltroTipoRegistro.SuspendLayout()
    Me.fraFiltroPeriodo.SuspendLayout()
    CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame2.SuspendLayout()
    Me.fraDadosReceita.SuspendLayout()
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdReceita, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdFonteRecursos, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trgReceita, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraResumo
    '
    Me.fraResumo.BackColor = System.Drawing.SystemColors.Control
    Me.fraResumo.Controls.Add(Me.mskVlPrevisaoInicialReceitaBruta)
    Me.fraResumo.Controls.Add(Me.mskVlPrevisaoInicialDeducoesReceita)
    Me.fraResumo.Controls.Add(Me.mskVlPrevisaoInicialReceitaLiquida)
    Me.fraResumo.Controls.Add(Me.mskVlReestimativaReceita)
    Me.fraResumo.Controls.Add(Me.mskVlPrevisaoAtualizadaReceita)
    Me.fraResumo.Controls.Add(Me.mskVlArrecadacaoReceitaBruta)
    Me.fraResumo.Controls.Add(Me.mskVlEstornoArrecadacao)
    Me.fraResumo.Controls.Add(Me.mskVlDeducaoReceita)
    Me.fraResumo.Controls.Add(Me.mskVlEstornoDeducao)
    Me.fraResumo.Controls.Add(Me.mskVlSaldoArrecadarPeriodo)
    Me.fraResumo.Controls.Add(Me.mskVlArrecadacaoReceitaLiquida)
    Me.fraResumo.Controls.Add(Me.mskVlArrecadacaoBrutaAno)
    Me.fraResumo.Controls.Add(Me.mskVlDeducaoReceitaAno)
    Me.fraResumo.Controls.Add(Me.mskVlArrecadacaoLiquidaAno)
    Me.fraResumo.Controls.Add(Me.mskVlSaldoArrecadarAno)
    Me.fraResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraResumo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraResumo.Location = New System.Drawing.Point(4, 425)
    Me.fraResumo.Name = "fraResumo"
    Me.fraResumo.Size = New System.Drawing.Size(837, 117)
    Me.fraResumo.TabIndex = 21
    Me.fraResumo.TabStop = False
    Me.fraResumo.Text = "Resumo"
    '
    'mskVlPrevisaoInicialReceitaBruta
    '
    Me.mskVlPrevisaoInicialReceitaBruta.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlPrevisaoInicialReceitaBruta.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlPrevisaoInicialReceitaBruta.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlPrevisaoInicialReceitaBruta.Caption = "Previsão Inicial (Receita Bruta):"
    Me.mskVlPrevisaoInicialReceitaBruta.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlPrevisaoInicialReceitaBruta.DisableCaptionDescription = False
    Me.mskVlPrevisaoInicialReceitaBruta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlPrevisaoInicialReceitaBruta.KeyPreview = True
    Me.mskVlPrevisaoInicialReceitaBruta.Location = New System.Drawing.Point(20, 16)
    Me.mskVlPrevisaoInicialReceitaBruta.Locked6 = True
    Me.mskVlPrevisaoInicialReceitaBruta.Mask = "###########0,00"
    Me.mskVlPrevisaoInicialReceitaBruta.Name = "mskVlPrevisaoInicialReceitaBruta"
    Me.mskVlPrevisaoInicialReceitaBruta.Size = New System.Drawing.Size(261, 19)
    Me.mskVlPrevisaoInicialReceitaBruta.TabIndex = 22
    Me.mskVlPrevisaoInicialReceitaBruta.TabStop = False
    Me.mskVlPrevisaoInicialReceitaBruta.ThousandDelimiter = True
    '
    'mskVlPrevisaoInicialDeducoesReceita
    '
    Me.mskVlPrevisaoInicialDeducoesReceita.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlPrevisaoInicialDeducoesReceita.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlPrevisaoInicialDeducoesReceita.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlPrevisaoInicialDeducoesReceita.Caption = "Previsão Inicial (Deduções):"
    Me.mskVlPrevisaoInicialDeducoesReceita.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlPrevisaoInicialDeducoesReceita.DisableCaptionDescription = False
    Me.mskVlPrevisaoInicialDeducoesReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlPrevisaoInicialDeducoesReceita.KeyPreview = True
    Me.mskVlPrevisaoInicialDeducoesReceita.Location = New System.Drawing.Point(36, 36)
    Me.mskVlPrevisaoInicialDeducoesReceita.Locked6 = True
    Me.mskVlPrevisaoInicialDeducoesReceita.Mask = "###########0,00"
    Me.mskVlPrevisaoInicialDeducoesReceita.Name = "mskVlPrevisaoInicialDeducoesReceita"
    Me.mskVlPrevisaoInicialDeducoesReceita.Size = New System.Drawing.Size(245, 19)
    Me.mskVlPrevisaoInicialDeducoesReceita.TabIndex = 23
    Me.mskVlPrevisaoInicialDeducoesReceita.TabStop = False
    Me.mskVlPrevisaoInicialDeducoesReceita.ThousandDelimiter = True
    '
    'mskVlPrevisaoInicialReceitaLiquida
    '
    Me.mskVlPrevisaoInicialReceitaLiquida.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlPrevisaoInicialReceitaLiquida.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlPrevisaoInicialReceitaLiquida.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlPrevisaoInicialReceitaLiquida.Caption = "Previsão Inicial (Receita Líquida):"
    Me.mskVlPrevisaoInicialReceitaLiquida.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlPrevisaoInicialReceitaLiquida.DisableCaptionDescription = False
    Me.mskVlPrevisaoInicialReceitaLiquida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlPrevisaoInicialReceitaLiquida.KeyPreview = True
    Me.mskVlPrevisaoInicialReceitaLiquida.Location = New System.Drawing.Point(8, 56)
    Me.mskVlPrevisaoInicialReceitaLiquida.Locked6 = True
    Me.mskVlPrevisaoInicialReceitaLiquida.Mask = "###########0,00"
    Me.mskVlPrevisaoInicialReceitaLiquida.Name = "mskVlPrevisaoInicialReceitaLiquida"
    Me.mskVlPrevisaoInicialReceitaLiquida.Sign = True
    Me.mskVlPrevisaoInicialReceitaLiquida.Size = New System.Drawing.Size(273, 19)
    Me.mskVlPrevisaoInicialReceitaLiquida.TabIndex = 24
    Me.mskVlPrevisaoInicialReceitaLiquida.TabStop = False
    Me.mskVlPrevisaoInicialReceitaLiquida.ThousandDelimiter = True
    '
    'mskVlReestimativaReceita
    '
    Me.mskVlReestimativaReceita.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlReestimativaReceita.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlReestimativaReceita.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlReestimativaReceita.Caption = "Reestimativa da Receita (Líquida):"
    Me.mskVlReestimativaReceita.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlReestimativaReceita.DisableCaptionDescription = False
    Me.mskVlReestimativaReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlReestimativaReceita.KeyPreview = True
    Me.mskVlReestimativaReceita.Location = New System.Drawing.Point(4, 76)
    Me.mskVlReestimativaReceita.Locked6 = True
    Me.mskVlReestimativaReceita.Mask = "###########0,00"
    Me.mskVlReestimativaReceita.Name = "mskVlReestimativaReceita"
    Me.mskVlReestimativaReceita.Sign = True
    Me.mskVlReestimativaReceita.Size = New System.Drawing.Size(277, 19)
    Me.mskVlReestimativaReceita.TabIndex = 25
    Me.mskVlReestimativaReceita.TabStop = False
    Me.mskVlReestimativaReceita.ThousandDelimiter = True
    '
    'mskVlPrevisaoAtualizadaReceita
    '
    Me.mskVlPrevisaoAtualizadaReceita.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlPrevisaoAtualizadaReceita.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlPrevisaoAtualizadaReceita.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlPrevisaoAtualizadaReceita.Caption = "Previsão Atualizada da Receita:"
    Me.mskVlPrevisaoAtualizadaReceita.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlPrevisaoAtualizadaReceita.DisableCaptionDescription = False
    Me.mskVlPrevisaoAtualizadaReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlPrevisaoAtualizadaReceita.KeyPreview = True
    Me.mskVlPrevisaoAtualizadaReceita.Location = New System.Drawing.Point(16, 96)
    Me.mskVlPrevisaoAtualizadaReceita.Locked6 = True
    Me.mskVlPrevisaoAtualizadaReceita.Mask = "###########0,00"
    Me.mskVlPrevisaoAtualizadaReceita.Name = "mskVlPrevisaoAtualizadaReceita"
    Me.mskVlPrevisaoAtualizadaReceita.Sign = True
    Me.mskVlPrevisaoAtualizadaReceita.Size = New System.Drawing.Size(265, 19)
    Me.mskVlPrevisaoAtualizadaReceita.TabIndex = 26
    Me.mskVlPrevisaoAtualizadaReceita.TabStop = False
    Me.mskVlPrevisaoAtualizadaReceita.ThousandDelimiter = True
    '
    'mskVlArrecadacaoReceitaBruta
    '
    Me.mskVlArrecadacaoReceitaBruta.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlArrecadacaoReceitaBruta.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlArrecadacaoReceitaBruta.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlArrecadacaoReceitaBruta.Caption = "Arrecadação (Receita Bruta):"
    Me.mskVlArrecadacaoReceitaBruta.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlArrecadacaoReceitaBruta.DisableCaptionDescription = False
    Me.mskVlArrecadacaoReceitaBruta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlArrecadacaoReceitaBruta.KeyPreview = True
    Me.mskVlArrecadacaoReceitaBruta.Location = New System.Drawing.Point(304, 16)
    Me.mskVlArrecadacaoReceitaBruta.Locked6 = True
    Me.mskVlArrecadacaoReceitaBruta.Mask = "###########0,00"
    Me.mskVlArrecadacaoReceitaBruta.Name = "mskVlArrecadacaoReceitaBruta"
    Me.mskVlArrecadacaoReceitaBruta.Size = New System.Drawing.Size(253, 19)
    Me.mskVlArrecadacaoReceitaBruta.TabIndex = 27
    Me.mskVlArrecadacaoReceitaBruta.TabStop = False
    Me.mskVlArrecadacaoReceitaBruta.ThousandDelimiter = True
    '
    'mskVlEstornoArrecadacao
    '
    Me.mskVlEstornoArrecadacao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlEstornoArrecadacao.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlEstornoArrecadacao.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlEstornoArrecadacao.Caption = "Estorno da Arrecadação:"
    Me.mskVlEstornoArrecadacao.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlEstornoArrecadacao.DisableCaptionDescription = False
    Me.mskVlEstornoArrecadacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlEstornoArrecadacao.KeyPreview = True
    Me.mskVlEstornoArrecadacao.Location = New System.Drawing.Point(324, 36)
    Me.mskVlEstornoArrecadacao.Locked6 = True
    Me.mskVlEstornoArrecadacao.Mask = "###########0,00"
    Me.mskVlEstornoArrecadacao.Name = "mskVlEstornoArrecadacao"
    Me.mskVlEstornoArrecadacao.Size = New System.Drawing.Size(233, 19)
    Me.mskVlEstornoArrecadacao.TabIndex = 28
    Me.mskVlEstornoArrecadacao.TabStop = False
    Me.mskVlEstornoArrecadacao.ThousandDelimiter = True
    '
    'mskVlDeducaoReceita
    '
    Me.mskVlDeducaoReceita.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlDeducaoReceita.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlDeducaoReceita.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlDeducaoReceita.Caption = "Dedução da Receita:"
    Me.mskVlDeducaoReceita.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlDeducaoReceita.DisableCaptionDescription = False
    Me.mskVlDeducaoReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlDeducaoReceita.KeyPreview = True
    Me.mskVlDeducaoReceita.Location = New System.Drawing.Point(340, 56)
    Me.mskVlDeducaoReceita.Locked6 = True
    Me.mskVlDeducaoReceita.Mask = "###########0,00"
    Me.mskVlDeducaoReceita.Name = "mskVlDeducaoReceita"
    Me.mskVlDeducaoReceita.Size = New System.Drawing.Size(217, 19)
    Me.mskVlDeducaoReceita.TabIndex = 29
    Me.mskVlDeducaoReceita.TabStop = False
    Me.mskVlDeducaoReceita.ThousandDelimiter = True
    '
    'mskVlEstornoDeducao
    '
    Me.mskVlEstornoDeducao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlEstornoDeducao.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlEstornoDeducao.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlEstornoDeducao.Caption = "Estorno da Dedução:"
    Me.mskVlEstornoDeducao.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlEstornoDeducao.DisableCaptionDescription = False
    Me.mskVlEstornoDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlEstornoDeducao.KeyPreview = True
    Me.mskVlEstornoDeducao.Location = New System.Drawing.Point(340, 76)
    Me.mskVlEstornoDeducao.Locked6 = True
    Me.mskVlEstornoDeducao.Mask = "###########0,00"
    Me.mskVlEstornoDeducao.Name = "mskVlEstornoDeducao"
    Me.mskVlEstornoDeducao.Size = New System.Drawing.Size(217, 19)
    Me.mskVlEstornoDeducao.TabIndex = 30
    Me.mskVlEstornoDeducao.TabStop = False
    Me.mskVlEstornoDeducao.ThousandDelimiter = True
    '
    'mskVlSaldoArrecadarPeriodo
    '
    Me.mskVlSaldoArrecadarPeriodo.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlSaldoArrecadarPeriodo.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlSaldoArrecadarPeriodo.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlSaldoArrecadarPeriodo.Caption = "Saldo a Arrecadar no Período:"
    Me.mskVlSaldoArrecadarPeriodo.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlSaldoArrecadarPeriodo.DisableCaptionDescription = False
    Me.mskVlSaldoArrecadarPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlSaldoArrecadarPeriodo.KeyPreview = True
    Me.mskVlSaldoArrecadarPeriodo.Location = New System.Drawing.Point(572, 96)
    Me.mskVlSaldoArrecadarPeriodo.Locked6 = True
    Me.mskVlSaldoArrecadarPeriodo.Mask = "###########0,00"
    Me.mskVlSaldoArrecadarPeriodo.Name = "mskVlSaldoArrecadarPeriodo"
    Me.mskVlSaldoArrecadarPeriodo.Sign = True
    Me.mskVlSaldoArrecadarPeriodo.Size = New System.Drawing.Size(257, 19)
    Me.mskVlSaldoArrecadarPeriodo.TabIndex = 31
    Me.mskVlSaldoArrecadarPeriodo.TabStop = False
    Me.mskVlSaldoArrecadarPeriodo.ThousandDelimiter = True
    '
    'mskVlArrecadacaoReceitaLiquida
    '
    Me.mskVlArrecadacaoReceitaLiquida.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlArrecadacaoReceitaLiquida.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlArrecadacaoReceitaLiquida.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlArrecadacaoReceitaLiquida.Caption = "Arrecadação (Receita Líquida):"
    Me.mskVlArrecadacaoReceitaLiquida.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlArrecadacaoReceitaLiquida.DisableCaptionDescription = False
    Me.mskVlArrecadacaoReceitaLiquida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlArrecadacaoReceitaLiquida.KeyPreview = True
    Me.mskVlArrecadacaoReceitaLiquida.Location = New System.Drawing.Point(292, 96)
    Me.mskVlArrecadacaoReceitaLiquida.Locked6 = True
    Me.mskVlArrecadacaoReceitaLiquida.Mask = "###########0,00"
    Me.mskVlArrecadacaoReceitaLiquida.Name = "mskVlArrecadacaoReceitaLiquida"
    Me.mskVlArrecadacaoReceitaLiquida.Sign = True
    Me.mskVlArrecadacaoReceitaLiquida.Size = New System.Drawing.Size(265, 19)
    Me.mskVlArrecadacaoReceitaLiquida.TabIndex = 32
    Me.mskVlArrecadacaoReceitaLiquida.TabStop = False
    Me.mskVlArrecadacaoReceitaLiquida.ThousandDelimiter = True
    '
    'mskVlArrecadacaoBrutaAno
    '
    Me.mskVlArrecadacaoBrutaAno.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlArrecadacaoBrutaAno.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlArrecadacaoBrutaAno.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlArrecadacaoBrutaAno.Caption = "Arrecadação Bruta no Ano:"
    Me.mskVlArrecadacaoBrutaAno.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlArrecadacaoBrutaAno.DisableCaptionDescription = False
    Me.mskVlArrecadacaoBrutaAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlArrecadacaoBrutaAno.KeyPreview = True
    Me.mskVlArrecadacaoBrutaAno.Location = New System.Drawing.Point(584, 16)
    Me.mskVlArrecadacaoBrutaAno.Locked6 = True
    Me.mskVlArrecadacaoBrutaAno.Mask = "###########0,00"
    Me.mskVlArrecadacaoBrutaAno.Name = "mskVlArrecadacaoBrutaAno"
    Me.mskVlArrecadacaoBrutaAno.Sign = True
    Me.mskVlArrecadacaoBrutaAno.Size = New System.Drawing.Size(245, 19)
    Me.mskVlArrecadacaoBrutaAno.TabIndex = 33
    Me.mskVlArrecadacaoBrutaAno.TabStop = False
    Me.mskVlArrecadacaoBrutaAno.ThousandDelimiter = True
    '
    'mskVlDeducaoReceitaAno
    '
    Me.mskVlDeducaoReceitaAno.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlDeducaoReceitaAno.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlDeducaoReceitaAno.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlDeducaoReceitaAno.Caption = "Dedução da Receita no Ano:"
    Me.mskVlDeducaoReceitaAno.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlDeducaoReceitaAno.DisableCaptionDescription = False
    Me.mskVlDeducaoReceitaAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlDeducaoReceitaAno.KeyPreview = True
    Me.mskVlDeducaoReceitaAno.Location = New System.Drawing.Point(576, 36)
    Me.mskVlDeducaoReceitaAno.Locked6 = True
    Me.mskVlDeducaoReceitaAno.Mask = "###########0,00"
    Me.mskVlDeducaoReceitaAno.Name = "mskVlDeducaoReceitaAno"
    Me.mskVlDeducaoReceitaAno.Sign = True
    Me.mskVlDeducaoReceitaAno.Size = New System.Drawing.Size(253, 19)
    Me.mskVlDeducaoReceitaAno.TabIndex = 34
    Me.mskVlDeducaoReceitaAno.TabStop = False
    Me.mskVlDeducaoReceitaAno.ThousandDelimiter = True
    '
    'mskVlArrecadacaoLiquidaAno
    '
    Me.mskVlArrecadacaoLiquidaAno.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlArrecadacaoLiquidaAno.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlArrecadacaoLiquidaAno.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlArrecadacaoLiquidaAno.Caption = "Arrecadação Líquida no Ano:"
    Me.mskVlArrecadacaoLiquidaAno.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlArrecadacaoLiquidaAno.DisableCaptionDescription = False
    Me.mskVlArrecadacaoLiquidaAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlArrecadacaoLiquidaAno.KeyPreview = True
    Me.mskVlArrecadacaoLiquidaAno.Location = New System.Drawing.Point(576, 56)
    Me.mskVlArrecadacaoLiquidaAno.Locked6 = True
    Me.mskVlArrecadacaoLiquidaAno.Mask = "###########0,00"
    Me.mskVlArrecadacaoLiquidaAno.Name = "mskVlArrecadacaoLiquidaAno"
    Me.mskVlArrecadacaoLiquidaAno.Sign = True
    Me.mskVlArrecadacaoLiquidaAno.Size = New System.Drawing.Size(253, 19)
    Me.mskVlArrecadacaoLiquidaAno.TabIndex = 35
    Me.mskVlArrecadacaoLiquidaAno.TabStop = False
    Me.mskVlArrecadacaoLiquidaAno.ThousandDelimiter = True
    '
    'mskVlSaldoArrecadarAno
    '
    Me.mskVlSaldoArrecadarAno.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskVlSaldoArrecadarAno.BackColor = System.Drawing.SystemColors.Control
    Me.mskVlSaldoArrecadarAno.BorderStyle = SUControls.SUMaskBorderStyle.Flat
    Me.mskVlSaldoArrecadarAno.Caption = "Saldo a Arrecadar no Ano:"
    Me.mskVlSaldoArrecadarAno.DataType = SUControls.SUMaskDataType.Number
    Me.mskVlSaldoArrecadarAno.DisableCaptionDescription = False
    Me.mskVlSaldoArrecadarAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskVlSaldoArrecadarAno.KeyPreview = True
    Me.mskVlSaldoArrecadarAno.Location = New System.Drawing.Point(588, 76)
    Me.mskVlSaldoArrecadarAno.Locked6 = True
    Me.mskVlSaldoArrecadarAno.Mask = "###########0,00"
    Me.mskVlSaldoArrecadarAno.Name = "mskVlSaldoArrecadarAno"
    Me.mskVlSaldoArrecadarAno.Sign = True
    Me.mskVlSaldoArrecadarAno.Size = New System.Drawing.Size(241, 19)
    Me.mskVlSaldoArrecadarAno.TabIndex = 36
    Me.mskVlSaldoArrecadarAno.TabStop = False
    Me.mskVlSaldoArrecadarAno.ThousandDelimiter = True
    '
    'fraFiltros
    '
    Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
    Me.fraFiltros.Controls.Add(Me.fraFiltroTipoRegistro)
    Me.fraFiltros.Controls.Add(Me.fraFiltroPeriodo)
    Me.fraFiltros.Controls.Add(Me.Frame2)
    Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFiltros.Location = New System.Drawing.Point(4, 153)
    Me.fraFiltros.Name = "fraFiltros"
    Me.fraFiltros.Size = New System.Drawing.Size(837, 107)
    Me.fraFiltros.TabIndex = 7
    Me.fraFiltros.TabStop = False
    Me.fraFiltros.Text = "Filtros"
    '
    'fraFiltroTipoRegistro
    '
    Me.fraFiltroTipoRegistro.BackColor = System.Drawing.SystemColors.Control
    Me.fraFiltroTipoRegistro.Controls.Add(Me.cboTipoRegistro)
    Me.fraFiltroTipoRegistro.Controls.Add(Me.lblTipoRegistro)
    Me.fraFiltroTipoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraFiltroTipoRegistro.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFiltroTipoRegistro.Location = New System.Drawing.Point(384, 16)
    Me.fraFiltroTipoRegistro.Name = "fraFiltroTipoRegistro"
    Me.fraFiltroTipoRegistro.Size = New System.Drawing.Size(445, 41)
    Me.fraFiltroTipoRegistro.TabIndex = 13
    Me.fraFiltroTipoRegistro.TabStop = False
    '
    'cboTipoRegistro
    '
    Me.cboTipoRegistro.BackColor = System.Drawing.Color.White
    Me.cboTipoRegistro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTipoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboTipoRegistro.Location = New System.Drawing.Point(104, 12)
    Me.cboTipoRegistro.Name = "cboTipoRegistro"
    Me.cboTipoRegistro.Size = New System.Drawing.Size(177, 21)
    Me.cboTipoRegistro.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboTipoRegistro.TabIndex = 13
    '
    'lblTipoRegistro
    '
    Me.lblTipoRegistro.BackColor = System.Drawing.SystemColors.Control
    Me.lblTipoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTipoRegistro.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblTipoRegistro.Location = New System.Drawing.Point(15, 16)
    Me.lblTipoRegistro.Name = "lblTipoRegistro"
    Me.lblTipoRegistro.Size = New System.Drawing.Size(88, 13)
    Me.lblTipoRegistro.TabIndex = 12
    Me.lblTipoRegistro.Text = "Tipo de Registro:"
    '
    'fraFiltroPeriodo
    '
    Me.fraFiltroPeriodo.BackColor = System.Drawing.SystemColors.Control
    Me.fraFiltroPeriodo.Controls.Add(Me.mskdtInicial)
    Me.fraFiltroPeriodo.Controls.Add(Me.mskdtFinal)
    Me.fraFiltroPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraFiltroPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFiltroPeriodo.Location = New System.Drawing.Point(8, 16)
    Me.fraFiltroPeriodo.Name = "fraFiltroPeriodo"
    Me.fraFiltroPeriodo.Size = New System.Drawing.Size(365, 41)
    Me.fraFiltroPeriodo.TabIndex = 8
    Me.fraFiltroPeriodo.TabStop = False
    Me.fraFiltroPeriodo.Text = "Período"
    '
    'mskdtInicial
    '
    Me.mskdtInicial.Caption = "Data Inicial:"
    Me.mskdtInicial.ConsiderNullAsZero = False
    Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
    Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtInicial.HelpButton = True
    Me.mskdtInicial.KeyPreview = True
    Me.mskdtInicial.Location = New System.Drawing.Point(8, 16)
    Me.mskdtInicial.Mask = "DD/MM/YYYY"
    Me.mskdtInicial.Name = "mskdtInicial"
    Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
    Me.mskdtInicial.Size = New System.Drawing.Size(164, 20)
    Me.mskdtInicial.TabIndex = 9
    Me.mskdtInicial.Version = SUControls.SUMaskButton.sumbCalendar
    '
    'mskdtFinal
    '
    Me.mskdtFinal.Caption = "Data Final:"
    Me.mskdtFinal.ConsiderNullAsZero = False
    Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
    Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtFinal.HelpButton = True
    Me.mskdtFinal.KeyPreview = True
    Me.mskdtFinal.Location = New System.Drawing.Point(192, 16)
    Me.mskdtFinal.Mask = "DD/MM/YYYY"
    Me.mskdtFinal.Name = "mskdtFinal"
    Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
    Me.mskdtFinal.Size = New System.Drawing.Size(160, 20)
    Me.mskdtFinal.TabIndex = 10
    Me.mskdtFinal.Version = SUControls.SUMaskButton.sumbCalendar
    '
    'Frame2
    '
    Me.Frame2.BackColor = System.Drawing.SystemColors.Control
    Me.Frame2.Controls.Add(Me.chkTipoMov_Arrecadacao)
    Me.Frame2.Controls.Add(Me.chkTipoMov_EstornoArrecadacao)
    Me.Frame2.Controls.Add(Me.chkTipoMov_Deducoes)
    Me.Frame2.Controls.Add(Me.chkTipoMov_EstornoDeducoes)
    Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame2.Location = New System.Drawing.Point(8, 58)
    Me.Frame2.Name = "Frame2"
    Me.Frame2.Size = New System.Drawing.Size(821, 45)
    Me.Frame2.TabIndex = 14
    Me.Frame2.TabStop = False
    Me.Frame2.Text = "Tipos de Movimentação"
    '
    'chkTipoMov_Arrecadacao
    '
    Me.chkTipoMov_Arrecadacao.BackColor = System.Drawing.SystemColors.Control
    Me.chkTipoMov_Arrecadacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTipoMov_Arrecadacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTipoMov_Arrecadacao.Location = New System.Drawing.Point(44, 20)
    Me.chkTipoMov_Arrecadacao.Name = "chkTipoMov_Arrecadacao"
    Me.chkTipoMov_Arrecadacao.Size = New System.Drawing.Size(87, 18)
    Me.chkTipoMov_Arrecadacao.TabIndex = 15
    Me.chkTipoMov_Arrecadacao.Text = "&Arrecadação"
    Me.chkTipoMov_Arrecadacao.UseVisualStyleBackColor = False
    '
    'chkTipoMov_EstornoArrecadacao
    '
    Me.chkTipoMov_EstornoArrecadacao.BackColor = System.Drawing.SystemColors.Control
    Me.chkTipoMov_EstornoArrecadacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTipoMov_EstornoArrecadacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTipoMov_EstornoArrecadacao.Location = New System.Drawing.Point(240, 20)
    Me.chkTipoMov_EstornoArrecadacao.Name = "chkTipoMov_EstornoArrecadacao"
    Me.chkTipoMov_EstornoArrecadacao.Size = New System.Drawing.Size(143, 18)
    Me.chkTipoMov_EstornoArrecadacao.TabIndex = 16
    Me.chkTipoMov_EstornoArrecadacao.Text = "&Estorno de Arrecadação"
    Me.chkTipoMov_EstornoArrecadacao.UseVisualStyleBackColor = False
    '
    'chkTipoMov_Deducoes
    '
    Me.chkTipoMov_Deducoes.BackColor = System.Drawing.SystemColors.Control
    Me.chkTipoMov_Deducoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTipoMov_Deducoes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTipoMov_Deducoes.Location = New System.Drawing.Point(480, 20)
    Me.chkTipoMov_Deducoes.Name = "chkTipoMov_Deducoes"
    Me.chkTipoMov_Deducoes.Size = New System.Drawing.Size(79, 18)
    Me.chkTipoMov_Deducoes.TabIndex = 17
    Me.chkTipoMov_Deducoes.Text = "&Deduções"
    Me.chkTipoMov_Deducoes.UseVisualStyleBackColor = False
    '
    'chkTipoMov_EstornoDeducoes
    '
    Me.chkTipoMov_EstornoDeducoes.BackColor = System.Drawing.SystemColors.Control
    Me.chkTipoMov_EstornoDeducoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTipoMov_EstornoDeducoes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTipoMov_EstornoDeducoes.Location = New System.Drawing.Point(652, 20)
    Me.chkTipoMov_EstornoDeducoes.Name = "chkTipoMov_EstornoDeducoes"
    Me.chkTipoMov_EstornoDeducoes.Size = New System.Drawing.Size(131, 18)
    Me.chkTipoMov_EstornoDeducoes.TabIndex = 18
    Me.chkTipoMov_EstornoDeducoes.Text = "Est&orno de Deduções"
    Me.chkTipoMov_EstornoDeducoes.UseVisualStyleBackColor = False
    '
    'fraDadosReceita
    '
    Me.fraDadosReceita.BackColor = System.Drawing.SystemColors.Control
    Me.fraDadosReceita.Controls.Add(Me.mskcdUG)
    Me.fraDadosReceita.Controls.Add(Me.mskCdReceita)
    Me.fraDadosReceita.Controls.Add(Me.mskCdFonteRecursos)
    Me.fraDadosReceita.Controls.Add(Me.mskCdCodigoAplicacao)
    Me.fraDadosReceita.Controls.Add(Me.lbldsContaReceita)
    Me.fraDadosReceita.Controls.Add(Me.lblCatEconomica)
    Me.fraDadosReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraDadosReceita.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraDadosReceita.Location = New System.Drawing.Point(4, 37)
    Me.fraDadosReceita.Name = "fraDadosReceita"
    Me.fraDadosReceita.Size = New System.Drawing.Size(837, 117)
    Me.fraDadosReceita.TabIndex = 0
    Me.fraDadosReceita.TabStop = False
    Me.fraDadosReceita.Text = "Dados da Receita"
    '
    'mskcdUG
    '
    Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskcdUG.Caption = "Unidade Gestora:"
    Me.mskcdUG.ConsiderNullAsZero = False
    Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
    Me.mskcdUG.DescriptionLength = 40
    Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUG.HelpButton = True
    Me.mskcdUG.KeyPreview = True
    Me.mskcdUG.Location = New System.Drawing.Point(36, 16)
    Me.mskcdUG.Mask = "0000"
    Me.mskcdUG.Name = "mskcdUG"
    Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
    Me.mskcdUG.Size = New System.Drawing.Size(612, 20)
    Me.mskcdUG.TabIndex = 1
    '
    'mskCdReceita
    '
    Me.mskCdReceita.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskCdReceita.Caption = "Receita:"
    Me.mskCdReceita.ConsiderNullAsZero = False
    Me.mskCdReceita.ConsiderNumberAsString = True
    Me.mskCdReceita.DataType = SUControls.SUMaskDataType.Number
    Me.mskCdReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdReceita.HelpButton = True
    Me.mskCdReceita.KeyPreview = True
    Me.mskCdReceita.Location = New System.Drawing.Point(80, 39)
    Me.mskCdReceita.Mask = "######"
    Me.mskCdReceita.Name = "mskCdReceita"
    Me.mskCdReceita.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
    Me.mskCdReceita.Size = New System.Drawing.Size(120, 20)
    Me.mskCdReceita.TabIndex = 2
    '
    'mskCdFonteRecursos
    '
    Me.mskCdFonteRecursos.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskCdFonteRecursos.BackColor = System.Drawing.SystemColors.Control
    Me.mskCdFonteRecursos.Caption = "Fonte de Recursos:"
    Me.mskCdFonteRecursos.ConsiderNullAsZero = False
    Me.mskCdFonteRecursos.DescriptionLength = 45
    Me.mskCdFonteRecursos.DisableCaptionDescription = False
    Me.mskCdFonteRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdFonteRecursos.KeyPreview = True
    Me.mskCdFonteRecursos.Location = New System.Drawing.Point(24, 69)
    Me.mskCdFonteRecursos.Locked6 = True
    Me.mskCdFonteRecursos.MaxLength = 32767
    Me.mskCdFonteRecursos.Name = "mskCdFonteRecursos"
    Me.mskCdFonteRecursos.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
    Me.mskCdFonteRecursos.Size = New System.Drawing.Size(660, 20)
    Me.mskCdFonteRecursos.TabIndex = 5
    Me.mskCdFonteRecursos.TabStop = False
    '
    'mskCdCodigoAplicacao
    '
    Me.mskCdCodigoAplicacao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskCdCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
    Me.mskCdCodigoAplicacao.Caption = "Código de Aplicação:"
    Me.mskCdCodigoAplicacao.ConsiderNullAsZero = False
    Me.mskCdCodigoAplicacao.DescriptionLength = 45
    Me.mskCdCodigoAplicacao.DisableCaptionDescription = False
    Me.mskCdCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCodigoAplicacao.KeyPreview = True
    Me.mskCdCodigoAplicacao.Location = New System.Drawing.Point(16, 93)
    Me.mskCdCodigoAplicacao.Locked6 = True
    Me.mskCdCodigoAplicacao.MaxLength = 32767
    Me.mskCdCodigoAplicacao.Name = "mskCdCodigoAplicacao"
    Me.mskCdCodigoAplicacao.Scrollbars = SUControls.SUMaskScrollbars.sumsNone
    Me.mskCdCodigoAplicacao.Size = New System.Drawing.Size(668, 20)
    Me.mskCdCodigoAplicacao.TabIndex = 6
    Me.mskCdCodigoAplicacao.TabStop = False
    '
    'lbldsContaReceita
    '
    Me.lbldsContaReceita.BackColor = System.Drawing.SystemColors.Highlight
    Me.lbldsContaReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsContaReceita.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsContaReceita.Location = New System.Drawing.Point(208, 39)
    Me.lbldsContaReceita.Name = "lbldsContaReceita"
    Me.lbldsContaReceita.Size = New System.Drawing.Size(429, 13)
    Me.lbldsContaReceita.TabIndex = 3
    Me.lbldsContaReceita.Text = " "
    '
    'lblCatEconomica
    '
    Me.lblCatEconomica.BackColor = System.Drawing.SystemColors.Highlight
    Me.lblCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblCatEconomica.Location = New System.Drawing.Point(208, 55)
    Me.lblCatEconomica.Name = "lblCatEconomica"
    Me.lblCatEconomica.Size = New System.Drawing.Size(277, 13)
    Me.lblCatEconomica.TabIndex = 4
    '
    'trgReceita
    '
    Me.trgReceita.AutoRedraw = True
    Me.trgReceita.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgReceita.Header = "Movimentação"
    Me.trgReceita.KeyPreview = True
    SuGridColumn1.Editable = True
    SuGridColumn1.Mask = "&&&&&"
    SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugsNone
    SuGridColumn1.VListStyle = 0
    SuGridColumn1.ZeroIsValid = False
    SuGridLayout1.Columns.Add(SuGridColumn1)
    Me.trgReceita.Layouts.Add(SuGridLayout1)
    Me.trgReceita.LineInsertType = SUControls.SUGridLineInsertType.lineFixed
    Me.trgReceita.Location = New System.Drawing.Point(4, 264)
    Me.trgReceita.Name = "trgReceita"
    Me.trgReceita.RemoveEmptyRowOnExit = True
    Me.trgReceita.Size = New System.Drawing.Size(837, 157)
    Me.trgReceita.TabIndex = 19
    Me.trgReceita.TabStop = False
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "C"
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Text = "Consulta"
    SuButtonBarButton2.AccessKey = "U"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
    SuButtonBarButton2.Text = "Configura"
    SuButtonBarButton3.AccessKey = "I"
    SuButtonBarButton3.Default = True
    SuButtonBarButton3.Text = "Imprime"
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(847, 39)
    Me.sbbButtonBar.TabIndex = 20
    '
    'frmConsultaRazaoReceitaSTN
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(847, 543)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraResumo)
    Me.Controls.Add(Me.fraFiltros)
    Me.Controls.Add(Me.fraDadosReceita)
    Me.Controls.Add(Me.trgReceita)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(390, 98)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmConsultaRazaoReceitaSTN"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Razão da Receita"
    Me.fraResumo.ResumeLayout(False)
    CType(Me.mskVlPrevisaoInicialReceitaBruta, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlPrevisaoInicialDeducoesReceita, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlPrevisaoInicialReceitaLiquida, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlReestimativaReceita, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlPrevisaoAtualizadaReceita, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlArrecadacaoReceitaBruta, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlEstornoArrecadacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlDeducaoReceita, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlEstornoDeducao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlSaldoArrecadarPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlArrecadacaoReceitaLiquida, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlArrecadacaoBrutaAno, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlDeducaoReceitaAno, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlArrecadacaoLiquidaAno, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskVlSaldoArrecadarAno, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraFiltros.ResumeLayout(False)
    Me.fraFiltroTipoRegistro.ResumeLayout(False)
    Me.fraFiltroPeriodo.ResumeLayout(False)
    CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame2.ResumeLayout(False)
    Me.fraDadosReceita.ResumeLayout(False)
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdReceita, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdFonteRecursos, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdCodigoAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trgReceita, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents fraResumo As SUControls.SUFrame
  Public WithEvents mskVlPrevisaoInicialReceitaBruta As SUControls.SUMask
  Public WithEvents mskVlPrevisaoInicialDeducoesReceita As SUControls.SUMask
  Public WithEvents mskVlPrevisaoInicialReceitaLiquida As SUControls.SUMask
  Public WithEvents mskVlReestimativaReceita As SUControls.SUMask
  Public WithEvents mskVlPrevisaoAtualizadaReceita As SUControls.SUMask
  Public WithEvents mskVlArrecadacaoReceitaBruta As SUControls.SUMask
  Public WithEvents mskVlEstornoArrecadacao As SUControls.SUMask
  Public WithEvents mskVlDeducaoReceita As SUControls.SUMask
  Public WithEvents mskVlEstornoDeducao As SUControls.SUMask
  Public WithEvents mskVlSaldoArrecadarPeriodo As SUControls.SUMask
  Public WithEvents mskVlArrecadacaoReceitaLiquida As SUControls.SUMask
  Public WithEvents mskVlArrecadacaoBrutaAno As SUControls.SUMask
  Public WithEvents mskVlDeducaoReceitaAno As SUControls.SUMask
  Public WithEvents mskVlArrecadacaoLiquidaAno As SUControls.SUMask
  Public WithEvents mskVlSaldoArrecadarAno As SUControls.SUMask
  Public WithEvents fraFiltros As SUControls.SUFrame
  Public WithEvents fraFiltroTipoRegistro As SUControls.SUFrame
  Public WithEvents cboTipoRegistro As SUControls.SUComboBox
  Public WithEvents lblTipoRegistro As SUControls.SULabel
  Public WithEvents fraFiltroPeriodo As SUControls.SUFrame
  Public WithEvents mskdtInicial As SUControls.SUMask
  Public WithEvents mskdtFinal As SUControls.SUMask
  Public WithEvents Frame2 As SUControls.SUFrame
  Public WithEvents chkTipoMov_Arrecadacao As SUControls.SUCheckBox
  Public WithEvents chkTipoMov_EstornoArrecadacao As SUControls.SUCheckBox
  Public WithEvents chkTipoMov_Deducoes As SUControls.SUCheckBox
  Public WithEvents chkTipoMov_EstornoDeducoes As SUControls.SUCheckBox
  Public WithEvents fraDadosReceita As SUControls.SUFrame
  Public WithEvents mskcdUG As SUControls.SUMask
  Public WithEvents mskCdReceita As SUControls.SUMask
  Public WithEvents mskCdFonteRecursos As SUControls.SUMask
  Public WithEvents mskCdCodigoAplicacao As SUControls.SUMask
  Public WithEvents lbldsContaReceita As SUControls.SULabel
  Public WithEvents lblCatEconomica As SUControls.SULabel
  Public WithEvents trgReceita As SUControls.SUGrid
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
