<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConversaoDados
    Inherits frmBase

#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConversaoDados))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.frmOutrasTabelas = New SUControls.SUFrame
        Me.ChkProcessoInsecaoIrrfInss = New SUControls.SUCheckBox
        Me.chkFuncionarioEstagio = New SUControls.SUCheckBox
        Me.chkVerbasFormadoras = New SUControls.SUCheckBox
        Me.chkFundoPrev = New SUControls.SUCheckBox
        Me.chkEvento = New SUControls.SUCheckBox
        Me.chkTempoServico = New SUControls.SUCheckBox
        Me.chkHistoricoFuncionario = New SUControls.SUCheckBox
        Me.Command3D3 = New SUControls.SUCommandButton
        Me.chkAfastamentosOutros = New SUControls.SUCheckBox
        Me.chkFaltasOutros = New SUControls.SUCheckBox
        Me.cmdVoltaOutras = New SUControls.SUFocusButton
        Me.frmTabelasGener = New SUControls.SUFrame
        Me.Command3D2 = New SUControls.SUCommandButton
        Me.chkVinculoRais = New SUControls.SUCheckBox
        Me.chkPais = New SUControls.SUCheckBox
        Me.chkGrauDependencia = New SUControls.SUCheckBox
        Me.chkNacionalidade = New SUControls.SUCheckBox
        Me.chkIndicadorEconomico = New SUControls.SUCheckBox
        Me.chkGrupoCBOCargo = New SUControls.SUCheckBox
        Me.chkGrauInstrucao = New SUControls.SUCheckBox
        Me.chkEstadoCivil = New SUControls.SUCheckBox
        Me.chkCBOCargo = New SUControls.SUCheckBox
        Me.cmdVoltaTabelasGener = New SUControls.SUFocusButton
        Me.frmTabelasEspec = New SUControls.SUFrame
        Me.ChkProcessoAdmJud = New SUControls.SUCheckBox
        Me.chkFuncaoCargo = New SUControls.SUCheckBox
        Me.Command3D1 = New SUControls.SUCommandButton
        Me.cmdVoltaEspec = New SUControls.SUFocusButton
        Me.chkCargo = New SUControls.SUCheckBox
        Me.chkBanco = New SUControls.SUCheckBox
        Me.chkHorario = New SUControls.SUCheckBox
        Me.chkFaixaSlr = New SUControls.SUCheckBox
        Me.chkSindicato = New SUControls.SUCheckBox
        Me.chkVinculoEmpresa = New SUControls.SUCheckBox
        Me.Frame3D2 = New SUControls.SUFrame
        Me.dirArquivo = New SUControls.SUDirListBox
        Me.drvUnidade = New SUControls.SUDriveListBox
        Me.Label3 = New SUControls.SULabel
        Me.cmdV = New SUControls.SUCommandButton
        Me.pnlMsg = New SUControls.SUPictureBox
        Me.lblMensagem = New SUControls.SULabel
        Me.frmOpcoes = New SUControls.SUFrame
        Me.chkPessoa = New SUControls.SUCheckBox
        Me.chk13Slr = New SUControls.SUCheckBox
        Me.cmdOutrasTabelas = New SUControls.SUFocusButton
        Me.chkOutrasTabelas = New SUControls.SUCheckBox
        Me.cmdTabelasGener = New SUControls.SUFocusButton
        Me.cmdTabelasEspec = New SUControls.SUFocusButton
        Me.chkValeTransporte = New SUControls.SUCheckBox
        Me.chkMovVar = New SUControls.SUCheckBox
        Me.mskDataAte = New SUControls.SUMask
        Me.chkFgts = New SUControls.SUCheckBox
        Me.chkHistorico = New SUControls.SUCheckBox
        Me.mskDataDe = New SUControls.SUMask
        Me.chkAfastamento = New SUControls.SUCheckBox
        Me.chkVerbas = New SUControls.SUCheckBox
        Me.chkEscala = New SUControls.SUCheckBox
        Me.chkTabOfic = New SUControls.SUCheckBox
        Me.chkLotacao = New SUControls.SUCheckBox
        Me.chkTabGener = New SUControls.SUCheckBox
        Me.chkCadVerbasFixas = New SUControls.SUCheckBox
        Me.chkSalFamilia = New SUControls.SUCheckBox
        Me.chkCadfp = New SUControls.SUCheckBox
        Me.chkRecfr = New SUControls.SUCheckBox
        Me.chkTabelas = New SUControls.SUCheckBox
        Me.chkFichaf = New SUControls.SUCheckBox
        Me.chkParam = New SUControls.SUCheckBox
        Me.drvArquivo = New SUControls.SUDriveListBox
        Me.txtSequencia = New SUControls.SUMask
        Me.cmdCalcula = New SUControls.SUCommandButton
        Me.cmdSeleciona = New SUControls.SUCommandButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblMsg = New SUControls.SULabel
        Me.frmOutrasTabelas.SuspendLayout()
        Me.frmTabelasGener.SuspendLayout()
        Me.frmTabelasEspec.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.dirArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.drvUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMsg.SuspendLayout()
        Me.frmOpcoes.SuspendLayout()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.drvArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmOutrasTabelas
        '
        Me.frmOutrasTabelas.BackColor = System.Drawing.SystemColors.Control
        Me.frmOutrasTabelas.Controls.Add(Me.ChkProcessoInsecaoIrrfInss)
        Me.frmOutrasTabelas.Controls.Add(Me.chkFuncionarioEstagio)
        Me.frmOutrasTabelas.Controls.Add(Me.chkVerbasFormadoras)
        Me.frmOutrasTabelas.Controls.Add(Me.chkFundoPrev)
        Me.frmOutrasTabelas.Controls.Add(Me.chkEvento)
        Me.frmOutrasTabelas.Controls.Add(Me.chkTempoServico)
        Me.frmOutrasTabelas.Controls.Add(Me.chkHistoricoFuncionario)
        Me.frmOutrasTabelas.Controls.Add(Me.Command3D3)
        Me.frmOutrasTabelas.Controls.Add(Me.chkAfastamentosOutros)
        Me.frmOutrasTabelas.Controls.Add(Me.chkFaltasOutros)
        Me.frmOutrasTabelas.Controls.Add(Me.cmdVoltaOutras)
        Me.frmOutrasTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOutrasTabelas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOutrasTabelas.Location = New System.Drawing.Point(647, 63)
        Me.frmOutrasTabelas.Name = "frmOutrasTabelas"
        Me.frmOutrasTabelas.Size = New System.Drawing.Size(251, 270)
        Me.frmOutrasTabelas.TabIndex = 42
        Me.frmOutrasTabelas.TabStop = False
        Me.frmOutrasTabelas.Text = "Outras Tabelas:"
        Me.frmOutrasTabelas.Visible = False
        '
        'ChkProcessoInsecaoIrrfInss
        '
        Me.ChkProcessoInsecaoIrrfInss.BackColor = System.Drawing.SystemColors.Control
        Me.ChkProcessoInsecaoIrrfInss.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkProcessoInsecaoIrrfInss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkProcessoInsecaoIrrfInss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkProcessoInsecaoIrrfInss.Location = New System.Drawing.Point(4, 220)
        Me.ChkProcessoInsecaoIrrfInss.Name = "ChkProcessoInsecaoIrrfInss"
        Me.ChkProcessoInsecaoIrrfInss.Size = New System.Drawing.Size(241, 24)
        Me.ChkProcessoInsecaoIrrfInss.TabIndex = 72
        Me.ChkProcessoInsecaoIrrfInss.Text = "Processo Judicial Isenção IRRF e INSS(&3):"
        Me.ChkProcessoInsecaoIrrfInss.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkProcessoInsecaoIrrfInss.UseVisualStyleBackColor = False
        '
        'chkFuncionarioEstagio
        '
        Me.chkFuncionarioEstagio.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncionarioEstagio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFuncionarioEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncionarioEstagio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncionarioEstagio.Location = New System.Drawing.Point(6, 196)
        Me.chkFuncionarioEstagio.Name = "chkFuncionarioEstagio"
        Me.chkFuncionarioEstagio.Size = New System.Drawing.Size(240, 28)
        Me.chkFuncionarioEstagio.TabIndex = 71
        Me.chkFuncionarioEstagio.Text = "Funcionário Estágio(&9):"
        Me.chkFuncionarioEstagio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFuncionarioEstagio.UseVisualStyleBackColor = False
        '
        'chkVerbasFormadoras
        '
        Me.chkVerbasFormadoras.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerbasFormadoras.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerbasFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbasFormadoras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbasFormadoras.Location = New System.Drawing.Point(6, 172)
        Me.chkVerbasFormadoras.Name = "chkVerbasFormadoras"
        Me.chkVerbasFormadoras.Size = New System.Drawing.Size(240, 28)
        Me.chkVerbasFormadoras.TabIndex = 43
        Me.chkVerbasFormadoras.Text = "Verbas Formadoras da Ficha Financeira(&8):"
        Me.chkVerbasFormadoras.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerbasFormadoras.UseVisualStyleBackColor = False
        '
        'chkFundoPrev
        '
        Me.chkFundoPrev.BackColor = System.Drawing.SystemColors.Control
        Me.chkFundoPrev.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFundoPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFundoPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFundoPrev.Location = New System.Drawing.Point(5, 148)
        Me.chkFundoPrev.Name = "chkFundoPrev"
        Me.chkFundoPrev.Size = New System.Drawing.Size(241, 21)
        Me.chkFundoPrev.TabIndex = 44
        Me.chkFundoPrev.Text = "Fundo de Previdência(&7):"
        Me.chkFundoPrev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFundoPrev.UseVisualStyleBackColor = False
        '
        'chkEvento
        '
        Me.chkEvento.BackColor = System.Drawing.SystemColors.Control
        Me.chkEvento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEvento.Location = New System.Drawing.Point(5, 100)
        Me.chkEvento.Name = "chkEvento"
        Me.chkEvento.Size = New System.Drawing.Size(241, 21)
        Me.chkEvento.TabIndex = 45
        Me.chkEvento.Text = "Evento do Funcionário(&5):"
        Me.chkEvento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEvento.UseVisualStyleBackColor = False
        '
        'chkTempoServico
        '
        Me.chkTempoServico.BackColor = System.Drawing.SystemColors.Control
        Me.chkTempoServico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTempoServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTempoServico.Location = New System.Drawing.Point(3, 124)
        Me.chkTempoServico.Name = "chkTempoServico"
        Me.chkTempoServico.Size = New System.Drawing.Size(244, 21)
        Me.chkTempoServico.TabIndex = 46
        Me.chkTempoServico.Text = "Tempo Anterior(&6):"
        Me.chkTempoServico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTempoServico.UseVisualStyleBackColor = False
        '
        'chkHistoricoFuncionario
        '
        Me.chkHistoricoFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoFuncionario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHistoricoFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoFuncionario.Location = New System.Drawing.Point(4, 76)
        Me.chkHistoricoFuncionario.Name = "chkHistoricoFuncionario"
        Me.chkHistoricoFuncionario.Size = New System.Drawing.Size(242, 21)
        Me.chkHistoricoFuncionario.TabIndex = 47
        Me.chkHistoricoFuncionario.Text = "Histórico do Funcionário(&4):"
        Me.chkHistoricoFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHistoricoFuncionario.UseVisualStyleBackColor = False
        '
        'Command3D3
        '
        Me.Command3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3D3.Location = New System.Drawing.Point(32, 244)
        Me.Command3D3.Name = "Command3D3"
        Me.Command3D3.Size = New System.Drawing.Size(107, 21)
        Me.Command3D3.TabIndex = 49
        Me.Command3D3.Text = "Seleciona Todas(&0)"
        Me.Command3D3.UseVisualStyleBackColor = False
        '
        'chkAfastamentosOutros
        '
        Me.chkAfastamentosOutros.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastamentosOutros.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAfastamentosOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastamentosOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastamentosOutros.Location = New System.Drawing.Point(6, 28)
        Me.chkAfastamentosOutros.Name = "chkAfastamentosOutros"
        Me.chkAfastamentosOutros.Size = New System.Drawing.Size(241, 21)
        Me.chkAfastamentosOutros.TabIndex = 57
        Me.chkAfastamentosOutros.Text = "Afastamentos(&1):"
        Me.chkAfastamentosOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAfastamentosOutros.UseVisualStyleBackColor = False
        '
        'chkFaltasOutros
        '
        Me.chkFaltasOutros.BackColor = System.Drawing.SystemColors.Control
        Me.chkFaltasOutros.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFaltasOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFaltasOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFaltasOutros.Location = New System.Drawing.Point(5, 52)
        Me.chkFaltasOutros.Name = "chkFaltasOutros"
        Me.chkFaltasOutros.Size = New System.Drawing.Size(241, 21)
        Me.chkFaltasOutros.TabIndex = 58
        Me.chkFaltasOutros.Text = "Faltas(&2):"
        Me.chkFaltasOutros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFaltasOutros.UseVisualStyleBackColor = False
        '
        'cmdVoltaOutras
        '
        Me.cmdVoltaOutras.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVoltaOutras.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVoltaOutras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaOutras.Image = CType(resources.GetObject("cmdVoltaOutras.Image"), System.Drawing.Image)
        Me.cmdVoltaOutras.Location = New System.Drawing.Point(8, 247)
        Me.cmdVoltaOutras.Name = "cmdVoltaOutras"
        Me.cmdVoltaOutras.Picture = CType(resources.GetObject("cmdVoltaOutras.Picture"), System.Drawing.Image)
        Me.cmdVoltaOutras.Size = New System.Drawing.Size(19, 17)
        Me.cmdVoltaOutras.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVoltaOutras.TabIndex = 59
        Me.cmdVoltaOutras.TabStop = False
        Me.cmdVoltaOutras.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVoltaOutras.UseVisualStyleBackColor = False
        '
        'frmTabelasGener
        '
        Me.frmTabelasGener.BackColor = System.Drawing.SystemColors.Control
        Me.frmTabelasGener.Controls.Add(Me.Command3D2)
        Me.frmTabelasGener.Controls.Add(Me.chkVinculoRais)
        Me.frmTabelasGener.Controls.Add(Me.chkPais)
        Me.frmTabelasGener.Controls.Add(Me.chkGrauDependencia)
        Me.frmTabelasGener.Controls.Add(Me.chkNacionalidade)
        Me.frmTabelasGener.Controls.Add(Me.chkIndicadorEconomico)
        Me.frmTabelasGener.Controls.Add(Me.chkGrupoCBOCargo)
        Me.frmTabelasGener.Controls.Add(Me.chkGrauInstrucao)
        Me.frmTabelasGener.Controls.Add(Me.chkEstadoCivil)
        Me.frmTabelasGener.Controls.Add(Me.chkCBOCargo)
        Me.frmTabelasGener.Controls.Add(Me.cmdVoltaTabelasGener)
        Me.frmTabelasGener.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTabelasGener.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTabelasGener.Location = New System.Drawing.Point(18, 337)
        Me.frmTabelasGener.Name = "frmTabelasGener"
        Me.frmTabelasGener.Size = New System.Drawing.Size(170, 254)
        Me.frmTabelasGener.TabIndex = 32
        Me.frmTabelasGener.TabStop = False
        Me.frmTabelasGener.Text = "Tabelas Genéricas:"
        Me.frmTabelasGener.Visible = False
        '
        'Command3D2
        '
        Me.Command3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Command3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3D2.Location = New System.Drawing.Point(33, 229)
        Me.Command3D2.Name = "Command3D2"
        Me.Command3D2.Size = New System.Drawing.Size(124, 20)
        Me.Command3D2.TabIndex = 68
        Me.Command3D2.Text = "Seleciona Todas(&0)"
        Me.Command3D2.UseVisualStyleBackColor = False
        '
        'chkVinculoRais
        '
        Me.chkVinculoRais.BackColor = System.Drawing.SystemColors.Control
        Me.chkVinculoRais.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVinculoRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVinculoRais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVinculoRais.Location = New System.Drawing.Point(10, 148)
        Me.chkVinculoRais.Name = "chkVinculoRais"
        Me.chkVinculoRais.Size = New System.Drawing.Size(151, 21)
        Me.chkVinculoRais.TabIndex = 38
        Me.chkVinculoRais.Text = "Vínculo da Rais(&8):"
        Me.chkVinculoRais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVinculoRais.UseVisualStyleBackColor = False
        '
        'chkPais
        '
        Me.chkPais.BackColor = System.Drawing.SystemColors.Control
        Me.chkPais.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPais.Location = New System.Drawing.Point(10, 126)
        Me.chkPais.Name = "chkPais"
        Me.chkPais.Size = New System.Drawing.Size(151, 21)
        Me.chkPais.TabIndex = 37
        Me.chkPais.Text = "País(&7):"
        Me.chkPais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPais.UseVisualStyleBackColor = False
        '
        'chkGrauDependencia
        '
        Me.chkGrauDependencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkGrauDependencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGrauDependencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGrauDependencia.Location = New System.Drawing.Point(9, 38)
        Me.chkGrauDependencia.Name = "chkGrauDependencia"
        Me.chkGrauDependencia.Size = New System.Drawing.Size(152, 21)
        Me.chkGrauDependencia.TabIndex = 33
        Me.chkGrauDependencia.Text = "Grau de Dependência(&2):"
        Me.chkGrauDependencia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrauDependencia.UseVisualStyleBackColor = False
        '
        'chkNacionalidade
        '
        Me.chkNacionalidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkNacionalidade.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNacionalidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNacionalidade.Location = New System.Drawing.Point(10, 104)
        Me.chkNacionalidade.Name = "chkNacionalidade"
        Me.chkNacionalidade.Size = New System.Drawing.Size(151, 21)
        Me.chkNacionalidade.TabIndex = 36
        Me.chkNacionalidade.Text = "Nacionalidade(&6):"
        Me.chkNacionalidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNacionalidade.UseVisualStyleBackColor = False
        '
        'chkIndicadorEconomico
        '
        Me.chkIndicadorEconomico.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndicadorEconomico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIndicadorEconomico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndicadorEconomico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndicadorEconomico.Location = New System.Drawing.Point(10, 82)
        Me.chkIndicadorEconomico.Name = "chkIndicadorEconomico"
        Me.chkIndicadorEconomico.Size = New System.Drawing.Size(151, 21)
        Me.chkIndicadorEconomico.TabIndex = 35
        Me.chkIndicadorEconomico.Text = "Indicador Econômico(&5):"
        Me.chkIndicadorEconomico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIndicadorEconomico.UseVisualStyleBackColor = False
        '
        'chkGrupoCBOCargo
        '
        Me.chkGrupoCBOCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkGrupoCBOCargo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrupoCBOCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGrupoCBOCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGrupoCBOCargo.Location = New System.Drawing.Point(10, 170)
        Me.chkGrupoCBOCargo.Name = "chkGrupoCBOCargo"
        Me.chkGrupoCBOCargo.Size = New System.Drawing.Size(151, 21)
        Me.chkGrupoCBOCargo.TabIndex = 39
        Me.chkGrupoCBOCargo.Text = "Grupo CBOCargo(&9):"
        Me.chkGrupoCBOCargo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrupoCBOCargo.UseVisualStyleBackColor = False
        Me.chkGrupoCBOCargo.Visible = False
        '
        'chkGrauInstrucao
        '
        Me.chkGrauInstrucao.BackColor = System.Drawing.SystemColors.Control
        Me.chkGrauInstrucao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrauInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGrauInstrucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGrauInstrucao.Location = New System.Drawing.Point(10, 60)
        Me.chkGrauInstrucao.Name = "chkGrauInstrucao"
        Me.chkGrauInstrucao.Size = New System.Drawing.Size(151, 21)
        Me.chkGrauInstrucao.TabIndex = 34
        Me.chkGrauInstrucao.Text = "Grau de Instrução(&4):"
        Me.chkGrauInstrucao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGrauInstrucao.UseVisualStyleBackColor = False
        '
        'chkEstadoCivil
        '
        Me.chkEstadoCivil.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstadoCivil.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstadoCivil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstadoCivil.Location = New System.Drawing.Point(10, 14)
        Me.chkEstadoCivil.Name = "chkEstadoCivil"
        Me.chkEstadoCivil.Size = New System.Drawing.Size(151, 21)
        Me.chkEstadoCivil.TabIndex = 32
        Me.chkEstadoCivil.Text = "Estado Civil(&1):"
        Me.chkEstadoCivil.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEstadoCivil.UseVisualStyleBackColor = False
        '
        'chkCBOCargo
        '
        Me.chkCBOCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCBOCargo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCBOCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCBOCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCBOCargo.Location = New System.Drawing.Point(10, 192)
        Me.chkCBOCargo.Name = "chkCBOCargo"
        Me.chkCBOCargo.Size = New System.Drawing.Size(151, 19)
        Me.chkCBOCargo.TabIndex = 40
        Me.chkCBOCargo.Text = "CBOCargo(&0):"
        Me.chkCBOCargo.UseVisualStyleBackColor = False
        Me.chkCBOCargo.Visible = False
        '
        'cmdVoltaTabelasGener
        '
        Me.cmdVoltaTabelasGener.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVoltaTabelasGener.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVoltaTabelasGener.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaTabelasGener.Image = CType(resources.GetObject("cmdVoltaTabelasGener.Image"), System.Drawing.Image)
        Me.cmdVoltaTabelasGener.Location = New System.Drawing.Point(8, 232)
        Me.cmdVoltaTabelasGener.Name = "cmdVoltaTabelasGener"
        Me.cmdVoltaTabelasGener.Picture = CType(resources.GetObject("cmdVoltaTabelasGener.Picture"), System.Drawing.Image)
        Me.cmdVoltaTabelasGener.Size = New System.Drawing.Size(19, 15)
        Me.cmdVoltaTabelasGener.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVoltaTabelasGener.TabIndex = 41
        Me.cmdVoltaTabelasGener.TabStop = False
        Me.cmdVoltaTabelasGener.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVoltaTabelasGener.UseVisualStyleBackColor = False
        '
        'frmTabelasEspec
        '
        Me.frmTabelasEspec.BackColor = System.Drawing.SystemColors.Control
        Me.frmTabelasEspec.Controls.Add(Me.ChkProcessoAdmJud)
        Me.frmTabelasEspec.Controls.Add(Me.chkFuncaoCargo)
        Me.frmTabelasEspec.Controls.Add(Me.Command3D1)
        Me.frmTabelasEspec.Controls.Add(Me.cmdVoltaEspec)
        Me.frmTabelasEspec.Controls.Add(Me.chkCargo)
        Me.frmTabelasEspec.Controls.Add(Me.chkBanco)
        Me.frmTabelasEspec.Controls.Add(Me.chkHorario)
        Me.frmTabelasEspec.Controls.Add(Me.chkFaixaSlr)
        Me.frmTabelasEspec.Controls.Add(Me.chkSindicato)
        Me.frmTabelasEspec.Controls.Add(Me.chkVinculoEmpresa)
        Me.frmTabelasEspec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTabelasEspec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTabelasEspec.Location = New System.Drawing.Point(598, 302)
        Me.frmTabelasEspec.Name = "frmTabelasEspec"
        Me.frmTabelasEspec.Size = New System.Drawing.Size(168, 255)
        Me.frmTabelasEspec.TabIndex = 24
        Me.frmTabelasEspec.TabStop = False
        Me.frmTabelasEspec.Text = "Tabelas Específicas:"
        Me.frmTabelasEspec.Visible = False
        '
        'ChkProcessoAdmJud
        '
        Me.ChkProcessoAdmJud.BackColor = System.Drawing.SystemColors.Control
        Me.ChkProcessoAdmJud.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkProcessoAdmJud.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkProcessoAdmJud.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkProcessoAdmJud.Location = New System.Drawing.Point(6, 182)
        Me.ChkProcessoAdmJud.Name = "ChkProcessoAdmJud"
        Me.ChkProcessoAdmJud.Size = New System.Drawing.Size(145, 24)
        Me.ChkProcessoAdmJud.TabIndex = 70
        Me.ChkProcessoAdmJud.Text = "Processo Adm/Jud.(&9):"
        Me.ChkProcessoAdmJud.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkProcessoAdmJud.UseVisualStyleBackColor = False
        '
        'chkFuncaoCargo
        '
        Me.chkFuncaoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncaoCargo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFuncaoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncaoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncaoCargo.Location = New System.Drawing.Point(6, 46)
        Me.chkFuncaoCargo.Name = "chkFuncaoCargo"
        Me.chkFuncaoCargo.Size = New System.Drawing.Size(145, 21)
        Me.chkFuncaoCargo.TabIndex = 25
        Me.chkFuncaoCargo.Text = "Função do Cargo(&2):"
        Me.chkFuncaoCargo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFuncaoCargo.UseVisualStyleBackColor = False
        '
        'Command3D1
        '
        Me.Command3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Command3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3D1.Location = New System.Drawing.Point(33, 224)
        Me.Command3D1.Name = "Command3D1"
        Me.Command3D1.Size = New System.Drawing.Size(117, 20)
        Me.Command3D1.TabIndex = 67
        Me.Command3D1.Text = "Seleciona Todas(&0)"
        Me.Command3D1.UseVisualStyleBackColor = False
        '
        'cmdVoltaEspec
        '
        Me.cmdVoltaEspec.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVoltaEspec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVoltaEspec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaEspec.Image = CType(resources.GetObject("cmdVoltaEspec.Image"), System.Drawing.Image)
        Me.cmdVoltaEspec.Location = New System.Drawing.Point(8, 226)
        Me.cmdVoltaEspec.Name = "cmdVoltaEspec"
        Me.cmdVoltaEspec.Picture = CType(resources.GetObject("cmdVoltaEspec.Picture"), System.Drawing.Image)
        Me.cmdVoltaEspec.Size = New System.Drawing.Size(19, 18)
        Me.cmdVoltaEspec.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVoltaEspec.TabIndex = 31
        Me.cmdVoltaEspec.TabStop = False
        Me.cmdVoltaEspec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVoltaEspec.UseVisualStyleBackColor = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.Location = New System.Drawing.Point(6, 24)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(145, 19)
        Me.chkCargo.TabIndex = 24
        Me.chkCargo.Text = "Cargo(&1):"
        Me.chkCargo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'chkBanco
        '
        Me.chkBanco.BackColor = System.Drawing.SystemColors.Control
        Me.chkBanco.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBanco.Location = New System.Drawing.Point(6, 70)
        Me.chkBanco.Name = "chkBanco"
        Me.chkBanco.Size = New System.Drawing.Size(145, 21)
        Me.chkBanco.TabIndex = 26
        Me.chkBanco.Text = "Banco/Agência(&4):"
        Me.chkBanco.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBanco.UseVisualStyleBackColor = False
        '
        'chkHorario
        '
        Me.chkHorario.BackColor = System.Drawing.SystemColors.Control
        Me.chkHorario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHorario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHorario.Location = New System.Drawing.Point(6, 118)
        Me.chkHorario.Name = "chkHorario"
        Me.chkHorario.Size = New System.Drawing.Size(145, 21)
        Me.chkHorario.TabIndex = 28
        Me.chkHorario.Text = "Horário(&6):"
        Me.chkHorario.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHorario.UseVisualStyleBackColor = False
        '
        'chkFaixaSlr
        '
        Me.chkFaixaSlr.BackColor = System.Drawing.SystemColors.Control
        Me.chkFaixaSlr.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFaixaSlr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFaixaSlr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFaixaSlr.Location = New System.Drawing.Point(6, 94)
        Me.chkFaixaSlr.Name = "chkFaixaSlr"
        Me.chkFaixaSlr.Size = New System.Drawing.Size(145, 21)
        Me.chkFaixaSlr.TabIndex = 27
        Me.chkFaixaSlr.Text = "Faixa Salarial(&5):"
        Me.chkFaixaSlr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFaixaSlr.UseVisualStyleBackColor = False
        '
        'chkSindicato
        '
        Me.chkSindicato.BackColor = System.Drawing.SystemColors.Control
        Me.chkSindicato.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSindicato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSindicato.Location = New System.Drawing.Point(6, 142)
        Me.chkSindicato.Name = "chkSindicato"
        Me.chkSindicato.Size = New System.Drawing.Size(145, 21)
        Me.chkSindicato.TabIndex = 29
        Me.chkSindicato.Text = "Sindicato(&7):"
        Me.chkSindicato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSindicato.UseVisualStyleBackColor = False
        '
        'chkVinculoEmpresa
        '
        Me.chkVinculoEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.chkVinculoEmpresa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVinculoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVinculoEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVinculoEmpresa.Location = New System.Drawing.Point(6, 164)
        Me.chkVinculoEmpresa.Name = "chkVinculoEmpresa"
        Me.chkVinculoEmpresa.Size = New System.Drawing.Size(145, 24)
        Me.chkVinculoEmpresa.TabIndex = 30
        Me.chkVinculoEmpresa.Text = "Vínculo da Empresa(&8):"
        Me.chkVinculoEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVinculoEmpresa.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.dirArquivo)
        Me.Frame3D2.Controls.Add(Me.drvUnidade)
        Me.Frame3D2.Controls.Add(Me.Label3)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(437, 43)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(174, 265)
        Me.Frame3D2.TabIndex = 62
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Diretório"
        '
        'dirArquivo
        '
        Me.dirArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dirArquivo.Location = New System.Drawing.Point(6, 66)
        Me.dirArquivo.Name = "dirArquivo"
        Me.dirArquivo.Size = New System.Drawing.Size(162, 96)
        Me.dirArquivo.TabIndex = 64
        '
        'drvUnidade
        '
        Me.drvUnidade.BackColor = System.Drawing.Color.White
        Me.drvUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.drvUnidade.Location = New System.Drawing.Point(6, 34)
        Me.drvUnidade.Name = "drvUnidade"
        Me.drvUnidade.Size = New System.Drawing.Size(162, 21)
        Me.drvUnidade.TabIndex = 63
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TRANSPARENT
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 15)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Unidade:"
        '
        'cmdV
        '
        Me.cmdV.BackColor = System.Drawing.SystemColors.Control
        Me.cmdV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdV.HelpContextID = 1050
        Me.cmdV.Location = New System.Drawing.Point(446, 265)
        Me.cmdV.Name = "cmdV"
        Me.cmdV.Size = New System.Drawing.Size(51, 21)
        Me.cmdV.TabIndex = 61
        Me.cmdV.TabStop = False
        Me.cmdV.Tag = "cmdSair"
        Me.cmdV.Text = "&Versão"
        Me.cmdV.UseVisualStyleBackColor = False
        '
        'pnlMsg
        '
        Me.pnlMsg.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMsg.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FIXEDSINGLE
        Me.pnlMsg.Controls.Add(Me.lblMensagem)
        Me.pnlMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlMsg.Location = New System.Drawing.Point(92, 333)
        Me.pnlMsg.Name = "pnlMsg"
        Me.pnlMsg.Size = New System.Drawing.Size(363, 19)
        Me.pnlMsg.TabIndex = 48
        Me.pnlMsg.Visible = False
        '
        'lblMensagem
        '
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.BackStyle = VBLibrary.VB6BackStyleConstants.VB6TRANSPARENT
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagem.Location = New System.Drawing.Point(126, 0)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(57, 15)
        Me.lblMensagem.TabIndex = 65
        '
        'frmOpcoes
        '
        Me.frmOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.frmOpcoes.Controls.Add(Me.chkPessoa)
        Me.frmOpcoes.Controls.Add(Me.chk13Slr)
        Me.frmOpcoes.Controls.Add(Me.cmdOutrasTabelas)
        Me.frmOpcoes.Controls.Add(Me.chkOutrasTabelas)
        Me.frmOpcoes.Controls.Add(Me.cmdTabelasGener)
        Me.frmOpcoes.Controls.Add(Me.cmdTabelasEspec)
        Me.frmOpcoes.Controls.Add(Me.chkValeTransporte)
        Me.frmOpcoes.Controls.Add(Me.chkMovVar)
        Me.frmOpcoes.Controls.Add(Me.mskDataAte)
        Me.frmOpcoes.Controls.Add(Me.chkFgts)
        Me.frmOpcoes.Controls.Add(Me.chkHistorico)
        Me.frmOpcoes.Controls.Add(Me.mskDataDe)
        Me.frmOpcoes.Controls.Add(Me.chkAfastamento)
        Me.frmOpcoes.Controls.Add(Me.chkVerbas)
        Me.frmOpcoes.Controls.Add(Me.chkEscala)
        Me.frmOpcoes.Controls.Add(Me.chkTabOfic)
        Me.frmOpcoes.Controls.Add(Me.chkLotacao)
        Me.frmOpcoes.Controls.Add(Me.chkTabGener)
        Me.frmOpcoes.Controls.Add(Me.chkCadVerbasFixas)
        Me.frmOpcoes.Controls.Add(Me.chkSalFamilia)
        Me.frmOpcoes.Controls.Add(Me.chkCadfp)
        Me.frmOpcoes.Controls.Add(Me.chkRecfr)
        Me.frmOpcoes.Controls.Add(Me.chkTabelas)
        Me.frmOpcoes.Controls.Add(Me.chkFichaf)
        Me.frmOpcoes.Controls.Add(Me.chkParam)
        Me.frmOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOpcoes.Location = New System.Drawing.Point(12, 43)
        Me.frmOpcoes.Name = "frmOpcoes"
        Me.frmOpcoes.Size = New System.Drawing.Size(413, 265)
        Me.frmOpcoes.TabIndex = 0
        Me.frmOpcoes.TabStop = False
        Me.frmOpcoes.Text = "Opções:"
        '
        'chkPessoa
        '
        Me.chkPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.chkPessoa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPessoa.Location = New System.Drawing.Point(8, 125)
        Me.chkPessoa.Name = "chkPessoa"
        Me.chkPessoa.Size = New System.Drawing.Size(139, 21)
        Me.chkPessoa.TabIndex = 5
        Me.chkPessoa.Text = "Cad. de Pess&oa:"
        Me.chkPessoa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPessoa.UseVisualStyleBackColor = False
        '
        'chk13Slr
        '
        Me.chk13Slr.BackColor = System.Drawing.SystemColors.Control
        Me.chk13Slr.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk13Slr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk13Slr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk13Slr.Location = New System.Drawing.Point(211, 106)
        Me.chk13Slr.Name = "chk13Slr"
        Me.chk13Slr.Size = New System.Drawing.Size(168, 18)
        Me.chk13Slr.TabIndex = 17
        Me.chk13Slr.Text = "Adiant. do 1&3º Slr:"
        Me.chk13Slr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk13Slr.UseVisualStyleBackColor = False
        '
        'cmdOutrasTabelas
        '
        Me.cmdOutrasTabelas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdOutrasTabelas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOutrasTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOutrasTabelas.Image = CType(resources.GetObject("cmdOutrasTabelas.Image"), System.Drawing.Image)
        Me.cmdOutrasTabelas.Location = New System.Drawing.Point(385, 233)
        Me.cmdOutrasTabelas.Name = "cmdOutrasTabelas"
        Me.cmdOutrasTabelas.Picture = CType(resources.GetObject("cmdOutrasTabelas.Picture"), System.Drawing.Image)
        Me.cmdOutrasTabelas.Size = New System.Drawing.Size(19, 15)
        Me.cmdOutrasTabelas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdOutrasTabelas.TabIndex = 69
        Me.cmdOutrasTabelas.TabStop = False
        Me.cmdOutrasTabelas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOutrasTabelas.UseVisualStyleBackColor = False
        '
        'chkOutrasTabelas
        '
        Me.chkOutrasTabelas.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutrasTabelas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOutrasTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutrasTabelas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutrasTabelas.Location = New System.Drawing.Point(211, 231)
        Me.chkOutrasTabelas.Name = "chkOutrasTabelas"
        Me.chkOutrasTabelas.Size = New System.Drawing.Size(168, 21)
        Me.chkOutrasTabelas.TabIndex = 23
        Me.chkOutrasTabelas.Text = "O&utras Tabelas:"
        Me.chkOutrasTabelas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOutrasTabelas.UseVisualStyleBackColor = False
        '
        'cmdTabelasGener
        '
        Me.cmdTabelasGener.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTabelasGener.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTabelasGener.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTabelasGener.Image = CType(resources.GetObject("cmdTabelasGener.Image"), System.Drawing.Image)
        Me.cmdTabelasGener.Location = New System.Drawing.Point(153, 41)
        Me.cmdTabelasGener.Name = "cmdTabelasGener"
        Me.cmdTabelasGener.Picture = CType(resources.GetObject("cmdTabelasGener.Picture"), System.Drawing.Image)
        Me.cmdTabelasGener.Size = New System.Drawing.Size(19, 15)
        Me.cmdTabelasGener.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTabelasGener.TabIndex = 6
        Me.cmdTabelasGener.TabStop = False
        Me.cmdTabelasGener.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTabelasGener.UseVisualStyleBackColor = False
        '
        'cmdTabelasEspec
        '
        Me.cmdTabelasEspec.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTabelasEspec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTabelasEspec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTabelasEspec.Image = CType(resources.GetObject("cmdTabelasEspec.Image"), System.Drawing.Image)
        Me.cmdTabelasEspec.Location = New System.Drawing.Point(153, 84)
        Me.cmdTabelasEspec.Name = "cmdTabelasEspec"
        Me.cmdTabelasEspec.Picture = CType(resources.GetObject("cmdTabelasEspec.Picture"), System.Drawing.Image)
        Me.cmdTabelasEspec.Size = New System.Drawing.Size(19, 15)
        Me.cmdTabelasEspec.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTabelasEspec.TabIndex = 7
        Me.cmdTabelasEspec.TabStop = False
        Me.cmdTabelasEspec.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTabelasEspec.UseVisualStyleBackColor = False
        '
        'chkValeTransporte
        '
        Me.chkValeTransporte.BackColor = System.Drawing.SystemColors.Control
        Me.chkValeTransporte.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkValeTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValeTransporte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValeTransporte.Location = New System.Drawing.Point(8, 209)
        Me.chkValeTransporte.Name = "chkValeTransporte"
        Me.chkValeTransporte.Size = New System.Drawing.Size(139, 21)
        Me.chkValeTransporte.TabIndex = 11
        Me.chkValeTransporte.Text = "&Vale Transporte:"
        Me.chkValeTransporte.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkValeTransporte.UseVisualStyleBackColor = False
        '
        'chkMovVar
        '
        Me.chkMovVar.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovVar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMovVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovVar.Location = New System.Drawing.Point(211, 18)
        Me.chkMovVar.Name = "chkMovVar"
        Me.chkMovVar.Size = New System.Drawing.Size(168, 18)
        Me.chkMovVar.TabIndex = 13
        Me.chkMovVar.Text = "&Movimento Variável:"
        Me.chkMovVar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMovVar.UseVisualStyleBackColor = False
        '
        'mskDataAte
        '
        Me.mskDataAte.Caption = "até:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = SUControls.SUMaskDataType.sudata
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.HelpButton = True
        Me.mskDataAte.KeyPreview = True
        Me.mskDataAte.Location = New System.Drawing.Point(264, 153)
        Me.mskDataAte.Mask = "MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDataAte.Size = New System.Drawing.Size(107, 20)
        Me.mskDataAte.TabIndex = 20
        Me.mskDataAte.Version = SUControls.SUMaskButton.sugrafica
        Me.mskDataAte.Visible = False
        '
        'chkFgts
        '
        Me.chkFgts.BackColor = System.Drawing.SystemColors.Control
        Me.chkFgts.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFgts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFgts.Location = New System.Drawing.Point(211, 211)
        Me.chkFgts.Name = "chkFgts"
        Me.chkFgts.Size = New System.Drawing.Size(168, 18)
        Me.chkFgts.TabIndex = 22
        Me.chkFgts.Text = "F&GTS:"
        Me.chkFgts.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFgts.UseVisualStyleBackColor = False
        '
        'chkHistorico
        '
        Me.chkHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistorico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistorico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistorico.Location = New System.Drawing.Point(211, 61)
        Me.chkHistorico.Name = "chkHistorico"
        Me.chkHistorico.Size = New System.Drawing.Size(168, 18)
        Me.chkHistorico.TabIndex = 15
        Me.chkHistorico.Text = "&Histórico de Cargo/Salário:"
        Me.chkHistorico.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHistorico.UseVisualStyleBackColor = False
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "De:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.sudata
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.HelpButton = True
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(158, 153)
        Me.mskDataDe.Mask = "MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDataDe.Size = New System.Drawing.Size(107, 20)
        Me.mskDataDe.TabIndex = 19
        Me.mskDataDe.Version = SUControls.SUMaskButton.sugrafica
        Me.mskDataDe.Visible = False
        '
        'chkAfastamento
        '
        Me.chkAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastamento.Location = New System.Drawing.Point(8, 188)
        Me.chkAfastamento.Name = "chkAfastamento"
        Me.chkAfastamento.Size = New System.Drawing.Size(139, 21)
        Me.chkAfastamento.TabIndex = 10
        Me.chkAfastamento.Text = "&Afastamentos(GP):"
        Me.chkAfastamento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAfastamento.UseVisualStyleBackColor = False
        '
        'chkVerbas
        '
        Me.chkVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerbas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbas.Location = New System.Drawing.Point(9, 234)
        Me.chkVerbas.Name = "chkVerbas"
        Me.chkVerbas.Size = New System.Drawing.Size(138, 18)
        Me.chkVerbas.TabIndex = 12
        Me.chkVerbas.Text = "Ver&bas:"
        Me.chkVerbas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerbas.UseVisualStyleBackColor = False
        '
        'chkEscala
        '
        Me.chkEscala.BackColor = System.Drawing.SystemColors.Control
        Me.chkEscala.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEscala.Location = New System.Drawing.Point(8, 166)
        Me.chkEscala.Name = "chkEscala"
        Me.chkEscala.Size = New System.Drawing.Size(139, 21)
        Me.chkEscala.TabIndex = 9
        Me.chkEscala.Text = "E&scala:"
        Me.chkEscala.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEscala.UseVisualStyleBackColor = False
        '
        'chkTabOfic
        '
        Me.chkTabOfic.BackColor = System.Drawing.SystemColors.Control
        Me.chkTabOfic.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTabOfic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabOfic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTabOfic.Location = New System.Drawing.Point(211, 191)
        Me.chkTabOfic.Name = "chkTabOfic"
        Me.chkTabOfic.Size = New System.Drawing.Size(168, 18)
        Me.chkTabOfic.TabIndex = 21
        Me.chkTabOfic.Text = "Tabelas Oficiais(&INSS/IR):"
        Me.chkTabOfic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTabOfic.UseVisualStyleBackColor = False
        '
        'chkLotacao
        '
        Me.chkLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkLotacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLotacao.Location = New System.Drawing.Point(8, 61)
        Me.chkLotacao.Name = "chkLotacao"
        Me.chkLotacao.Size = New System.Drawing.Size(139, 21)
        Me.chkLotacao.TabIndex = 2
        Me.chkLotacao.Text = "&Lotação/Filial:"
        Me.chkLotacao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLotacao.UseVisualStyleBackColor = False
        '
        'chkTabGener
        '
        Me.chkTabGener.BackColor = System.Drawing.SystemColors.Control
        Me.chkTabGener.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTabGener.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabGener.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTabGener.Location = New System.Drawing.Point(8, 38)
        Me.chkTabGener.Name = "chkTabGener"
        Me.chkTabGener.Size = New System.Drawing.Size(139, 21)
        Me.chkTabGener.TabIndex = 1
        Me.chkTabGener.Text = "&Tabelas Genéricas:"
        Me.chkTabGener.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTabGener.UseVisualStyleBackColor = False
        '
        'chkCadVerbasFixas
        '
        Me.chkCadVerbasFixas.BackColor = System.Drawing.SystemColors.Control
        Me.chkCadVerbasFixas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCadVerbasFixas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCadVerbasFixas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCadVerbasFixas.Location = New System.Drawing.Point(211, 40)
        Me.chkCadVerbasFixas.Name = "chkCadVerbasFixas"
        Me.chkCadVerbasFixas.Size = New System.Drawing.Size(168, 18)
        Me.chkCadVerbasFixas.TabIndex = 14
        Me.chkCadVerbasFixas.Text = "Movimento &Fixo:"
        Me.chkCadVerbasFixas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCadVerbasFixas.UseVisualStyleBackColor = False
        '
        'chkSalFamilia
        '
        Me.chkSalFamilia.BackColor = System.Drawing.SystemColors.Control
        Me.chkSalFamilia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSalFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSalFamilia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSalFamilia.Location = New System.Drawing.Point(8, 144)
        Me.chkSalFamilia.Name = "chkSalFamilia"
        Me.chkSalFamilia.Size = New System.Drawing.Size(139, 21)
        Me.chkSalFamilia.TabIndex = 8
        Me.chkSalFamilia.Text = "&Dependentes:"
        Me.chkSalFamilia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSalFamilia.UseVisualStyleBackColor = False
        '
        'chkCadfp
        '
        Me.chkCadfp.BackColor = System.Drawing.SystemColors.Control
        Me.chkCadfp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCadfp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCadfp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCadfp.Location = New System.Drawing.Point(8, 104)
        Me.chkCadfp.Name = "chkCadfp"
        Me.chkCadfp.Size = New System.Drawing.Size(139, 21)
        Me.chkCadfp.TabIndex = 4
        Me.chkCadfp.Text = "&Cad. de Empregados:"
        Me.chkCadfp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCadfp.UseVisualStyleBackColor = False
        '
        'chkRecfr
        '
        Me.chkRecfr.BackColor = System.Drawing.SystemColors.Control
        Me.chkRecfr.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRecfr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRecfr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRecfr.Location = New System.Drawing.Point(211, 84)
        Me.chkRecfr.Name = "chkRecfr"
        Me.chkRecfr.Size = New System.Drawing.Size(168, 18)
        Me.chkRecfr.TabIndex = 16
        Me.chkRecfr.Text = "Fé&rias:"
        Me.chkRecfr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRecfr.UseVisualStyleBackColor = False
        '
        'chkTabelas
        '
        Me.chkTabelas.BackColor = System.Drawing.SystemColors.Control
        Me.chkTabelas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTabelas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTabelas.Location = New System.Drawing.Point(8, 82)
        Me.chkTabelas.Name = "chkTabelas"
        Me.chkTabelas.Size = New System.Drawing.Size(139, 21)
        Me.chkTabelas.TabIndex = 3
        Me.chkTabelas.Text = "Tab. &Específicas:"
        Me.chkTabelas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTabelas.UseVisualStyleBackColor = False
        '
        'chkFichaf
        '
        Me.chkFichaf.BackColor = System.Drawing.SystemColors.Control
        Me.chkFichaf.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFichaf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFichaf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFichaf.Location = New System.Drawing.Point(211, 128)
        Me.chkFichaf.Name = "chkFichaf"
        Me.chkFichaf.Size = New System.Drawing.Size(168, 18)
        Me.chkFichaf.TabIndex = 18
        Me.chkFichaf.Text = "Ficha Fi&nanceira:"
        Me.chkFichaf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFichaf.UseVisualStyleBackColor = False
        '
        'chkParam
        '
        Me.chkParam.BackColor = System.Drawing.SystemColors.Control
        Me.chkParam.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkParam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkParam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkParam.Location = New System.Drawing.Point(8, 16)
        Me.chkParam.Name = "chkParam"
        Me.chkParam.Size = New System.Drawing.Size(139, 21)
        Me.chkParam.TabIndex = 0
        Me.chkParam.Text = "&Parâmetros Gerais:"
        Me.chkParam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkParam.UseVisualStyleBackColor = False
        '
        'drvArquivo
        '
        Me.drvArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.drvArquivo.HelpContextID = 200030
        Me.drvArquivo.Location = New System.Drawing.Point(446, 89)
        Me.drvArquivo.Name = "drvArquivo"
        Me.drvArquivo.Size = New System.Drawing.Size(93, 21)
        Me.drvArquivo.TabIndex = 54
        '
        'txtSequencia
        '
        Me.txtSequencia.Alignment = SUControls.SUMaskAlignment.left
        Me.txtSequencia.Caption = "Sequência:"
        Me.txtSequencia.ConsiderNullAsZero = False
        Me.txtSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSequencia.KeyPreview = True
        Me.txtSequencia.Location = New System.Drawing.Point(28, 311)
        Me.txtSequencia.MaxLength = 30
        Me.txtSequencia.Name = "txtSequencia"
        Me.txtSequencia.Size = New System.Drawing.Size(307, 20)
        Me.txtSequencia.TabIndex = 53
        '
        'cmdCalcula
        '
        Me.cmdCalcula.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalcula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalcula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalcula.Location = New System.Drawing.Point(152, 123)
        Me.cmdCalcula.Name = "cmdCalcula"
        Me.cmdCalcula.Size = New System.Drawing.Size(51, 17)
        Me.cmdCalcula.TabIndex = 52
        Me.cmdCalcula.Text = "Command1"
        Me.cmdCalcula.UseVisualStyleBackColor = False
        '
        'cmdSeleciona
        '
        Me.cmdSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSeleciona.Location = New System.Drawing.Point(268, 147)
        Me.cmdSeleciona.Name = "cmdSeleciona"
        Me.cmdSeleciona.Size = New System.Drawing.Size(73, 25)
        Me.cmdSeleciona.TabIndex = 51
        Me.cmdSeleciona.Text = "Command1"
        Me.cmdSeleciona.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "E"
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SUButtonBarButton1.Text = "Executa"
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SUButtonBarButton2.Text = "Cancela"
        SUButtonBarButton3.AccessKey = "R"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SUButtonBarButton3.Text = "Recria Histórico de Informações do Empregado"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(626, 39)
        Me.sbbButtonBar.TabIndex = 60
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(342, 311)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(197, 17)
        Me.lblMsg.TabIndex = 50
        '
        'frmConversaoDados
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(626, 355)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmOutrasTabelas)
        Me.Controls.Add(Me.frmTabelasGener)
        Me.Controls.Add(Me.frmTabelasEspec)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.cmdV)
        Me.Controls.Add(Me.pnlMsg)
        Me.Controls.Add(Me.frmOpcoes)
        Me.Controls.Add(Me.drvArquivo)
        Me.Controls.Add(Me.txtSequencia)
        Me.Controls.Add(Me.cmdCalcula)
        Me.Controls.Add(Me.cmdSeleciona)
        Me.Controls.Add(Me.lblMsg)
        Me.HelpContextID = 200000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(309, 100)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConversaoDados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Conversão de Dados"
        Me.frmOutrasTabelas.ResumeLayout(False)
        Me.frmTabelasGener.ResumeLayout(False)
        Me.frmTabelasEspec.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.dirArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.drvUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMsg.ResumeLayout(False)
        Me.frmOpcoes.ResumeLayout(False)
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.drvArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

