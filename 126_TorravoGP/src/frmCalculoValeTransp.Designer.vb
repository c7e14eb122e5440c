<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculoValeTransp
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

	'Required by the Visual Basic Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Visual Basic Form Designer
	'It can be modified using the Visual Basic Form Designer.  
	'Do not modify it using the code editor.
	<DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculoValeTransp))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkCritica = New SUControls.SUCheckBox()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.mskDtApura = New SUControls.SUMask()
        Me.mskDtRefDesconto = New SUControls.SUMask()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.optDistinto = New SUControls.SUOptionButton()
        Me.optEscala = New SUControls.SUOptionButton()
        Me.optApuracao = New SUControls.SUOptionButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.FraPeriodos = New SUControls.SUFrame()
        Me.lblDtFeriado = New SUControls.SULabel()
        Me.lblDtFerias = New SUControls.SULabel()
        Me.lblDtAfastamento = New SUControls.SULabel()
        Me.lblDtFaltas = New SUControls.SULabel()
        Me.FraPelaDtApuracao = New SUControls.SUFrame()
        Me.chkInFeriadoApura = New SUControls.SUCheckBox()
        Me.chkInFeriasApura = New SUControls.SUCheckBox()
        Me.chkqtMensal = New SUControls.SUCheckBox()
        Me.chkInFalta = New SUControls.SUCheckBox()
        Me.chkInFeriado = New SUControls.SUCheckBox()
        Me.chkInAfastamento = New SUControls.SUCheckBox()
        Me.chkInFerias = New SUControls.SUCheckBox()
        Me.fradatstransporte = New SUControls.SUFrame()
        Me.TrgMostradata = New SUControls.SUGrid()
        Me.pnlFuncionario = New SUControls.SUPictureBox()
        Me.lblFuncionario = New SUControls.SULabel()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblLotacao_003 = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.mskDtApura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        Me.FraPeriodos.SuspendLayout()
        Me.FraPelaDtApuracao.SuspendLayout()
        Me.fradatstransporte.SuspendLayout()
        CType(Me.TrgMostradata, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFuncionario.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkCritica)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(560, 192)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(249, 77)
        Me.Frame1.TabIndex = 22
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Emissão Ocorrência Processo"
        Me.Frame1.Visible = False
        '
        'chkCritica
        '
        Me.chkCritica.BackColor = System.Drawing.SystemColors.Control
        Me.chkCritica.Checked = True
        Me.chkCritica.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCritica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCritica.HelpContextID = 11286
        Me.chkCritica.Location = New System.Drawing.Point(72, 32)
        Me.chkCritica.Name = "chkCritica"
        Me.chkCritica.Size = New System.Drawing.Size(66, 18)
        Me.chkCritica.TabIndex = 12
        Me.chkCritica.TabStop = False
        Me.chkCritica.Text = "Emi&t&e"
        Me.chkCritica.UseVisualStyleBackColor = False
        Me.chkCritica.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(484, 332)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(70, 19)
        Me.cmdCancela.TabIndex = 21
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        Me.cmdCancela.Visible = False
        '
        'mskDtApura
        '
        Me.mskDtApura.ConsiderNullAsZero = False
        Me.mskDtApura.DataType = SUControls.SUMaskDataType.dtmDate
        Me.mskDtApura.Enabled = False
        Me.mskDtApura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtApura.HelpContextID = 11281
        Me.mskDtApura.KeyPreview = True
        Me.mskDtApura.Location = New System.Drawing.Point(355, 39)
        Me.mskDtApura.Mask = "MM/YYYY"
        Me.mskDtApura.Name = "mskDtApura"
        Me.mskDtApura.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskDtApura.Size = New System.Drawing.Size(62, 20)
        Me.mskDtApura.TabIndex = 13
        '
        'mskDtRefDesconto
        '
        Me.mskDtRefDesconto.Caption = "Data Referência Desconto:"
        Me.mskDtRefDesconto.ConsiderNullAsZero = False
        Me.mskDtRefDesconto.DataType = SUControls.SUMaskDataType.dtmDate
        Me.mskDtRefDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefDesconto.HelpContextID = 11285
        Me.mskDtRefDesconto.KeyPreview = True
        Me.mskDtRefDesconto.Location = New System.Drawing.Point(38, 39)
        Me.mskDtRefDesconto.Mask = "MM/YYYY"
        Me.mskDtRefDesconto.Name = "mskDtRefDesconto"
        Me.mskDtRefDesconto.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskDtRefDesconto.Size = New System.Drawing.Size(203, 20)
        Me.mskDtRefDesconto.TabIndex = 0
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.optDistinto)
        Me.Frame3D4.Controls.Add(Me.optEscala)
        Me.Frame3D4.Controls.Add(Me.optApuracao)
        Me.Frame3D4.Controls.Add(Me.Frame3D1)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 72)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(545, 160)
        Me.Frame3D4.TabIndex = 1
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Apuração  de Desconto dos Dias Perdidos"
        '
        'optDistinto
        '
        Me.optDistinto.BackColor = System.Drawing.SystemColors.Control
        Me.optDistinto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDistinto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDistinto.HelpContextID = 112272
        Me.optDistinto.Location = New System.Drawing.Point(8, 96)
        Me.optDistinto.Name = "optDistinto"
        Me.optDistinto.Size = New System.Drawing.Size(166, 18)
        Me.optDistinto.TabIndex = 3
        Me.optDistinto.Text = "Por Período Distinto"
        Me.optDistinto.UseVisualStyleBackColor = False
        '
        'optEscala
        '
        Me.optEscala.BackColor = System.Drawing.SystemColors.Control
        Me.optEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEscala.HelpContextID = 112272
        Me.optEscala.Location = New System.Drawing.Point(8, 80)
        Me.optEscala.Name = "optEscala"
        Me.optEscala.Size = New System.Drawing.Size(166, 18)
        Me.optEscala.TabIndex = 2
        Me.optEscala.Text = "Pelo Período da Escala"
        Me.optEscala.UseVisualStyleBackColor = False
        '
        'optApuracao
        '
        Me.optApuracao.BackColor = System.Drawing.SystemColors.Control
        Me.optApuracao.Checked = True
        Me.optApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApuracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApuracao.HelpContextID = 112271
        Me.optApuracao.Location = New System.Drawing.Point(8, 64)
        Me.optApuracao.Name = "optApuracao"
        Me.optApuracao.Size = New System.Drawing.Size(178, 18)
        Me.optApuracao.TabIndex = 1
        Me.optApuracao.TabStop = True
        Me.optApuracao.Text = "Pelo Período Data Apuração"
        Me.optApuracao.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.FraPeriodos)
        Me.Frame3D1.Controls.Add(Me.FraPelaDtApuracao)
        Me.Frame3D1.Controls.Add(Me.chkqtMensal)
        Me.Frame3D1.Controls.Add(Me.chkInFalta)
        Me.Frame3D1.Controls.Add(Me.chkInFeriado)
        Me.Frame3D1.Controls.Add(Me.chkInAfastamento)
        Me.Frame3D1.Controls.Add(Me.chkInFerias)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(212, 10)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(332, 148)
        Me.Frame3D1.TabIndex = 4
        Me.Frame3D1.TabStop = False
        '
        'FraPeriodos
        '
        Me.FraPeriodos.BackColor = System.Drawing.SystemColors.Control
        Me.FraPeriodos.Controls.Add(Me.lblDtFeriado)
        Me.FraPeriodos.Controls.Add(Me.lblDtFerias)
        Me.FraPeriodos.Controls.Add(Me.lblDtAfastamento)
        Me.FraPeriodos.Controls.Add(Me.lblDtFaltas)
        Me.FraPeriodos.Enabled = False
        Me.FraPeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraPeriodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraPeriodos.Location = New System.Drawing.Point(104, 8)
        Me.FraPeriodos.Name = "FraPeriodos"
        Me.FraPeriodos.Size = New System.Drawing.Size(223, 117)
        Me.FraPeriodos.TabIndex = 24
        Me.FraPeriodos.TabStop = False
        Me.FraPeriodos.Text = "Períodos"
        '
        'lblDtFeriado
        '
        Me.lblDtFeriado.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtFeriado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtFeriado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtFeriado.Location = New System.Drawing.Point(3, 43)
        Me.lblDtFeriado.Name = "lblDtFeriado"
        Me.lblDtFeriado.Size = New System.Drawing.Size(215, 17)
        Me.lblDtFeriado.TabIndex = 25
        '
        'lblDtFerias
        '
        Me.lblDtFerias.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtFerias.Location = New System.Drawing.Point(3, 24)
        Me.lblDtFerias.Name = "lblDtFerias"
        Me.lblDtFerias.Size = New System.Drawing.Size(215, 17)
        Me.lblDtFerias.TabIndex = 26
        '
        'lblDtAfastamento
        '
        Me.lblDtAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAfastamento.Location = New System.Drawing.Point(3, 71)
        Me.lblDtAfastamento.Name = "lblDtAfastamento"
        Me.lblDtAfastamento.Size = New System.Drawing.Size(215, 17)
        Me.lblDtAfastamento.TabIndex = 27
        '
        'lblDtFaltas
        '
        Me.lblDtFaltas.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtFaltas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtFaltas.Location = New System.Drawing.Point(3, 91)
        Me.lblDtFaltas.Name = "lblDtFaltas"
        Me.lblDtFaltas.Size = New System.Drawing.Size(215, 17)
        Me.lblDtFaltas.TabIndex = 28
        '
        'FraPelaDtApuracao
        '
        Me.FraPelaDtApuracao.BackColor = System.Drawing.SystemColors.Control
        Me.FraPelaDtApuracao.Controls.Add(Me.chkInFeriadoApura)
        Me.FraPelaDtApuracao.Controls.Add(Me.chkInFeriasApura)
        Me.FraPelaDtApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraPelaDtApuracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraPelaDtApuracao.Location = New System.Drawing.Point(152, 16)
        Me.FraPelaDtApuracao.Name = "FraPelaDtApuracao"
        Me.FraPelaDtApuracao.Size = New System.Drawing.Size(97, 101)
        Me.FraPelaDtApuracao.TabIndex = 5
        Me.FraPelaDtApuracao.TabStop = False
        Me.FraPelaDtApuracao.Text = "Pela Dt. Apuração"
        '
        'chkInFeriadoApura
        '
        Me.chkInFeriadoApura.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFeriadoApura.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInFeriadoApura.Checked = True
        Me.chkInFeriadoApura.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInFeriadoApura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFeriadoApura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFeriadoApura.HelpContextID = 11286
        Me.chkInFeriadoApura.Location = New System.Drawing.Point(37, 40)
        Me.chkInFeriadoApura.Name = "chkInFeriadoApura"
        Me.chkInFeriadoApura.Size = New System.Drawing.Size(25, 18)
        Me.chkInFeriadoApura.TabIndex = 7
        Me.chkInFeriadoApura.UseVisualStyleBackColor = False
        '
        'chkInFeriasApura
        '
        Me.chkInFeriasApura.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFeriasApura.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInFeriasApura.Checked = True
        Me.chkInFeriasApura.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInFeriasApura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFeriasApura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFeriasApura.HelpContextID = 11286
        Me.chkInFeriasApura.Location = New System.Drawing.Point(37, 24)
        Me.chkInFeriasApura.Name = "chkInFeriasApura"
        Me.chkInFeriasApura.Size = New System.Drawing.Size(25, 18)
        Me.chkInFeriasApura.TabIndex = 5
        Me.chkInFeriasApura.UseVisualStyleBackColor = False
        '
        'chkqtMensal
        '
        Me.chkqtMensal.BackColor = System.Drawing.SystemColors.Control
        Me.chkqtMensal.Checked = True
        Me.chkqtMensal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkqtMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkqtMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkqtMensal.HelpContextID = 11286
        Me.chkqtMensal.Location = New System.Drawing.Point(10, 128)
        Me.chkqtMensal.Name = "chkqtMensal"
        Me.chkqtMensal.Size = New System.Drawing.Size(193, 18)
        Me.chkqtMensal.TabIndex = 10
        Me.chkqtMensal.Text = "Descontar da Qtde Mensal"
        Me.chkqtMensal.UseVisualStyleBackColor = False
        '
        'chkInFalta
        '
        Me.chkInFalta.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFalta.Checked = True
        Me.chkInFalta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFalta.HelpContextID = 11286
        Me.chkInFalta.Location = New System.Drawing.Point(9, 96)
        Me.chkInFalta.Name = "chkInFalta"
        Me.chkInFalta.Size = New System.Drawing.Size(122, 18)
        Me.chkInFalta.TabIndex = 9
        Me.chkInFalta.Text = "Faltas"
        Me.chkInFalta.UseVisualStyleBackColor = False
        '
        'chkInFeriado
        '
        Me.chkInFeriado.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFeriado.Checked = True
        Me.chkInFeriado.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInFeriado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFeriado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFeriado.HelpContextID = 11286
        Me.chkInFeriado.Location = New System.Drawing.Point(9, 48)
        Me.chkInFeriado.Name = "chkInFeriado"
        Me.chkInFeriado.Size = New System.Drawing.Size(122, 18)
        Me.chkInFeriado.TabIndex = 6
        Me.chkInFeriado.Text = "Feria&dos"
        Me.chkInFeriado.UseVisualStyleBackColor = False
        '
        'chkInAfastamento
        '
        Me.chkInAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkInAfastamento.Checked = True
        Me.chkInAfastamento.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInAfastamento.HelpContextID = 11286
        Me.chkInAfastamento.Location = New System.Drawing.Point(9, 80)
        Me.chkInAfastamento.Name = "chkInAfastamento"
        Me.chkInAfastamento.Size = New System.Drawing.Size(122, 18)
        Me.chkInAfastamento.TabIndex = 8
        Me.chkInAfastamento.Text = "Afas&tamentos"
        Me.chkInAfastamento.UseVisualStyleBackColor = False
        '
        'chkInFerias
        '
        Me.chkInFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFerias.Checked = True
        Me.chkInFerias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFerias.HelpContextID = 11286
        Me.chkInFerias.Location = New System.Drawing.Point(9, 32)
        Me.chkInFerias.Name = "chkInFerias"
        Me.chkInFerias.Size = New System.Drawing.Size(122, 18)
        Me.chkInFerias.TabIndex = 4
        Me.chkInFerias.Text = "Fé&rias"
        Me.chkInFerias.UseVisualStyleBackColor = False
        '
        'fradatstransporte
        '
        Me.fradatstransporte.BackColor = System.Drawing.SystemColors.Control
        Me.fradatstransporte.Controls.Add(Me.TrgMostradata)
        Me.fradatstransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fradatstransporte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fradatstransporte.Location = New System.Drawing.Point(8, 240)
        Me.fradatstransporte.Name = "fradatstransporte"
        Me.fradatstransporte.Size = New System.Drawing.Size(545, 77)
        Me.fradatstransporte.TabIndex = 16
        Me.fradatstransporte.TabStop = False
        Me.fradatstransporte.Text = "Calculos efetuados nesta Data Referência"
        '
        'TrgMostradata
        '
        Me.TrgMostradata.AutoRedraw = True
        Me.TrgMostradata.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgMostradata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgMostradata.HelpContextID = 11250
        Me.TrgMostradata.HorzScrollBar = SUControls.SUGridScrollBar.sbAuto
        Me.TrgMostradata.KeyPreview = True
        SuGridColumn1.Header = "Data Referência Desconto"
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbAuto
        SuGridVListItem1.Data = "A"
        SuGridVListItem1.Text = "A"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.vlsClosed
        SuGridColumn1.Width = 22
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Header = "Data Apuração"
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbAuto
        SuGridVListItem2.Data = "A"
        SuGridVListItem2.Text = "S"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn2.VList.Add(SuGridVListItem3)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.vlsClosed
        SuGridColumn2.Width = 22
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.TrgMostradata.Layouts.Add(SuGridLayout1)
        Me.TrgMostradata.LineInsertType = SUControls.SUGridLineInsertType.liBellow
        Me.TrgMostradata.Location = New System.Drawing.Point(280, 16)
        Me.TrgMostradata.Name = "TrgMostradata"
        Me.TrgMostradata.RemoveEmptyRowOnExit = True
        Me.TrgMostradata.Size = New System.Drawing.Size(251, 52)
        Me.TrgMostradata.TabIndex = 11
        Me.TrgMostradata.TabStop = False
        '
        'pnlFuncionario
        '
        Me.pnlFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFuncionario.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlFuncionario.Controls.Add(Me.lblFuncionario)
        Me.pnlFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlFuncionario.Location = New System.Drawing.Point(77, 318)
        Me.pnlFuncionario.Name = "pnlFuncionario"
        Me.pnlFuncionario.Size = New System.Drawing.Size(399, 23)
        Me.pnlFuncionario.TabIndex = 17
        '
        'lblFuncionario
        '
        Me.lblFuncionario.AutoSize = True
        Me.lblFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblFuncionario.BackStyle = VBLibrary.VB6BackStyleConstants.Trans
        Me.lblFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFuncionario.Location = New System.Drawing.Point(118, 3)
        Me.lblFuncionario.Name = "lblFuncionario"
        Me.lblFuncionario.Size = New System.Drawing.Size(65, 13)
        Me.lblFuncionario.TabIndex = 23
        Me.lblFuncionario.Text = "Inicializando"
        Me.lblFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = VBLibrary.Threed.Constants_Alignment.Both_Centered
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.Left_to_Right
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(77, 338)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.CenterMiddleOriginal
        Me.pnlPercentual.Size = New System.Drawing.Size(399, 23)
        Me.pnlPercentual.TabIndex = 18
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Calcula"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(561, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'lblLotacao_003
        '
        Me.lblLotacao_003.AutoSize = True
        Me.lblLotacao_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblLotacao_003.BackStyle = VBLibrary.VB6BackStyleConstants.Trans
        Me.lblLotacao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotacao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLotacao_003.Location = New System.Drawing.Point(259, 41)
        Me.lblLotacao_003.Name = "lblLotacao_003"
        Me.lblLotacao_003.Size = New System.Drawing.Size(82, 13)
        Me.lblLotacao_003.TabIndex = 20
        Me.lblLotacao_003.Text = "Data Apuração:"
        Me.lblLotacao_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCalculoValeTransp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(561, 363)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.mskDtApura)
        Me.Controls.Add(Me.mskDtRefDesconto)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fradatstransporte)
        Me.Controls.Add(Me.pnlFuncionario)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.lblLotacao_003)
        Me.HelpContextID = 11280
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(53, 250)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCalculoValeTransp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cálculo Vale Transporte"
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskDtApura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        Me.FraPeriodos.ResumeLayout(False)
        Me.FraPelaDtApuracao.ResumeLayout(False)
        Me.fradatstransporte.ResumeLayout(False)
        CType(Me.TrgMostradata, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFuncionario.ResumeLayout(False)
        Me.pnlFuncionario.PerformLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkCritica As SUControls.SUCheckBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents mskDtApura As SUControls.SUMask
    Public WithEvents mskDtRefDesconto As SUControls.SUMask
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents optDistinto As SUControls.SUOptionButton
    Public WithEvents optEscala As SUControls.SUOptionButton
    Public WithEvents optApuracao As SUControls.SUOptionButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents FraPeriodos As SUControls.SUFrame
    Public WithEvents lblDtFeriado As SUControls.SULabel
    Public WithEvents lblDtFerias As SUControls.SULabel
    Public WithEvents lblDtAfastamento As SUControls.SULabel
    Public WithEvents lblDtFaltas As SUControls.SULabel
    Public WithEvents FraPelaDtApuracao As SUControls.SUFrame
    Public WithEvents chkInFeriadoApura As SUControls.SUCheckBox
    Public WithEvents chkInFeriasApura As SUControls.SUCheckBox
    Public WithEvents chkqtMensal As SUControls.SUCheckBox
    Public WithEvents chkInFalta As SUControls.SUCheckBox
    Public WithEvents chkInFeriado As SUControls.SUCheckBox
    Public WithEvents chkInAfastamento As SUControls.SUCheckBox
    Public WithEvents chkInFerias As SUControls.SUCheckBox
    Public WithEvents fradatstransporte As SUControls.SUFrame
    Public WithEvents TrgMostradata As SUControls.SUGrid
    Public WithEvents pnlFuncionario As SUControls.SUPictureBox
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblLotacao_003 As SUControls.SULabel
    Public WithEvents lblFuncionario As SUControls.SULabel
End Class
