<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoMedia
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstalacaoMedia))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkDSRFerias = New SUControls.SUCheckBox
        Me.chkinRetificacao = New SUControls.SUCheckBox
        Me.mskcdIndicadorEconomico = New SUControls.SUMask
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.chkinDesprezaMesFerias = New SUControls.SUCheckBox
        Me.chkConsideraDivisor = New SUControls.SUCheckBox
        Me.chkinConsideraHorasMesFerias = New SUControls.SUCheckBox
        Me.chkConsMedSalHor = New SUControls.SUCheckBox
        Me.chkConsiderarAfastMat = New SUControls.SUCheckBox
        Me.chkinConsideraMovtoContr = New SUControls.SUCheckBox
        Me.optHistoricoCargo = New SUControls.SUOptionButton
        Me.chkinMaiorValor = New SUControls.SUCheckBox
        Me.chkinConsiderarDiasLancados = New SUControls.SUCheckBox
        Me.chkinMediaMesFerias = New SUControls.SUCheckBox
        Me.optValorMesCalculo = New SUControls.SUOptionButton
        Me.optIe = New SUControls.SUOptionButton
        Me.optValor = New SUControls.SUOptionButton
        Me.chkinBaseIntegralMes1 = New SUControls.SUCheckBox
        Me.chkinBaseIntegralMes2 = New SUControls.SUCheckBox
        Me.chkinAnoCalculo = New SUControls.SUCheckBox
        Me.chkinCorrecao = New SUControls.SUCheckBox
        Me.chkIgnoraMediaVerba = New SUControls.SUCheckBox
        Me.mskNumeroDivisor = New SUControls.SUMask
        Me.cmdUltimoVerba = New SUControls.SUFocusButton
        Me.cmdPrimeiroVerba = New SUControls.SUFocusButton
        Me.cmdVerbaAnterior = New SUControls.SUFocusButton
        Me.cmdProximoVerba = New SUControls.SUFocusButton
        Me.fraMedia = New SUControls.SUFrame
        Me.chkinMesesTrabSemAfast = New SUControls.SUOptionButton
        Me.optTodosMeses = New SUControls.SUOptionButton
        Me.chkinMaiorBase = New SUControls.SUOptionButton
        Me.chkinMesesOcorrido = New SUControls.SUOptionButton
        Me.panMaiorBase = New SUControls.SUPictureBox
        Me.msknrMaiorBase = New SUControls.SUMask
        Me.Label7 = New SUControls.SULabel
        Me.msknrOcorrencias = New SUControls.SUMask
        Me.cboinRefBaseMedia = New SUControls.SUComboBox
        Me.cboinMesInicioPeriodo = New SUControls.SUComboBox
        Me.msknrMesesPeriodo = New SUControls.SUMask
        Me.mskcdTipoMedia = New SUControls.SUMask
        Me.cmdConsultaVerba = New SUControls.SUFocusButton
        Me.mskcdVerba = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdVerbaBase = New SUControls.SUMask
        Me.Label4 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.lbldsVerba = New SUControls.SULabel
        CType(Me.mskcdIndicadorEconomico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskNumeroDivisor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMedia.SuspendLayout()
        CType(Me.panMaiorBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMaiorBase.SuspendLayout()
        CType(Me.msknrMaiorBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcorrencias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMesesPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDSRFerias
        '
        Me.chkDSRFerias.AutoSize = True
        Me.chkDSRFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkDSRFerias.Enabled = False
        Me.chkDSRFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDSRFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDSRFerias.Location = New System.Drawing.Point(450, 171)
        Me.chkDSRFerias.Name = "chkDSRFerias"
        Me.chkDSRFerias.Size = New System.Drawing.Size(204, 17)
        Me.chkDSRFerias.TabIndex = 8
        Me.chkDSRFerias.Text = "Considerar Verba para Média de DS&R"
        Me.chkDSRFerias.UseVisualStyleBackColor = False
        '
        'chkinRetificacao
        '
        Me.chkinRetificacao.AutoSize = True
        Me.chkinRetificacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkinRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinRetificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinRetificacao.Location = New System.Drawing.Point(450, 150)
        Me.chkinRetificacao.Name = "chkinRetificacao"
        Me.chkinRetificacao.Size = New System.Drawing.Size(133, 17)
        Me.chkinRetificacao.TabIndex = 7
        Me.chkinRetificacao.Text = "Considerar &Retificação"
        Me.chkinRetificacao.UseVisualStyleBackColor = False
        '
        'mskcdIndicadorEconomico
        '
        Me.mskcdIndicadorEconomico.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.mskcdIndicadorEconomico.Caption = "Indicador Econômico:"
        Me.mskcdIndicadorEconomico.ConsiderNullAsZero = False
        Me.mskcdIndicadorEconomico.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.mskcdIndicadorEconomico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicadorEconomico.HelpButton = True
        Me.mskcdIndicadorEconomico.KeyPreview = True
        Me.mskcdIndicadorEconomico.Location = New System.Drawing.Point(477, 121)
        Me.mskcdIndicadorEconomico.Mask = "###"
        Me.mskcdIndicadorEconomico.Name = "mskcdIndicadorEconomico"
        Me.mskcdIndicadorEconomico.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.mskcdIndicadorEconomico.Size = New System.Drawing.Size(161, 20)
        Me.mskcdIndicadorEconomico.TabIndex = 5
        Me.mskcdIndicadorEconomico.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Global.VBLibrary.Threed.Constants_Alignment.TopCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = Global.VBLibrary.Threed.Constants_BackStyle.Transparent
        Me.pnlAviso.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.pnlAviso.FloodType = Global.VBLibrary.Threed.Constants_FloodType.Transparent
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(372, 212)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Global.VBLibrary.Threed.Constants_PictureBackgroundStyle.TopLeft
        Me.pnlAviso.Size = New System.Drawing.Size(344, 21)
        Me.pnlAviso.TabIndex = 28
        Me.pnlAviso.Text = "Aguarde... Verificação da Sequência de Cálculo."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.chkinDesprezaMesFerias)
        Me.Frame3D1.Controls.Add(Me.chkConsideraDivisor)
        Me.Frame3D1.Controls.Add(Me.chkinConsideraHorasMesFerias)
        Me.Frame3D1.Controls.Add(Me.chkConsMedSalHor)
        Me.Frame3D1.Controls.Add(Me.chkConsiderarAfastMat)
        Me.Frame3D1.Controls.Add(Me.chkinConsideraMovtoContr)
        Me.Frame3D1.Controls.Add(Me.optHistoricoCargo)
        Me.Frame3D1.Controls.Add(Me.chkinMaiorValor)
        Me.Frame3D1.Controls.Add(Me.chkinConsiderarDiasLancados)
        Me.Frame3D1.Controls.Add(Me.chkinMediaMesFerias)
        Me.Frame3D1.Controls.Add(Me.optValorMesCalculo)
        Me.Frame3D1.Controls.Add(Me.optIe)
        Me.Frame3D1.Controls.Add(Me.optValor)
        Me.Frame3D1.Controls.Add(Me.chkinBaseIntegralMes1)
        Me.Frame3D1.Controls.Add(Me.chkinBaseIntegralMes2)
        Me.Frame3D1.Controls.Add(Me.chkinAnoCalculo)
        Me.Frame3D1.Controls.Add(Me.chkinCorrecao)
        Me.Frame3D1.Controls.Add(Me.chkIgnoraMediaVerba)
        Me.Frame3D1.Controls.Add(Me.mskNumeroDivisor)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(224, 188)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(498, 330)
        Me.Frame3D1.TabIndex = 15
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opções de Média da Verba"
        '
        'chkinDesprezaMesFerias
        '
        Me.chkinDesprezaMesFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinDesprezaMesFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinDesprezaMesFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinDesprezaMesFerias.Location = New System.Drawing.Point(8, 288)
        Me.chkinDesprezaMesFerias.Name = "chkinDesprezaMesFerias"
        Me.chkinDesprezaMesFerias.Size = New System.Drawing.Size(323, 21)
        Me.chkinDesprezaMesFerias.TabIndex = 47
        Me.chkinDesprezaMesFerias.Text = "&Desprezar a Verba de Média no Mês de Início das Férias (&Q)"
        Me.chkinDesprezaMesFerias.UseVisualStyleBackColor = False
        '
        'chkConsideraDivisor
        '
        Me.chkConsideraDivisor.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraDivisor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraDivisor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraDivisor.Location = New System.Drawing.Point(8, 306)
        Me.chkConsideraDivisor.Name = "chkConsideraDivisor"
        Me.chkConsideraDivisor.Size = New System.Drawing.Size(265, 21)
        Me.chkConsideraDivisor.TabIndex = 48
        Me.chkConsideraDivisor.Text = "Considerar Novo Divisor para o Cálculo da &Média"
        Me.chkConsideraDivisor.UseVisualStyleBackColor = False
        '
        'chkinConsideraHorasMesFerias
        '
        Me.chkinConsideraHorasMesFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinConsideraHorasMesFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinConsideraHorasMesFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinConsideraHorasMesFerias.Location = New System.Drawing.Point(8, 270)
        Me.chkinConsideraHorasMesFerias.Name = "chkinConsideraHorasMesFerias"
        Me.chkinConsideraHorasMesFerias.Size = New System.Drawing.Size(323, 21)
        Me.chkinConsideraHorasMesFerias.TabIndex = 46
        Me.chkinConsideraHorasMesFerias.Text = "Considerar as &Horas de Férias para Somar na Verba de Salário"
        Me.chkinConsideraHorasMesFerias.UseVisualStyleBackColor = False
        '
        'chkConsMedSalHor
        '
        Me.chkConsMedSalHor.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsMedSalHor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsMedSalHor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsMedSalHor.Location = New System.Drawing.Point(8, 252)
        Me.chkConsMedSalHor.Name = "chkConsMedSalHor"
        Me.chkConsMedSalHor.Size = New System.Drawing.Size(415, 21)
        Me.chkConsMedSalHor.TabIndex = 45
        Me.chkConsMedSalHor.Text = "Consi&derar o valor da Média para o Cálculo da Base"
        Me.chkConsMedSalHor.UseVisualStyleBackColor = False
        '
        'chkConsiderarAfastMat
        '
        Me.chkConsiderarAfastMat.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarAfastMat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarAfastMat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarAfastMat.Location = New System.Drawing.Point(8, 235)
        Me.chkConsiderarAfastMat.Name = "chkConsiderarAfastMat"
        Me.chkConsiderarAfastMat.Size = New System.Drawing.Size(415, 21)
        Me.chkConsiderarAfastMat.TabIndex = 44
        Me.chkConsiderarAfastMat.Text = "Considerar o Valor da Média do &Período de Afastamento Maternidade "
        Me.chkConsiderarAfastMat.UseVisualStyleBackColor = False
        '
        'chkinConsideraMovtoContr
        '
        Me.chkinConsideraMovtoContr.BackColor = System.Drawing.SystemColors.Control
        Me.chkinConsideraMovtoContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinConsideraMovtoContr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinConsideraMovtoContr.Location = New System.Drawing.Point(46, 116)
        Me.chkinConsideraMovtoContr.Name = "chkinConsideraMovtoContr"
        Me.chkinConsideraMovtoContr.Size = New System.Drawing.Size(209, 18)
        Me.chkinConsideraMovtoContr.TabIndex = 22
        Me.chkinConsideraMovtoContr.Text = "Considerar o &Movimento do Contrato"
        Me.chkinConsideraMovtoContr.UseVisualStyleBackColor = False
        '
        'optHistoricoCargo
        '
        Me.optHistoricoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.optHistoricoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHistoricoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optHistoricoCargo.Location = New System.Drawing.Point(28, 98)
        Me.optHistoricoCargo.Name = "optHistoricoCargo"
        Me.optHistoricoCargo.Size = New System.Drawing.Size(225, 18)
        Me.optHistoricoCargo.TabIndex = 20
        Me.optHistoricoCargo.Text = "&Histórico Salarial do Cargo(Salário Hora)"
        Me.optHistoricoCargo.UseVisualStyleBackColor = False
        '
        'chkinMaiorValor
        '
        Me.chkinMaiorValor.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMaiorValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMaiorValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMaiorValor.Location = New System.Drawing.Point(8, 218)
        Me.chkinMaiorValor.Name = "chkinMaiorValor"
        Me.chkinMaiorValor.Size = New System.Drawing.Size(415, 21)
        Me.chkinMaiorValor.TabIndex = 27
        Me.chkinMaiorValor.Text = "Co&nsiderar o maior Valor da Verba (Valor Atual ou Valor da Média)"
        Me.chkinMaiorValor.UseVisualStyleBackColor = False
        '
        'chkinConsiderarDiasLancados
        '
        Me.chkinConsiderarDiasLancados.BackColor = System.Drawing.SystemColors.Control
        Me.chkinConsiderarDiasLancados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinConsiderarDiasLancados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinConsiderarDiasLancados.Location = New System.Drawing.Point(8, 200)
        Me.chkinConsiderarDiasLancados.Name = "chkinConsiderarDiasLancados"
        Me.chkinConsiderarDiasLancados.Size = New System.Drawing.Size(415, 21)
        Me.chkinConsiderarDiasLancados.TabIndex = 26
        Me.chkinConsiderarDiasLancados.Text = "Considerar Somente os Meses com Mais de &50% Trabalhado"
        Me.chkinConsiderarDiasLancados.UseVisualStyleBackColor = False
        '
        'chkinMediaMesFerias
        '
        Me.chkinMediaMesFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMediaMesFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMediaMesFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMediaMesFerias.Location = New System.Drawing.Point(8, 185)
        Me.chkinMediaMesFerias.Name = "chkinMediaMesFerias"
        Me.chkinMediaMesFerias.Size = New System.Drawing.Size(319, 18)
        Me.chkinMediaMesFerias.TabIndex = 25
        Me.chkinMediaMesFerias.Text = "Considerar o Valor de Média do Mês de Concessão de &Férias"
        Me.chkinMediaMesFerias.UseVisualStyleBackColor = False
        '
        'optValorMesCalculo
        '
        Me.optValorMesCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.optValorMesCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValorMesCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValorMesCalculo.Location = New System.Drawing.Point(28, 82)
        Me.optValorMesCalculo.Name = "optValorMesCalculo"
        Me.optValorMesCalculo.Size = New System.Drawing.Size(181, 18)
        Me.optValorMesCalculo.TabIndex = 19
        Me.optValorMesCalculo.Text = "&Valor Atual do Mês do Cálculo"
        Me.optValorMesCalculo.UseVisualStyleBackColor = False
        '
        'optIe
        '
        Me.optIe.BackColor = System.Drawing.SystemColors.Control
        Me.optIe.Checked = True
        Me.optIe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIe.Location = New System.Drawing.Point(28, 50)
        Me.optIe.Name = "optIe"
        Me.optIe.Size = New System.Drawing.Size(147, 18)
        Me.optIe.TabIndex = 17
        Me.optIe.TabStop = True
        Me.optIe.Text = "In&dicador Econômico"
        Me.optIe.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(28, 66)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(167, 18)
        Me.optValor.TabIndex = 18
        Me.optValor.Text = "Valor At&ual do Mês da Média"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'chkinBaseIntegralMes1
        '
        Me.chkinBaseIntegralMes1.BackColor = System.Drawing.SystemColors.Control
        Me.chkinBaseIntegralMes1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinBaseIntegralMes1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinBaseIntegralMes1.Location = New System.Drawing.Point(8, 134)
        Me.chkinBaseIntegralMes1.Name = "chkinBaseIntegralMes1"
        Me.chkinBaseIntegralMes1.Size = New System.Drawing.Size(311, 18)
        Me.chkinBaseIntegralMes1.TabIndex = 21
        Me.chkinBaseIntegralMes1.Text = "Con&siderar o Valor Integral do Mês como Base Média"
        Me.chkinBaseIntegralMes1.UseVisualStyleBackColor = False
        '
        'chkinBaseIntegralMes2
        '
        Me.chkinBaseIntegralMes2.BackColor = System.Drawing.SystemColors.Control
        Me.chkinBaseIntegralMes2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinBaseIntegralMes2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinBaseIntegralMes2.Location = New System.Drawing.Point(8, 151)
        Me.chkinBaseIntegralMes2.Name = "chkinBaseIntegralMes2"
        Me.chkinBaseIntegralMes2.Size = New System.Drawing.Size(435, 18)
        Me.chkinBaseIntegralMes2.TabIndex = 23
        Me.chkinBaseIntegralMes2.Text = "&Zerar a Média da Verba, se o Valor Integral do Mês maior que 0, pois incide na B" & _
            "ase"
        Me.chkinBaseIntegralMes2.UseVisualStyleBackColor = False
        '
        'chkinAnoCalculo
        '
        Me.chkinAnoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAnoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAnoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAnoCalculo.Location = New System.Drawing.Point(8, 17)
        Me.chkinAnoCalculo.Name = "chkinAnoCalculo"
        Me.chkinAnoCalculo.Size = New System.Drawing.Size(250, 18)
        Me.chkinAnoCalculo.TabIndex = 15
        Me.chkinAnoCalculo.Text = "Limit&ar Meses de Média ao Período"
        Me.chkinAnoCalculo.UseVisualStyleBackColor = False
        '
        'chkinCorrecao
        '
        Me.chkinCorrecao.BackColor = System.Drawing.SystemColors.Control
        Me.chkinCorrecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinCorrecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinCorrecao.Location = New System.Drawing.Point(8, 33)
        Me.chkinCorrecao.Name = "chkinCorrecao"
        Me.chkinCorrecao.Size = New System.Drawing.Size(250, 18)
        Me.chkinCorrecao.TabIndex = 16
        Me.chkinCorrecao.Text = "&Considerar Correção de Valores"
        Me.chkinCorrecao.UseVisualStyleBackColor = False
        '
        'chkIgnoraMediaVerba
        '
        Me.chkIgnoraMediaVerba.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoraMediaVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoraMediaVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoraMediaVerba.Location = New System.Drawing.Point(8, 168)
        Me.chkIgnoraMediaVerba.Name = "chkIgnoraMediaVerba"
        Me.chkIgnoraMediaVerba.Size = New System.Drawing.Size(325, 18)
        Me.chkIgnoraMediaVerba.TabIndex = 24
        Me.chkIgnoraMediaVerba.Text = "Zerar a Média da Ver&ba, se o Valor Integral do Mês igual à 0"
        Me.chkIgnoraMediaVerba.UseVisualStyleBackColor = False
        '
        'mskNumeroDivisor
        '
        Me.mskNumeroDivisor.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.mskNumeroDivisor.Caption = "Número Divisor:"
        Me.mskNumeroDivisor.ConsiderNullAsZero = False
        Me.mskNumeroDivisor.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.mskNumeroDivisor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroDivisor.KeyPreview = True
        Me.mskNumeroDivisor.Location = New System.Drawing.Point(292, 308)
        Me.mskNumeroDivisor.Mask = "##"
        Me.mskNumeroDivisor.Name = "mskNumeroDivisor"
        Me.mskNumeroDivisor.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.mskNumeroDivisor.Size = New System.Drawing.Size(105, 20)
        Me.mskNumeroDivisor.TabIndex = 49
        '
        'cmdUltimoVerba
        '
        Me.cmdUltimoVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoVerba.Image = CType(resources.GetObject("cmdUltimoVerba.Image"), System.Drawing.Image)
        Me.cmdUltimoVerba.Location = New System.Drawing.Point(239, 67)
        Me.cmdUltimoVerba.Name = "cmdUltimoVerba"
        Me.cmdUltimoVerba.Picture = CType(resources.GetObject("cmdUltimoVerba.Picture"), System.Drawing.Image)
        Me.cmdUltimoVerba.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoVerba.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoVerba.TabIndex = 38
        Me.cmdUltimoVerba.TabStop = False
        Me.cmdUltimoVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoVerba.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroVerba
        '
        Me.cmdPrimeiroVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroVerba.Image = CType(resources.GetObject("cmdPrimeiroVerba.Image"), System.Drawing.Image)
        Me.cmdPrimeiroVerba.Location = New System.Drawing.Point(189, 67)
        Me.cmdPrimeiroVerba.Name = "cmdPrimeiroVerba"
        Me.cmdPrimeiroVerba.Picture = CType(resources.GetObject("cmdPrimeiroVerba.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroVerba.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroVerba.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroVerba.TabIndex = 39
        Me.cmdPrimeiroVerba.TabStop = False
        Me.cmdPrimeiroVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroVerba.UseVisualStyleBackColor = False
        '
        'cmdVerbaAnterior
        '
        Me.cmdVerbaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVerbaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVerbaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVerbaAnterior.Image = CType(resources.GetObject("cmdVerbaAnterior.Image"), System.Drawing.Image)
        Me.cmdVerbaAnterior.Location = New System.Drawing.Point(206, 67)
        Me.cmdVerbaAnterior.Name = "cmdVerbaAnterior"
        Me.cmdVerbaAnterior.Picture = CType(resources.GetObject("cmdVerbaAnterior.Picture"), System.Drawing.Image)
        Me.cmdVerbaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdVerbaAnterior.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVerbaAnterior.TabIndex = 30
        Me.cmdVerbaAnterior.TabStop = False
        Me.cmdVerbaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVerbaAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoVerba
        '
        Me.cmdProximoVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoVerba.Image = CType(resources.GetObject("cmdProximoVerba.Image"), System.Drawing.Image)
        Me.cmdProximoVerba.Location = New System.Drawing.Point(223, 67)
        Me.cmdProximoVerba.Name = "cmdProximoVerba"
        Me.cmdProximoVerba.Picture = CType(resources.GetObject("cmdProximoVerba.Picture"), System.Drawing.Image)
        Me.cmdProximoVerba.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoVerba.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoVerba.TabIndex = 31
        Me.cmdProximoVerba.TabStop = False
        Me.cmdProximoVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoVerba.UseVisualStyleBackColor = False
        '
        'fraMedia
        '
        Me.fraMedia.BackColor = System.Drawing.SystemColors.Control
        Me.fraMedia.Controls.Add(Me.chkinMesesTrabSemAfast)
        Me.fraMedia.Controls.Add(Me.optTodosMeses)
        Me.fraMedia.Controls.Add(Me.chkinMaiorBase)
        Me.fraMedia.Controls.Add(Me.chkinMesesOcorrido)
        Me.fraMedia.Controls.Add(Me.panMaiorBase)
        Me.fraMedia.Controls.Add(Me.msknrOcorrencias)
        Me.fraMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMedia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMedia.Location = New System.Drawing.Point(8, 188)
        Me.fraMedia.Name = "fraMedia"
        Me.fraMedia.Size = New System.Drawing.Size(211, 331)
        Me.fraMedia.TabIndex = 10
        Me.fraMedia.TabStop = False
        Me.fraMedia.Text = "Meses de Média da Verba"
        '
        'chkinMesesTrabSemAfast
        '
        Me.chkinMesesTrabSemAfast.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMesesTrabSemAfast.Checked = True
        Me.chkinMesesTrabSemAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMesesTrabSemAfast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMesesTrabSemAfast.Location = New System.Drawing.Point(6, 56)
        Me.chkinMesesTrabSemAfast.Name = "chkinMesesTrabSemAfast"
        Me.chkinMesesTrabSemAfast.Size = New System.Drawing.Size(213, 18)
        Me.chkinMesesTrabSemAfast.TabIndex = 11
        Me.chkinMesesTrabSemAfast.TabStop = True
        Me.chkinMesesTrabSemAfast.Text = "&Meses Ocorridos da Verba de Salário"
        Me.chkinMesesTrabSemAfast.UseVisualStyleBackColor = False
        '
        'optTodosMeses
        '
        Me.optTodosMeses.BackColor = System.Drawing.SystemColors.Control
        Me.optTodosMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodosMeses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodosMeses.Location = New System.Drawing.Point(6, 20)
        Me.optTodosMeses.Name = "optTodosMeses"
        Me.optTodosMeses.Size = New System.Drawing.Size(123, 18)
        Me.optTodosMeses.TabIndex = 9
        Me.optTodosMeses.Text = "T&odos os Meses"
        Me.optTodosMeses.UseVisualStyleBackColor = False
        '
        'chkinMaiorBase
        '
        Me.chkinMaiorBase.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMaiorBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMaiorBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMaiorBase.Location = New System.Drawing.Point(6, 74)
        Me.chkinMaiorBase.Name = "chkinMaiorBase"
        Me.chkinMaiorBase.Size = New System.Drawing.Size(131, 18)
        Me.chkinMaiorBase.TabIndex = 12
        Me.chkinMaiorBase.Text = "Me&ses Maior Valor"
        Me.chkinMaiorBase.UseVisualStyleBackColor = False
        Me.chkinMaiorBase.Visible = False
        '
        'chkinMesesOcorrido
        '
        Me.chkinMesesOcorrido.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMesesOcorrido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMesesOcorrido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMesesOcorrido.Location = New System.Drawing.Point(6, 38)
        Me.chkinMesesOcorrido.Name = "chkinMesesOcorrido"
        Me.chkinMesesOcorrido.Size = New System.Drawing.Size(141, 18)
        Me.chkinMesesOcorrido.TabIndex = 10
        Me.chkinMesesOcorrido.TabStop = True
        Me.chkinMesesOcorrido.Text = "Meses &Trabalhados"
        Me.chkinMesesOcorrido.UseVisualStyleBackColor = False
        '
        'panMaiorBase
        '
        Me.panMaiorBase.BackColor = System.Drawing.SystemColors.Control
        Me.panMaiorBase.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vb6None
        Me.panMaiorBase.Controls.Add(Me.msknrMaiorBase)
        Me.panMaiorBase.Controls.Add(Me.Label7)
        Me.panMaiorBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panMaiorBase.ForeColor = System.Drawing.SystemColors.Control
        Me.panMaiorBase.Location = New System.Drawing.Point(20, 88)
        Me.panMaiorBase.Name = "panMaiorBase"
        Me.panMaiorBase.Size = New System.Drawing.Size(151, 23)
        Me.panMaiorBase.TabIndex = 13
        '
        'msknrMaiorBase
        '
        Me.msknrMaiorBase.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.msknrMaiorBase.ConsiderNullAsZero = False
        Me.msknrMaiorBase.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.msknrMaiorBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMaiorBase.KeyPreview = True
        Me.msknrMaiorBase.Location = New System.Drawing.Point(4, 4)
        Me.msknrMaiorBase.Mask = "##"
        Me.msknrMaiorBase.Name = "msknrMaiorBase"
        Me.msknrMaiorBase.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.msknrMaiorBase.Size = New System.Drawing.Size(21, 20)
        Me.msknrMaiorBase.TabIndex = 13
        Me.msknrMaiorBase.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vb6BackStyleTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(29, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(93, 13)
        Me.Label7.TabIndex = 50
        Me.Label7.Text = "Número de Meses"
        Me.Label7.Visible = False
        '
        'msknrOcorrencias
        '
        Me.msknrOcorrencias.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.msknrOcorrencias.Caption = "Número de Ocorrência Mínima:"
        Me.msknrOcorrencias.ConsiderNullAsZero = False
        Me.msknrOcorrencias.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.msknrOcorrencias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcorrencias.KeyPreview = True
        Me.msknrOcorrencias.Location = New System.Drawing.Point(4, 113)
        Me.msknrOcorrencias.Mask = "##"
        Me.msknrOcorrencias.Name = "msknrOcorrencias"
        Me.msknrOcorrencias.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.msknrOcorrencias.Size = New System.Drawing.Size(177, 20)
        Me.msknrOcorrencias.TabIndex = 14
        '
        'cboinRefBaseMedia
        '
        Me.cboinRefBaseMedia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinRefBaseMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinRefBaseMedia.Location = New System.Drawing.Point(127, 92)
        Me.cboinRefBaseMedia.Name = "cboinRefBaseMedia"
        Me.cboinRefBaseMedia.Size = New System.Drawing.Size(317, 21)
        Me.cboinRefBaseMedia.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinRefBaseMedia.TabIndex = 2
        '
        'cboinMesInicioPeriodo
        '
        Me.cboinMesInicioPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinMesInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinMesInicioPeriodo.Location = New System.Drawing.Point(127, 119)
        Me.cboinMesInicioPeriodo.Name = "cboinMesInicioPeriodo"
        Me.cboinMesInicioPeriodo.Size = New System.Drawing.Size(230, 21)
        Me.cboinMesInicioPeriodo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinMesInicioPeriodo.TabIndex = 3
        '
        'msknrMesesPeriodo
        '
        Me.msknrMesesPeriodo.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.msknrMesesPeriodo.Caption = "Meses Média:"
        Me.msknrMesesPeriodo.ConsiderNullAsZero = False
        Me.msknrMesesPeriodo.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.msknrMesesPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesesPeriodo.KeyPreview = True
        Me.msknrMesesPeriodo.Location = New System.Drawing.Point(371, 121)
        Me.msknrMesesPeriodo.Mask = "##"
        Me.msknrMesesPeriodo.Name = "msknrMesesPeriodo"
        Me.msknrMesesPeriodo.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.msknrMesesPeriodo.Size = New System.Drawing.Size(97, 20)
        Me.msknrMesesPeriodo.TabIndex = 4
        '
        'mskcdTipoMedia
        '
        Me.mskcdTipoMedia.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.mskcdTipoMedia.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia.ConsiderNullAsZero = False
        Me.mskcdTipoMedia.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.mskcdTipoMedia.DescriptionLength = 35
        Me.mskcdTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia.HelpButton = True
        Me.mskcdTipoMedia.KeyPreview = True
        Me.mskcdTipoMedia.Location = New System.Drawing.Point(47, 43)
        Me.mskcdTipoMedia.Mask = "###0"
        Me.mskcdTipoMedia.Name = "mskcdTipoMedia"
        Me.mskcdTipoMedia.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.mskcdTipoMedia.Size = New System.Drawing.Size(533, 20)
        Me.mskcdTipoMedia.TabIndex = 0
        '
        'cmdConsultaVerba
        '
        Me.cmdConsultaVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaVerba.Location = New System.Drawing.Point(255, 67)
        Me.cmdConsultaVerba.Name = "cmdConsultaVerba"
        Me.cmdConsultaVerba.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaVerba.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaVerba.TabIndex = 33
        Me.cmdConsultaVerba.TabStop = False
        Me.cmdConsultaVerba.Text = "?"
        Me.cmdConsultaVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaVerba.UseVisualStyleBackColor = False
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(87, 66)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.mskcdVerba.Size = New System.Drawing.Size(100, 20)
        Me.mskcdVerba.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(731, 39)
        Me.sbbButtonBar.TabIndex = 35
        '
        'mskcdVerbaBase
        '
        Me.mskcdVerbaBase.Alignment = SUControls.SUMaskAlignment.amLeftCenter
        Me.mskcdVerbaBase.Caption = "Base da Verba:"
        Me.mskcdVerbaBase.ConsiderNullAsZero = False
        Me.mskcdVerbaBase.DataType = SUControls.SUMaskDataType.edtNumerico
        Me.mskcdVerbaBase.DescriptionLength = 23
        Me.mskcdVerbaBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaBase.HelpButton = True
        Me.mskcdVerbaBase.KeyPreview = True
        Me.mskcdVerbaBase.Location = New System.Drawing.Point(43, 146)
        Me.mskcdVerbaBase.Mask = "####"
        Me.mskcdVerbaBase.Name = "mskcdVerbaBase"
        Me.mskcdVerbaBase.Scrollbars = SUControls.SUMaskScrollbars.amVertical
        Me.mskcdVerbaBase.Size = New System.Drawing.Size(400, 20)
        Me.mskcdVerbaBase.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vb6BackStyleTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Referência de Média:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vb6BackStyleTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Mês de Início da Média:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsVerba
        '
        Me.lbldsVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerba.Location = New System.Drawing.Point(277, 69)
        Me.lbldsVerba.Name = "lbldsVerba"
        Me.lbldsVerba.Size = New System.Drawing.Size(249, 15)
        Me.lbldsVerba.TabIndex = 40
        '
        'frmInstalacaoMedia
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(731, 523)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkDSRFerias)
        Me.Controls.Add(Me.chkinRetificacao)
        Me.Controls.Add(Me.mskcdIndicadorEconomico)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.cmdUltimoVerba)
        Me.Controls.Add(Me.cmdPrimeiroVerba)
        Me.Controls.Add(Me.cmdVerbaAnterior)
        Me.Controls.Add(Me.cmdProximoVerba)
        Me.Controls.Add(Me.fraMedia)
        Me.Controls.Add(Me.cboinRefBaseMedia)
        Me.Controls.Add(Me.cboinMesInicioPeriodo)
        Me.Controls.Add(Me.msknrMesesPeriodo)
        Me.Controls.Add(Me.mskcdTipoMedia)
        Me.Controls.Add(Me.cmdConsultaVerba)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.mskcdVerbaBase)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbldsVerba)
        Me.HelpContextID = 99270
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(223, 167)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoMedia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasI"
        Me.Text = "Verbas de Média"
        CType(Me.mskcdIndicadorEconomico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskNumeroDivisor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMedia.ResumeLayout(False)
        CType(Me.panMaiorBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMaiorBase.ResumeLayout(False)
        Me.panMaiorBase.PerformLayout()
        CType(Me.msknrMaiorBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcorrencias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMesesPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkDSRFerias As SUControls.SUCheckBox
    Public WithEvents chkinRetificacao As SUControls.SUCheckBox
    Public WithEvents mskcdIndicadorEconomico As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents chkinDesprezaMesFerias As SUControls.SUCheckBox
    Public WithEvents chkConsideraDivisor As SUControls.SUCheckBox
    Public WithEvents chkinConsideraHorasMesFerias As SUControls.SUCheckBox
    Public WithEvents chkConsMedSalHor As SUControls.SUCheckBox
    Public WithEvents chkConsiderarAfastMat As SUControls.SUCheckBox
    Public WithEvents chkinConsideraMovtoContr As SUControls.SUCheckBox
    Public WithEvents optHistoricoCargo As SUControls.SUOptionButton
    Public WithEvents chkinMaiorValor As SUControls.SUCheckBox
    Public WithEvents chkinConsiderarDiasLancados As SUControls.SUCheckBox
    Public WithEvents chkinMediaMesFerias As SUControls.SUCheckBox
    Public WithEvents optValorMesCalculo As SUControls.SUOptionButton
    Public WithEvents optIe As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents chkinBaseIntegralMes1 As SUControls.SUCheckBox
    Public WithEvents chkinBaseIntegralMes2 As SUControls.SUCheckBox
    Public WithEvents chkinAnoCalculo As SUControls.SUCheckBox
    Public WithEvents chkinCorrecao As SUControls.SUCheckBox
    Public WithEvents chkIgnoraMediaVerba As SUControls.SUCheckBox
    Public WithEvents mskNumeroDivisor As SUControls.SUMask
    Public WithEvents cmdUltimoVerba As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroVerba As SUControls.SUFocusButton
    Public WithEvents cmdVerbaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoVerba As SUControls.SUFocusButton
    Public WithEvents fraMedia As SUControls.SUFrame
    Public WithEvents chkinMesesTrabSemAfast As SUControls.SUOptionButton
    Public WithEvents optTodosMeses As SUControls.SUOptionButton
    Public WithEvents chkinMaiorBase As SUControls.SUOptionButton
    Public WithEvents chkinMesesOcorrido As SUControls.SUOptionButton
    Public WithEvents panMaiorBase As SUControls.SUPictureBox
    Public WithEvents msknrMaiorBase As SUControls.SUMask
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents msknrOcorrencias As SUControls.SUMask
    Public WithEvents cboinRefBaseMedia As SUControls.SUComboBox
    Public WithEvents cboinMesInicioPeriodo As SUControls.SUComboBox
    Public WithEvents msknrMesesPeriodo As SUControls.SUMask
    Public WithEvents mskcdTipoMedia As SUControls.SUMask
    Public WithEvents cmdConsultaVerba As SUControls.SUFocusButton
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdVerbaBase As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lbldsVerba As SUControls.SULabel
End Class
