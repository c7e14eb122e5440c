<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacao13Salario
    Inherits frmBase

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
        Dim SbbButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame4 = New SUControls.SUFrame()
        Me.mskcdVerbaProvento = New SUControls.SUMask()
        Me.mskcdVerbaDesconto = New SUControls.SUMask()
        Me.fraContDiasTrabalhados = New SUControls.SUFrame()
        Me.chkInMes30Dias = New SUControls.SUCheckBox()
        Me.chkinMesFev30Dias = New SUControls.SUCheckBox()
        Me.chkinNaoTransita13Folha = New SUControls.SUCheckBox()
        Me.mskCdTipoMedia = New SUControls.SUMask()
        Me.mskNrDiasMesAquisicao = New SUControls.SUMask()
        Me.Frame3 = New SUControls.SUFrame()
        Me.chkPagaDiferenca13S = New SUControls.SUCheckBox()
        Me.optinDeduzValor13sFinal = New SUControls.SUOptionButton()
        Me.optinDeduzPerc13sFinal = New SUControls.SUOptionButton()
        Me.optinDescPerc13sFinal = New SUControls.SUOptionButton()
        Me.optinDescValor13sFinal = New SUControls.SUOptionButton()
        Me.chkPagaFolhaFinal = New SUControls.SUCheckBox()
        Me.mskDtLimite13SFinal = New SUControls.SUMask()
        Me.chkPagaMediaFinal = New SUControls.SUCheckBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.optinDeduzValor13sAnual = New SUControls.SUOptionButton()
        Me.optinDeduzPerc13sAnual = New SUControls.SUOptionButton()
        Me.chkPagaFolhaAnual = New SUControls.SUCheckBox()
        Me.mskDtLimite13SAnual = New SUControls.SUMask()
        Me.chkinPagaMediaAnual = New SUControls.SUCheckBox()
        Me.optinDescValor13sAnual = New SUControls.SUOptionButton()
        Me.optInDescPerc13sAnual = New SUControls.SUOptionButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.txtPcLimite = New SUControls.SUMask()
        Me.chkInPagaAdtoAnterior = New SUControls.SUCheckBox()
        Me.optinDeduzPerc13sAdto = New SUControls.SUOptionButton()
        Me.optinDeduzValor13sAdto = New SUControls.SUOptionButton()
        Me.optinDescPerc13sAdto = New SUControls.SUOptionButton()
        Me.optinDescValor13sAdto = New SUControls.SUOptionButton()
        Me.chkInPagaFolhaAdto = New SUControls.SUCheckBox()
        Me.chkinPgtoMedia13SAdto = New SUControls.SUCheckBox()
        Me.mskDtLimite13SAdto = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdGrupoFaltaAfastDeducao13S = New SUControls.SUMask()
        Me.Frame4.SuspendLayout()
        CType(Me.mskcdVerbaProvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContDiasTrabalhados.SuspendLayout()
        CType(Me.mskCdTipoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasMesAquisicao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.mskDtLimite13SFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskDtLimite13SAnual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtPcLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtLimite13SAdto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoFaltaAfastDeducao13S, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.mskcdVerbaProvento)
        Me.Frame4.Controls.Add(Me.mskcdVerbaDesconto)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(363, 184)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(409, 69)
        Me.Frame4.TabIndex = 16
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Antecipação Salarial do 13º Salário"
        '
        'mskcdVerbaProvento
        '
        Me.mskcdVerbaProvento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaProvento.Caption = "Verba de Provento:"
        Me.mskcdVerbaProvento.ConsiderNullAsZero = False
        Me.mskcdVerbaProvento.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdVerbaProvento.DescriptionLength = 19
        Me.mskcdVerbaProvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProvento.HelpButton = True
        Me.mskcdVerbaProvento.KeyPreview = True
        Me.mskcdVerbaProvento.Location = New System.Drawing.Point(18, 16)
        Me.mskcdVerbaProvento.Mask = "####"
        Me.mskcdVerbaProvento.Name = "mskcdVerbaProvento"
        Me.mskcdVerbaProvento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdVerbaProvento.Size = New System.Drawing.Size(370, 20)
        Me.mskcdVerbaProvento.TabIndex = 16
        '
        'mskcdVerbaDesconto
        '
        Me.mskcdVerbaDesconto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaDesconto.Caption = "Verba de Desconto:"
        Me.mskcdVerbaDesconto.ConsiderNullAsZero = False
        Me.mskcdVerbaDesconto.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdVerbaDesconto.DescriptionLength = 19
        Me.mskcdVerbaDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaDesconto.HelpButton = True
        Me.mskcdVerbaDesconto.KeyPreview = True
        Me.mskcdVerbaDesconto.Location = New System.Drawing.Point(14, 40)
        Me.mskcdVerbaDesconto.Mask = "####"
        Me.mskcdVerbaDesconto.Name = "mskcdVerbaDesconto"
        Me.mskcdVerbaDesconto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdVerbaDesconto.Size = New System.Drawing.Size(375, 20)
        Me.mskcdVerbaDesconto.TabIndex = 17
        '
        'fraContDiasTrabalhados
        '
        Me.fraContDiasTrabalhados.BackColor = System.Drawing.SystemColors.Control
        Me.fraContDiasTrabalhados.Controls.Add(Me.chkInMes30Dias)
        Me.fraContDiasTrabalhados.Controls.Add(Me.chkinMesFev30Dias)
        Me.fraContDiasTrabalhados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContDiasTrabalhados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContDiasTrabalhados.Location = New System.Drawing.Point(7, 64)
        Me.fraContDiasTrabalhados.Name = "fraContDiasTrabalhados"
        Me.fraContDiasTrabalhados.Size = New System.Drawing.Size(350, 71)
        Me.fraContDiasTrabalhados.TabIndex = 1
        Me.fraContDiasTrabalhados.TabStop = False
        Me.fraContDiasTrabalhados.Text = "Contagem dos dias trabalhados no mês da admissão"
        '
        'chkInMes30Dias
        '
        Me.chkInMes30Dias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInMes30Dias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInMes30Dias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInMes30Dias.Location = New System.Drawing.Point(10, 20)
        Me.chkInMes30Dias.Name = "chkInMes30Dias"
        Me.chkInMes30Dias.Size = New System.Drawing.Size(233, 21)
        Me.chkInMes30Dias.TabIndex = 2
        Me.chkInMes30Dias.Text = "Consider&ar 30 dias para mês com 31"
        Me.chkInMes30Dias.UseVisualStyleBackColor = False
        '
        'chkinMesFev30Dias
        '
        Me.chkinMesFev30Dias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMesFev30Dias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMesFev30Dias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMesFev30Dias.Location = New System.Drawing.Point(10, 44)
        Me.chkinMesFev30Dias.Name = "chkinMesFev30Dias"
        Me.chkinMesFev30Dias.Size = New System.Drawing.Size(231, 21)
        Me.chkinMesFev30Dias.TabIndex = 3
        Me.chkinMesFev30Dias.Text = "Considerar 30 dias para mês de &Fevereiro"
        Me.chkinMesFev30Dias.UseVisualStyleBackColor = False
        '
        'chkinNaoTransita13Folha
        '
        Me.chkinNaoTransita13Folha.BackColor = System.Drawing.SystemColors.Control
        Me.chkinNaoTransita13Folha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinNaoTransita13Folha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinNaoTransita13Folha.Location = New System.Drawing.Point(9, 161)
        Me.chkinNaoTransita13Folha.Name = "chkinNaoTransita13Folha"
        Me.chkinNaoTransita13Folha.Size = New System.Drawing.Size(364, 18)
        Me.chkinNaoTransita13Folha.TabIndex = 5
        Me.chkinNaoTransita13Folha.Text = "Não transita o &13° Salário na Folha quando o pagamento for separado"
        Me.chkinNaoTransita13Folha.UseVisualStyleBackColor = False
        '
        'mskCdTipoMedia
        '
        Me.mskCdTipoMedia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdTipoMedia.Caption = "Tipo de Média:"
        Me.mskCdTipoMedia.ConsiderNullAsZero = False
        Me.mskCdTipoMedia.DataType = SUControls.SUMaskDataType.Character
        Me.mskCdTipoMedia.DescriptionLength = 16
        Me.mskCdTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoMedia.HelpButton = True
        Me.mskCdTipoMedia.KeyPreview = True
        Me.mskCdTipoMedia.Location = New System.Drawing.Point(9, 139)
        Me.mskCdTipoMedia.Mask = "##"
        Me.mskCdTipoMedia.Name = "mskCdTipoMedia"
        Me.mskCdTipoMedia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTipoMedia.Size = New System.Drawing.Size(304, 20)
        Me.mskCdTipoMedia.TabIndex = 4
        '
        'mskNrDiasMesAquisicao
        '
        Me.mskNrDiasMesAquisicao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrDiasMesAquisicao.Caption = "Número de dias a serem trabalhados no mês para Aquisição de Avos:"
        Me.mskNrDiasMesAquisicao.ConsiderNullAsZero = False
        Me.mskNrDiasMesAquisicao.DataType = SUControls.SUMaskDataType.Character
        Me.mskNrDiasMesAquisicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasMesAquisicao.KeyPreview = True
        Me.mskNrDiasMesAquisicao.Location = New System.Drawing.Point(3, 41)
        Me.mskNrDiasMesAquisicao.Mask = "##"
        Me.mskNrDiasMesAquisicao.Name = "mskNrDiasMesAquisicao"
        Me.mskNrDiasMesAquisicao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrDiasMesAquisicao.Size = New System.Drawing.Size(358, 20)
        Me.mskNrDiasMesAquisicao.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkPagaDiferenca13S)
        Me.Frame3.Controls.Add(Me.optinDeduzValor13sFinal)
        Me.Frame3.Controls.Add(Me.optinDeduzPerc13sFinal)
        Me.Frame3.Controls.Add(Me.optinDescPerc13sFinal)
        Me.Frame3.Controls.Add(Me.optinDescValor13sFinal)
        Me.Frame3.Controls.Add(Me.chkPagaFolhaFinal)
        Me.Frame3.Controls.Add(Me.mskDtLimite13SFinal)
        Me.Frame3.Controls.Add(Me.chkPagaMediaFinal)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(363, 282)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(409, 139)
        Me.Frame3.TabIndex = 27
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "13º Salário Final"
        '
        'chkPagaDiferenca13S
        '
        Me.chkPagaDiferenca13S.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaDiferenca13S.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaDiferenca13S.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaDiferenca13S.Location = New System.Drawing.Point(10, 42)
        Me.chkPagaDiferenca13S.Name = "chkPagaDiferenca13S"
        Me.chkPagaDiferenca13S.Size = New System.Drawing.Size(225, 18)
        Me.chkPagaDiferenca13S.TabIndex = 29
        Me.chkPagaDiferenca13S.Text = "Pagar 1&3º Salário Final"
        Me.chkPagaDiferenca13S.UseVisualStyleBackColor = False
        '
        'optinDeduzValor13sFinal
        '
        Me.optinDeduzValor13sFinal.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzValor13sFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzValor13sFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzValor13sFinal.Location = New System.Drawing.Point(10, 96)
        Me.optinDeduzValor13sFinal.Name = "optinDeduzValor13sFinal"
        Me.optinDeduzValor13sFinal.Size = New System.Drawing.Size(134, 18)
        Me.optinDeduzValor13sFinal.TabIndex = 32
        Me.optinDeduzValor13sFinal.TabStop = True
        Me.optinDeduzValor13sFinal.Text = "Deduzir Val&or Anterior"
        Me.optinDeduzValor13sFinal.UseVisualStyleBackColor = False
        '
        'optinDeduzPerc13sFinal
        '
        Me.optinDeduzPerc13sFinal.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzPerc13sFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzPerc13sFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzPerc13sFinal.Location = New System.Drawing.Point(150, 96)
        Me.optinDeduzPerc13sFinal.Name = "optinDeduzPerc13sFinal"
        Me.optinDeduzPerc13sFinal.Size = New System.Drawing.Size(161, 18)
        Me.optinDeduzPerc13sFinal.TabIndex = 33
        Me.optinDeduzPerc13sFinal.TabStop = True
        Me.optinDeduzPerc13sFinal.Text = "Deduzir Per&centual Anterior"
        Me.optinDeduzPerc13sFinal.UseVisualStyleBackColor = False
        '
        'optinDescPerc13sFinal
        '
        Me.optinDescPerc13sFinal.BackColor = System.Drawing.SystemColors.Control
        Me.optinDescPerc13sFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDescPerc13sFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDescPerc13sFinal.Location = New System.Drawing.Point(150, 114)
        Me.optinDescPerc13sFinal.Name = "optinDescPerc13sFinal"
        Me.optinDescPerc13sFinal.Size = New System.Drawing.Size(177, 18)
        Me.optinDescPerc13sFinal.TabIndex = 35
        Me.optinDescPerc13sFinal.TabStop = True
        Me.optinDescPerc13sFinal.Text = "Descontar Percentual Anterior"
        Me.optinDescPerc13sFinal.UseVisualStyleBackColor = False
        Me.optinDescPerc13sFinal.Visible = False
        '
        'optinDescValor13sFinal
        '
        Me.optinDescValor13sFinal.BackColor = System.Drawing.SystemColors.Control
        Me.optinDescValor13sFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDescValor13sFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDescValor13sFinal.Location = New System.Drawing.Point(10, 114)
        Me.optinDescValor13sFinal.Name = "optinDescValor13sFinal"
        Me.optinDescValor13sFinal.Size = New System.Drawing.Size(153, 18)
        Me.optinDescValor13sFinal.TabIndex = 34
        Me.optinDescValor13sFinal.TabStop = True
        Me.optinDescValor13sFinal.Text = "Descontar &Valor Anterior"
        Me.optinDescValor13sFinal.UseVisualStyleBackColor = False
        Me.optinDescValor13sFinal.Visible = False
        '
        'chkPagaFolhaFinal
        '
        Me.chkPagaFolhaFinal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaFolhaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaFolhaFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaFolhaFinal.Location = New System.Drawing.Point(10, 76)
        Me.chkPagaFolhaFinal.Name = "chkPagaFolhaFinal"
        Me.chkPagaFolhaFinal.Size = New System.Drawing.Size(211, 19)
        Me.chkPagaFolhaFinal.TabIndex = 31
        Me.chkPagaFolhaFinal.Text = "Pagar Junto com a Fol&ha Mensal"
        Me.chkPagaFolhaFinal.UseVisualStyleBackColor = False
        '
        'mskDtLimite13SFinal
        '
        Me.mskDtLimite13SFinal.Caption = "Data de Limite:"
        Me.mskDtLimite13SFinal.ConsiderNullAsZero = False
        Me.mskDtLimite13SFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLimite13SFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLimite13SFinal.KeyPreview = True
        Me.mskDtLimite13SFinal.Location = New System.Drawing.Point(8, 20)
        Me.mskDtLimite13SFinal.Mask = "DD/MM/YYYY"
        Me.mskDtLimite13SFinal.Name = "mskDtLimite13SFinal"
        Me.mskDtLimite13SFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtLimite13SFinal.Size = New System.Drawing.Size(151, 20)
        Me.mskDtLimite13SFinal.TabIndex = 28
        '
        'chkPagaMediaFinal
        '
        Me.chkPagaMediaFinal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaMediaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaMediaFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaMediaFinal.Location = New System.Drawing.Point(10, 58)
        Me.chkPagaMediaFinal.Name = "chkPagaMediaFinal"
        Me.chkPagaMediaFinal.Size = New System.Drawing.Size(102, 18)
        Me.chkPagaMediaFinal.TabIndex = 30
        Me.chkPagaMediaFinal.Text = "Pagar Mé&dia"
        Me.chkPagaMediaFinal.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optinDeduzValor13sAnual)
        Me.Frame2.Controls.Add(Me.optinDeduzPerc13sAnual)
        Me.Frame2.Controls.Add(Me.chkPagaFolhaAnual)
        Me.Frame2.Controls.Add(Me.mskDtLimite13SAnual)
        Me.Frame2.Controls.Add(Me.chkinPagaMediaAnual)
        Me.Frame2.Controls.Add(Me.optinDescValor13sAnual)
        Me.Frame2.Controls.Add(Me.optInDescPerc13sAnual)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(9, 282)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(350, 139)
        Me.Frame2.TabIndex = 19
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "13º Salário Anual"
        '
        'optinDeduzValor13sAnual
        '
        Me.optinDeduzValor13sAnual.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzValor13sAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzValor13sAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzValor13sAnual.Location = New System.Drawing.Point(10, 114)
        Me.optinDeduzValor13sAnual.Name = "optinDeduzValor13sAnual"
        Me.optinDeduzValor13sAnual.Size = New System.Drawing.Size(145, 18)
        Me.optinDeduzValor13sAnual.TabIndex = 25
        Me.optinDeduzValor13sAnual.TabStop = True
        Me.optinDeduzValor13sAnual.Text = "Dedu&zir Valor Anterior"
        Me.optinDeduzValor13sAnual.UseVisualStyleBackColor = False
        Me.optinDeduzValor13sAnual.Visible = False
        '
        'optinDeduzPerc13sAnual
        '
        Me.optinDeduzPerc13sAnual.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzPerc13sAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzPerc13sAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzPerc13sAnual.Location = New System.Drawing.Point(155, 115)
        Me.optinDeduzPerc13sAnual.Name = "optinDeduzPerc13sAnual"
        Me.optinDeduzPerc13sAnual.Size = New System.Drawing.Size(169, 18)
        Me.optinDeduzPerc13sAnual.TabIndex = 26
        Me.optinDeduzPerc13sAnual.TabStop = True
        Me.optinDeduzPerc13sAnual.Text = "Deduzir Percentual An&terior"
        Me.optinDeduzPerc13sAnual.UseVisualStyleBackColor = False
        Me.optinDeduzPerc13sAnual.Visible = False
        '
        'chkPagaFolhaAnual
        '
        Me.chkPagaFolhaAnual.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaFolhaAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaFolhaAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaFolhaAnual.Location = New System.Drawing.Point(10, 74)
        Me.chkPagaFolhaAnual.Name = "chkPagaFolhaAnual"
        Me.chkPagaFolhaAnual.Size = New System.Drawing.Size(211, 19)
        Me.chkPagaFolhaAnual.TabIndex = 22
        Me.chkPagaFolhaAnual.Text = "Pagar &Junto com a Folha Mensal"
        Me.chkPagaFolhaAnual.UseVisualStyleBackColor = False
        '
        'mskDtLimite13SAnual
        '
        Me.mskDtLimite13SAnual.Caption = "Data de Limite:"
        Me.mskDtLimite13SAnual.ConsiderNullAsZero = False
        Me.mskDtLimite13SAnual.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLimite13SAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLimite13SAnual.KeyPreview = True
        Me.mskDtLimite13SAnual.Location = New System.Drawing.Point(12, 20)
        Me.mskDtLimite13SAnual.Mask = "DD/MM/YYYY"
        Me.mskDtLimite13SAnual.Name = "mskDtLimite13SAnual"
        Me.mskDtLimite13SAnual.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtLimite13SAnual.Size = New System.Drawing.Size(151, 20)
        Me.mskDtLimite13SAnual.TabIndex = 20
        '
        'chkinPagaMediaAnual
        '
        Me.chkinPagaMediaAnual.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaMediaAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaMediaAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaMediaAnual.Location = New System.Drawing.Point(10, 56)
        Me.chkinPagaMediaAnual.Name = "chkinPagaMediaAnual"
        Me.chkinPagaMediaAnual.Size = New System.Drawing.Size(100, 18)
        Me.chkinPagaMediaAnual.TabIndex = 21
        Me.chkinPagaMediaAnual.Text = "&Pagar Média"
        Me.chkinPagaMediaAnual.UseVisualStyleBackColor = False
        '
        'optinDescValor13sAnual
        '
        Me.optinDescValor13sAnual.BackColor = System.Drawing.SystemColors.Control
        Me.optinDescValor13sAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDescValor13sAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDescValor13sAnual.Location = New System.Drawing.Point(10, 96)
        Me.optinDescValor13sAnual.Name = "optinDescValor13sAnual"
        Me.optinDescValor13sAnual.Size = New System.Drawing.Size(145, 18)
        Me.optinDescValor13sAnual.TabIndex = 23
        Me.optinDescValor13sAnual.TabStop = True
        Me.optinDescValor13sAnual.Text = "Descontar Valor A&nterior"
        Me.optinDescValor13sAnual.UseVisualStyleBackColor = False
        '
        'optInDescPerc13sAnual
        '
        Me.optInDescPerc13sAnual.BackColor = System.Drawing.SystemColors.Control
        Me.optInDescPerc13sAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInDescPerc13sAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInDescPerc13sAnual.Location = New System.Drawing.Point(155, 96)
        Me.optInDescPerc13sAnual.Name = "optInDescPerc13sAnual"
        Me.optInDescPerc13sAnual.Size = New System.Drawing.Size(172, 18)
        Me.optInDescPerc13sAnual.TabIndex = 24
        Me.optInDescPerc13sAnual.TabStop = True
        Me.optInDescPerc13sAnual.Text = "D&escontar Percentual Anterior"
        Me.optInDescPerc13sAnual.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtPcLimite)
        Me.Frame1.Controls.Add(Me.chkInPagaAdtoAnterior)
        Me.Frame1.Controls.Add(Me.optinDeduzPerc13sAdto)
        Me.Frame1.Controls.Add(Me.optinDeduzValor13sAdto)
        Me.Frame1.Controls.Add(Me.optinDescPerc13sAdto)
        Me.Frame1.Controls.Add(Me.optinDescValor13sAdto)
        Me.Frame1.Controls.Add(Me.chkInPagaFolhaAdto)
        Me.Frame1.Controls.Add(Me.chkinPgtoMedia13SAdto)
        Me.Frame1.Controls.Add(Me.mskDtLimite13SAdto)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(363, 39)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(409, 143)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "13º Salário Adiantamento"
        '
        'txtPcLimite
        '
        Me.txtPcLimite.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtPcLimite.Caption = "Percentual:"
        Me.txtPcLimite.ConsiderNullAsZero = False
        Me.txtPcLimite.DataType = SUControls.SUMaskDataType.Character
        Me.txtPcLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcLimite.KeyPreview = True
        Me.txtPcLimite.Location = New System.Drawing.Point(160, 20)
        Me.txtPcLimite.Mask = "##0,00"
        Me.txtPcLimite.Name = "txtPcLimite"
        Me.txtPcLimite.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtPcLimite.Size = New System.Drawing.Size(105, 20)
        Me.txtPcLimite.TabIndex = 8
        '
        'chkInPagaAdtoAnterior
        '
        Me.chkInPagaAdtoAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaAdtoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaAdtoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaAdtoAnterior.Location = New System.Drawing.Point(10, 42)
        Me.chkInPagaAdtoAnterior.Name = "chkInPagaAdtoAnterior"
        Me.chkInPagaAdtoAnterior.Size = New System.Drawing.Size(267, 18)
        Me.chkInPagaAdtoAnterior.TabIndex = 9
        Me.chkInPagaAdtoAnterior.Text = "Pagar Funcionários com Ad&iantamento Anterior"
        Me.chkInPagaAdtoAnterior.UseVisualStyleBackColor = False
        '
        'optinDeduzPerc13sAdto
        '
        Me.optinDeduzPerc13sAdto.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzPerc13sAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzPerc13sAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzPerc13sAdto.Location = New System.Drawing.Point(150, 118)
        Me.optinDeduzPerc13sAdto.Name = "optinDeduzPerc13sAdto"
        Me.optinDeduzPerc13sAdto.Size = New System.Drawing.Size(177, 18)
        Me.optinDeduzPerc13sAdto.TabIndex = 15
        Me.optinDeduzPerc13sAdto.TabStop = True
        Me.optinDeduzPerc13sAdto.Text = "Deduzir Percentual A&nterior"
        Me.optinDeduzPerc13sAdto.UseVisualStyleBackColor = False
        Me.optinDeduzPerc13sAdto.Visible = False
        '
        'optinDeduzValor13sAdto
        '
        Me.optinDeduzValor13sAdto.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzValor13sAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzValor13sAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzValor13sAdto.Location = New System.Drawing.Point(10, 118)
        Me.optinDeduzValor13sAdto.Name = "optinDeduzValor13sAdto"
        Me.optinDeduzValor13sAdto.Size = New System.Drawing.Size(135, 18)
        Me.optinDeduzValor13sAdto.TabIndex = 14
        Me.optinDeduzValor13sAdto.TabStop = True
        Me.optinDeduzValor13sAdto.Text = "Deduz&ir Valor Anterior"
        Me.optinDeduzValor13sAdto.UseVisualStyleBackColor = False
        Me.optinDeduzValor13sAdto.Visible = False
        '
        'optinDescPerc13sAdto
        '
        Me.optinDescPerc13sAdto.BackColor = System.Drawing.SystemColors.Control
        Me.optinDescPerc13sAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDescPerc13sAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDescPerc13sAdto.Location = New System.Drawing.Point(150, 100)
        Me.optinDescPerc13sAdto.Name = "optinDescPerc13sAdto"
        Me.optinDescPerc13sAdto.Size = New System.Drawing.Size(177, 18)
        Me.optinDescPerc13sAdto.TabIndex = 13
        Me.optinDescPerc13sAdto.TabStop = True
        Me.optinDescPerc13sAdto.Text = "Descontar Pe&rcentual Anterior"
        Me.optinDescPerc13sAdto.UseVisualStyleBackColor = False
        '
        'optinDescValor13sAdto
        '
        Me.optinDescValor13sAdto.BackColor = System.Drawing.SystemColors.Control
        Me.optinDescValor13sAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDescValor13sAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDescValor13sAdto.Location = New System.Drawing.Point(10, 100)
        Me.optinDescValor13sAdto.Name = "optinDescValor13sAdto"
        Me.optinDescValor13sAdto.Size = New System.Drawing.Size(147, 18)
        Me.optinDescValor13sAdto.TabIndex = 12
        Me.optinDescValor13sAdto.TabStop = True
        Me.optinDescValor13sAdto.Text = "De&scontar Valor Anterior"
        Me.optinDescValor13sAdto.UseVisualStyleBackColor = False
        '
        'chkInPagaFolhaAdto
        '
        Me.chkInPagaFolhaAdto.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaFolhaAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaFolhaAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaFolhaAdto.Location = New System.Drawing.Point(10, 78)
        Me.chkInPagaFolhaAdto.Name = "chkInPagaFolhaAdto"
        Me.chkInPagaFolhaAdto.Size = New System.Drawing.Size(211, 19)
        Me.chkInPagaFolhaAdto.TabIndex = 11
        Me.chkInPagaFolhaAdto.Text = "Pagar J&unto com a Folha Mensal"
        Me.chkInPagaFolhaAdto.UseVisualStyleBackColor = False
        '
        'chkinPgtoMedia13SAdto
        '
        Me.chkinPgtoMedia13SAdto.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoMedia13SAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoMedia13SAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoMedia13SAdto.Location = New System.Drawing.Point(10, 60)
        Me.chkinPgtoMedia13SAdto.Name = "chkinPgtoMedia13SAdto"
        Me.chkinPgtoMedia13SAdto.Size = New System.Drawing.Size(98, 18)
        Me.chkinPgtoMedia13SAdto.TabIndex = 10
        Me.chkinPgtoMedia13SAdto.Text = "Pagar &Média"
        Me.chkinPgtoMedia13SAdto.UseVisualStyleBackColor = False
        '
        'mskDtLimite13SAdto
        '
        Me.mskDtLimite13SAdto.Caption = "Data de Limite:"
        Me.mskDtLimite13SAdto.ConsiderNullAsZero = False
        Me.mskDtLimite13SAdto.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLimite13SAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLimite13SAdto.KeyPreview = True
        Me.mskDtLimite13SAdto.Location = New System.Drawing.Point(8, 20)
        Me.mskDtLimite13SAdto.Mask = "DD/MM/YYYY"
        Me.mskDtLimite13SAdto.Name = "mskDtLimite13SAdto"
        Me.mskDtLimite13SAdto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtLimite13SAdto.Size = New System.Drawing.Size(151, 20)
        Me.mskDtLimite13SAdto.TabIndex = 7
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButton1.AccessKey = "G"
        SbbButton1.Default = True
        SbbButton1.Text = "Grava"
        SbbButton2.AccessKey = "L"
        SbbButton2.CausesValidation = False
        SbbButton2.Default = True
        SbbButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(780, 40)
        Me.sbbButtonBar.TabIndex = 36
        '
        'mskcdGrupoFaltaAfastDeducao13S
        '
        Me.mskcdGrupoFaltaAfastDeducao13S.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupoFaltaAfastDeducao13S.Caption = "Grupo de Faltas e Afastamentos para Avos Perdidos:"
        Me.mskcdGrupoFaltaAfastDeducao13S.ConsiderNullAsZero = False
        Me.mskcdGrupoFaltaAfastDeducao13S.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdGrupoFaltaAfastDeducao13S.DescriptionLength = 30
        Me.mskcdGrupoFaltaAfastDeducao13S.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFaltaAfastDeducao13S.HelpButton = True
        Me.mskcdGrupoFaltaAfastDeducao13S.KeyPreview = True
        Me.mskcdGrupoFaltaAfastDeducao13S.Location = New System.Drawing.Point(7, 256)
        Me.mskcdGrupoFaltaAfastDeducao13S.Mask = "####"
        Me.mskcdGrupoFaltaAfastDeducao13S.Name = "mskcdGrupoFaltaAfastDeducao13S"
        Me.mskcdGrupoFaltaAfastDeducao13S.Size = New System.Drawing.Size(656, 20)
        Me.mskcdGrupoFaltaAfastDeducao13S.TabIndex = 18
        Me.mskcdGrupoFaltaAfastDeducao13S.Visible = False
        '
        'frmInstalacao13Salario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(780, 429)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.fraContDiasTrabalhados)
        Me.Controls.Add(Me.chkinNaoTransita13Folha)
        Me.Controls.Add(Me.mskCdTipoMedia)
        Me.Controls.Add(Me.mskNrDiasMesAquisicao)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskcdGrupoFaltaAfastDeducao13S)
        Me.HelpContextID = 99801
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 215)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacao13Salario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Instalação de 13º Salário"
        Me.Frame4.ResumeLayout(False)
        CType(Me.mskcdVerbaProvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContDiasTrabalhados.ResumeLayout(False)
        CType(Me.mskCdTipoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasMesAquisicao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskDtLimite13SFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskDtLimite13SAnual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtPcLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtLimite13SAdto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoFaltaAfastDeducao13S, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents mskcdVerbaProvento As SUControls.SUMask
    Public WithEvents mskcdVerbaDesconto As SUControls.SUMask
    Public WithEvents fraContDiasTrabalhados As SUControls.SUFrame
    Public WithEvents chkInMes30Dias As SUControls.SUCheckBox
    Public WithEvents chkinMesFev30Dias As SUControls.SUCheckBox
    Public WithEvents chkinNaoTransita13Folha As SUControls.SUCheckBox
    Public WithEvents mskCdTipoMedia As SUControls.SUMask
    Public WithEvents mskNrDiasMesAquisicao As SUControls.SUMask
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chkPagaDiferenca13S As SUControls.SUCheckBox
    Public WithEvents optinDeduzValor13sFinal As SUControls.SUOptionButton
    Public WithEvents optinDeduzPerc13sFinal As SUControls.SUOptionButton
    Public WithEvents optinDescPerc13sFinal As SUControls.SUOptionButton
    Public WithEvents optinDescValor13sFinal As SUControls.SUOptionButton
    Public WithEvents chkPagaFolhaFinal As SUControls.SUCheckBox
    Public WithEvents mskDtLimite13SFinal As SUControls.SUMask
    Public WithEvents chkPagaMediaFinal As SUControls.SUCheckBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optinDeduzValor13sAnual As SUControls.SUOptionButton
    Public WithEvents optinDeduzPerc13sAnual As SUControls.SUOptionButton
    Public WithEvents chkPagaFolhaAnual As SUControls.SUCheckBox
    Public WithEvents mskDtLimite13SAnual As SUControls.SUMask
    Public WithEvents chkinPagaMediaAnual As SUControls.SUCheckBox
    Public WithEvents optinDescValor13sAnual As SUControls.SUOptionButton
    Public WithEvents optInDescPerc13sAnual As SUControls.SUOptionButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents txtPcLimite As SUControls.SUMask
    Public WithEvents chkInPagaAdtoAnterior As SUControls.SUCheckBox
    Public WithEvents optinDeduzPerc13sAdto As SUControls.SUOptionButton
    Public WithEvents optinDeduzValor13sAdto As SUControls.SUOptionButton
    Public WithEvents optinDescPerc13sAdto As SUControls.SUOptionButton
    Public WithEvents optinDescValor13sAdto As SUControls.SUOptionButton
    Public WithEvents chkInPagaFolhaAdto As SUControls.SUCheckBox
    Public WithEvents chkinPgtoMedia13SAdto As SUControls.SUCheckBox
    Public WithEvents mskDtLimite13SAdto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdGrupoFaltaAfastDeducao13S As SUControls.SUMask

End Class