End Sub
    Public WithEvents frmOutrasTabelas As SUControls.SUFrame
    Public WithEvents ChkProcessoInsecaoIrrfInss As SUControls.SUCheckBox
    Public WithEvents chkFuncionarioEstagio As SUControls.SUCheckBox
    Public WithEvents chkVerbasFormadoras As SUControls.SUCheckBox
    Public WithEvents chkFundoPrev As SUControls.SUCheckBox
    Public WithEvents chkEvento As SUControls.SUCheckBox
    Public WithEvents chkTempoServico As SUControls.SUCheckBox
    Public WithEvents chkHistoricoFuncionario As SUControls.SUCheckBox
    Public WithEvents Command3D3 As SUControls.SUCommandButton
    Public WithEvents chkAfastamentosOutros As SUControls.SUCheckBox
    Public WithEvents chkFaltasOutros As SUControls.SUCheckBox
    Public WithEvents cmdVoltaOutras As SUControls.SUFocusButton
    Public WithEvents frmTabelasGener As SUControls.SUFrame
    Public WithEvents Command3D2 As SUControls.SUCommandButton
    Public WithEvents chkVinculoRais As SUControls.SUCheckBox
    Public WithEvents chkPais As SUControls.SUCheckBox
    Public WithEvents chkGrauDependencia As SUControls.SUCheckBox
    Public WithEvents chkNacionalidade As SUControls.SUCheckBox
    Public WithEvents chkIndicadorEconomico As SUControls.SUCheckBox
    Public WithEvents chkGrupoCBOCargo As SUControls.SUCheckBox
    Public WithEvents chkGrauInstrucao As SUControls.SUCheckBox
    Public WithEvents chkEstadoCivil As SUControls.SUCheckBox
    Public WithEvents chkCBOCargo As SUControls.SUCheckBox
    Public WithEvents cmdVoltaTabelasGener As SUControls.SUFocusButton
    Public WithEvents frmTabelasEspec As SUControls.SUFrame
    Public WithEvents ChkProcessoAdmJud As SUControls.SUCheckBox
    Public WithEvents chkFuncaoCargo As SUControls.SUCheckBox
    Public WithEvents Command3D1 As SUControls.SUCommandButton
    Public WithEvents cmdVoltaEspec As SUControls.SUFocusButton
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents chkBanco As SUControls.SUCheckBox
    Public WithEvents chkHorario As SUControls.SUCheckBox
    Public WithEvents chkFaixaSlr As SUControls.SUCheckBox
    Public WithEvents chkSindicato As SUControls.SUCheckBox
    Public WithEvents chkVinculoEmpresa As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents dirArquivo As SUControls.SUDirListBox
    Public WithEvents drvUnidade As SUControls.SUDriveListBox
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents cmdV As SUControls.SUCommandButton
    Public WithEvents pnlMsg As SUControls.SUPictureBox
    Public WithEvents frmOpcoes As SUControls.SUFrame
    Public WithEvents chkPessoa As SUControls.SUCheckBox
    Public WithEvents chk13Slr As SUControls.SUCheckBox
    Public WithEvents cmdOutrasTabelas As SUControls.SUFocusButton
    Public WithEvents chkOutrasTabelas As SUControls.SUCheckBox
    Public WithEvents cmdTabelasGener As SUControls.SUFocusButton
    Public WithEvents cmdTabelasEspec As SUControls.SUFocusButton
    Public WithEvents chkValeTransporte As SUControls.SUCheckBox
    Public WithEvents chkMovVar As SUControls.SUCheckBox
    Public WithEvents mskDataAte As SUControls.SUMask
    Public WithEvents chkFgts As SUControls.SUCheckBox
    Public WithEvents chkHistorico As SUControls.SUCheckBox
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents chkAfastamento As SUControls.SUCheckBox
    Public WithEvents chkVerbas As SUControls.SUCheckBox
    Public WithEvents chkEscala As SUControls.SUCheckBox
    Public WithEvents chkTabOfic As SUControls.SUCheckBox
    Public WithEvents chkLotacao As SUControls.SUCheckBox
    Public WithEvents chkTabGener As SUControls.SUCheckBox
    Public WithEvents chkCadVerbasFixas As SUControls.SUCheckBox
    Public WithEvents chkSalFamilia As SUControls.SUCheckBox
    Public WithEvents chkCadfp As SUControls.SUCheckBox
    Public WithEvents chkRecfr As SUControls.SUCheckBox
    Public WithEvents chkTabelas As SUControls.SUCheckBox
    Public WithEvents chkFichaf As SUControls.SUCheckBox
    Public WithEvents chkParam As SUControls.SUCheckBox
    Public WithEvents drvArquivo As SUControls.SUDriveListBox
    Public WithEvents txtSequencia As SUControls.SUMask
    Public WithEvents cmdCalcula As SUControls.SUCommandButton
    Public WithEvents cmdSeleciona As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblMsg As SUControls.SULabel
    Public WithEvents lblMensagem As SUControls.SULabel
#End Region 
End Class
