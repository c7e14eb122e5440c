<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoMovimentacao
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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistoricoMovimentacao))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panExporta = New SUControls.SUPictureBox()
        Me.fraImprime = New SUControls.SUFrame()
        Me.chkLocalContabil = New SUControls.SUCheckBox()
        Me.chkBeneficiario = New SUControls.SUCheckBox()
        Me.chkContratoSuplementar = New SUControls.SUCheckBox()
        Me.chkGuiaTodos = New SUControls.SUCheckBox()
        Me.chkGuiaFaixaTempo = New SUControls.SUCheckBox()
        Me.chkGuiaVinculo = New SUControls.SUCheckBox()
        Me.chkGuiaFerias = New SUControls.SUCheckBox()
        Me.chkGuiaLotacao = New SUControls.SUCheckBox()
        Me.chkGuiaSalario = New SUControls.SUCheckBox()
        Me.chkGuiaCargos = New SUControls.SUCheckBox()
        Me.chkGuiaAfastamento = New SUControls.SUCheckBox()
        Me.fraExporta = New SUControls.SUFrame()
        Me.optGeralexp = New SUControls.SUOptionButton()
        Me.optEspecificoexp = New SUControls.SUOptionButton()
        Me.chkAcentuacao = New SUControls.SUCheckBox()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.cmdOkexporta = New SUControls.SUCommandButton()
        Me.cmdCancelexporta = New SUControls.SUCommandButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoAfastamento = New SUControls.SUGrid()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoCargo = New SUControls.SUGrid()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoSalarial = New SUControls.SUGrid()
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoLotacao = New SUControls.SUGrid()
        Me.SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoFerias = New SUControls.SUGrid()
        Me.SSTab1_TabPage5 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoVinculo = New SUControls.SUGrid()
        Me.SSTab1_TabPage6 = New System.Windows.Forms.TabPage()
        Me.grdFaixaTempo = New SUControls.SUGrid()
        Me.SSTab1_TabPage7 = New System.Windows.Forms.TabPage()
        Me.grdContatoSuplementar = New SUControls.SUGrid()
        Me.SSTab1_TabPage8 = New System.Windows.Forms.TabPage()
        Me.grdHistoricoBeneficiarios = New SUControls.SUGrid()
        Me.SSTab1_TabPage9 = New System.Windows.Forms.TabPage()
        Me.gridLocalContabil = New SUControls.SUGrid()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtNrFichaRegistro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblnmFilial = New SUControls.SULabel()
        Me.Label4_000 = New SUControls.SULabel()
        Me.Label2_000 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.label1 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panExporta.SuspendLayout()
        Me.fraImprime.SuspendLayout()
        Me.fraExporta.SuspendLayout()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.grdHistoricoAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.grdHistoricoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage2.SuspendLayout()
        CType(Me.grdHistoricoSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage3.SuspendLayout()
        CType(Me.grdHistoricoLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage4.SuspendLayout()
        CType(Me.grdHistoricoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage5.SuspendLayout()
        CType(Me.grdHistoricoVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage6.SuspendLayout()
        CType(Me.grdFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage7.SuspendLayout()
        CType(Me.grdContatoSuplementar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage8.SuspendLayout()
        CType(Me.grdHistoricoBeneficiarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage9.SuspendLayout()
        CType(Me.gridLocalContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFichaRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panExporta
        '
        Me.panExporta.BackColor = System.Drawing.SystemColors.Control
        Me.panExporta.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbBSNone
        Me.panExporta.Controls.Add(Me.fraImprime)
        Me.panExporta.Controls.Add(Me.fraExporta)
        Me.panExporta.Controls.Add(Me.cmdOkexporta)
        Me.panExporta.Controls.Add(Me.cmdCancelexporta)
        Me.panExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panExporta.ForeColor = System.Drawing.SystemColors.Control
        Me.panExporta.Location = New System.Drawing.Point(580, 153)
        Me.panExporta.Name = "panExporta"
        Me.panExporta.Size = New System.Drawing.Size(391, 252)
        Me.panExporta.TabIndex = 27
        Me.panExporta.Visible = False
        '
        'fraImprime
        '
        Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
        Me.fraImprime.Controls.Add(Me.chkLocalContabil)
        Me.fraImprime.Controls.Add(Me.chkBeneficiario)
        Me.fraImprime.Controls.Add(Me.chkContratoSuplementar)
        Me.fraImprime.Controls.Add(Me.chkGuiaTodos)
        Me.fraImprime.Controls.Add(Me.chkGuiaFaixaTempo)
        Me.fraImprime.Controls.Add(Me.chkGuiaVinculo)
        Me.fraImprime.Controls.Add(Me.chkGuiaFerias)
        Me.fraImprime.Controls.Add(Me.chkGuiaLotacao)
        Me.fraImprime.Controls.Add(Me.chkGuiaSalario)
        Me.fraImprime.Controls.Add(Me.chkGuiaCargos)
        Me.fraImprime.Controls.Add(Me.chkGuiaAfastamento)
        Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImprime.Location = New System.Drawing.Point(21, 12)
        Me.fraImprime.Name = "fraImprime"
        Me.fraImprime.Size = New System.Drawing.Size(357, 176)
        Me.fraImprime.TabIndex = 35
        Me.fraImprime.TabStop = False
        Me.fraImprime.Text = "Selecione a Guia: "
        '
        'chkLocalContabil
        '
        Me.chkLocalContabil.BackColor = System.Drawing.SystemColors.Control
        Me.chkLocalContabil.Enabled = False
        Me.chkLocalContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocalContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLocalContabil.HelpContextID = 99023
        Me.chkLocalContabil.Location = New System.Drawing.Point(192, 153)
        Me.chkLocalContabil.Name = "chkLocalContabil"
        Me.chkLocalContabil.Size = New System.Drawing.Size(137, 18)
        Me.chkLocalContabil.TabIndex = 47
        Me.chkLocalContabil.Text = "Local Contábil"
        Me.chkLocalContabil.UseVisualStyleBackColor = False
        '
        'chkBeneficiario
        '
        Me.chkBeneficiario.BackColor = System.Drawing.SystemColors.Control
        Me.chkBeneficiario.Enabled = False
        Me.chkBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBeneficiario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBeneficiario.HelpContextID = 99023
        Me.chkBeneficiario.Location = New System.Drawing.Point(22, 152)
        Me.chkBeneficiario.Name = "chkBeneficiario"
        Me.chkBeneficiario.Size = New System.Drawing.Size(132, 18)
        Me.chkBeneficiario.TabIndex = 46
        Me.chkBeneficiario.Text = "Beneficiario"
        Me.chkBeneficiario.UseVisualStyleBackColor = False
        '
        'chkContratoSuplementar
        '
        Me.chkContratoSuplementar.BackColor = System.Drawing.SystemColors.Control
        Me.chkContratoSuplementar.Enabled = False
        Me.chkContratoSuplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContratoSuplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContratoSuplementar.HelpContextID = 99023
        Me.chkContratoSuplementar.Location = New System.Drawing.Point(191, 128)
        Me.chkContratoSuplementar.Name = "chkContratoSuplementar"
        Me.chkContratoSuplementar.Size = New System.Drawing.Size(132, 18)
        Me.chkContratoSuplementar.TabIndex = 43
        Me.chkContratoSuplementar.Text = "Contrato Suplementar"
        Me.chkContratoSuplementar.UseVisualStyleBackColor = False
        '
        'chkGuiaTodos
        '
        Me.chkGuiaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaTodos.Checked = True
        Me.chkGuiaTodos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGuiaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaTodos.HelpContextID = 99023
        Me.chkGuiaTodos.Location = New System.Drawing.Point(22, 25)
        Me.chkGuiaTodos.Name = "chkGuiaTodos"
        Me.chkGuiaTodos.Size = New System.Drawing.Size(105, 18)
        Me.chkGuiaTodos.TabIndex = 44
        Me.chkGuiaTodos.Text = "Todas"
        Me.chkGuiaTodos.UseVisualStyleBackColor = False
        '
        'chkGuiaFaixaTempo
        '
        Me.chkGuiaFaixaTempo.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaFaixaTempo.Enabled = False
        Me.chkGuiaFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaFaixaTempo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaFaixaTempo.HelpContextID = 99023
        Me.chkGuiaFaixaTempo.Location = New System.Drawing.Point(191, 104)
        Me.chkGuiaFaixaTempo.Name = "chkGuiaFaixaTempo"
        Me.chkGuiaFaixaTempo.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaFaixaTempo.TabIndex = 42
        Me.chkGuiaFaixaTempo.Text = "Faixa Tempo"
        Me.chkGuiaFaixaTempo.UseVisualStyleBackColor = False
        '
        'chkGuiaVinculo
        '
        Me.chkGuiaVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaVinculo.Enabled = False
        Me.chkGuiaVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaVinculo.HelpContextID = 99023
        Me.chkGuiaVinculo.Location = New System.Drawing.Point(191, 80)
        Me.chkGuiaVinculo.Name = "chkGuiaVinculo"
        Me.chkGuiaVinculo.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaVinculo.TabIndex = 41
        Me.chkGuiaVinculo.Text = "Vínculo"
        Me.chkGuiaVinculo.UseVisualStyleBackColor = False
        '
        'chkGuiaFerias
        '
        Me.chkGuiaFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaFerias.Enabled = False
        Me.chkGuiaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaFerias.HelpContextID = 99023
        Me.chkGuiaFerias.Location = New System.Drawing.Point(191, 55)
        Me.chkGuiaFerias.Name = "chkGuiaFerias"
        Me.chkGuiaFerias.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaFerias.TabIndex = 40
        Me.chkGuiaFerias.Text = "Férias"
        Me.chkGuiaFerias.UseVisualStyleBackColor = False
        '
        'chkGuiaLotacao
        '
        Me.chkGuiaLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaLotacao.Enabled = False
        Me.chkGuiaLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaLotacao.HelpContextID = 99023
        Me.chkGuiaLotacao.Location = New System.Drawing.Point(22, 128)
        Me.chkGuiaLotacao.Name = "chkGuiaLotacao"
        Me.chkGuiaLotacao.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaLotacao.TabIndex = 39
        Me.chkGuiaLotacao.Text = "Lotação"
        Me.chkGuiaLotacao.UseVisualStyleBackColor = False
        '
        'chkGuiaSalario
        '
        Me.chkGuiaSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaSalario.Enabled = False
        Me.chkGuiaSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaSalario.HelpContextID = 99023
        Me.chkGuiaSalario.Location = New System.Drawing.Point(22, 104)
        Me.chkGuiaSalario.Name = "chkGuiaSalario"
        Me.chkGuiaSalario.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaSalario.TabIndex = 38
        Me.chkGuiaSalario.Text = "Salário"
        Me.chkGuiaSalario.UseVisualStyleBackColor = False
        '
        'chkGuiaCargos
        '
        Me.chkGuiaCargos.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaCargos.Enabled = False
        Me.chkGuiaCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaCargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaCargos.HelpContextID = 99023
        Me.chkGuiaCargos.Location = New System.Drawing.Point(22, 80)
        Me.chkGuiaCargos.Name = "chkGuiaCargos"
        Me.chkGuiaCargos.Size = New System.Drawing.Size(104, 18)
        Me.chkGuiaCargos.TabIndex = 37
        Me.chkGuiaCargos.Text = "Cargo"
        Me.chkGuiaCargos.UseVisualStyleBackColor = False
        '
        'chkGuiaAfastamento
        '
        Me.chkGuiaAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkGuiaAfastamento.Enabled = False
        Me.chkGuiaAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGuiaAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGuiaAfastamento.HelpContextID = 99023
        Me.chkGuiaAfastamento.Location = New System.Drawing.Point(22, 55)
        Me.chkGuiaAfastamento.Name = "chkGuiaAfastamento"
        Me.chkGuiaAfastamento.Size = New System.Drawing.Size(105, 18)
        Me.chkGuiaAfastamento.TabIndex = 36
        Me.chkGuiaAfastamento.Text = "Afastamento"
        Me.chkGuiaAfastamento.UseVisualStyleBackColor = False
        '
        'fraExporta
        '
        Me.fraExporta.BackColor = System.Drawing.SystemColors.Control
        Me.fraExporta.Controls.Add(Me.optGeralexp)
        Me.fraExporta.Controls.Add(Me.optEspecificoexp)
        Me.fraExporta.Controls.Add(Me.chkAcentuacao)
        Me.fraExporta.Controls.Add(Me.txtNmArquivo)
        Me.fraExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExporta.Location = New System.Drawing.Point(67, 53)
        Me.fraExporta.Name = "fraExporta"
        Me.fraExporta.Size = New System.Drawing.Size(249, 101)
        Me.fraExporta.TabIndex = 30
        Me.fraExporta.TabStop = False
        Me.fraExporta.Text = "Arquivo"
        '
        'optGeralexp
        '
        Me.optGeralexp.BackColor = System.Drawing.SystemColors.Control
        Me.optGeralexp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeralexp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeralexp.HelpContextID = 10720
        Me.optGeralexp.Location = New System.Drawing.Point(7, 75)
        Me.optGeralexp.Name = "optGeralexp"
        Me.optGeralexp.Size = New System.Drawing.Size(109, 23)
        Me.optGeralexp.TabIndex = 34
        Me.optGeralexp.TabStop = True
        Me.optGeralexp.Text = "Geral"
        Me.optGeralexp.UseVisualStyleBackColor = False
        '
        'optEspecificoexp
        '
        Me.optEspecificoexp.BackColor = System.Drawing.SystemColors.Control
        Me.optEspecificoexp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEspecificoexp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEspecificoexp.HelpContextID = 10720
        Me.optEspecificoexp.Location = New System.Drawing.Point(6, 56)
        Me.optEspecificoexp.Name = "optEspecificoexp"
        Me.optEspecificoexp.Size = New System.Drawing.Size(105, 19)
        Me.optEspecificoexp.TabIndex = 33
        Me.optEspecificoexp.TabStop = True
        Me.optEspecificoexp.Text = "Específico"
        Me.optEspecificoexp.UseVisualStyleBackColor = False
        '
        'chkAcentuacao
        '
        Me.chkAcentuacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcentuacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAcentuacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcentuacao.Location = New System.Drawing.Point(6, 16)
        Me.chkAcentuacao.Name = "chkAcentuacao"
        Me.chkAcentuacao.Size = New System.Drawing.Size(98, 18)
        Me.chkAcentuacao.TabIndex = 32
        Me.chkAcentuacao.Text = "Acentuação"
        Me.chkAcentuacao.UseVisualStyleBackColor = False
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpContextID = 40010
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(4, 36)
        Me.txtNmArquivo.MaxLength = 30
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(243, 20)
        Me.txtNmArquivo.TabIndex = 31
        Me.txtNmArquivo.Text = "HistEmp.txt"
        '
        'cmdOkexporta
        '
        Me.cmdOkexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkexporta.HelpContextID = 99023
        Me.cmdOkexporta.Location = New System.Drawing.Point(204, 196)
        Me.cmdOkexporta.Name = "cmdOkexporta"
        Me.cmdOkexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdOkexporta.TabIndex = 29
        Me.cmdOkexporta.Text = "O&K"
        Me.cmdOkexporta.UseVisualStyleBackColor = False
        '
        'cmdCancelexporta
        '
        Me.cmdCancelexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelexporta.HelpContextID = 99023
        Me.cmdCancelexporta.Location = New System.Drawing.Point(288, 196)
        Me.cmdCancelexporta.Name = "cmdCancelexporta"
        Me.cmdCancelexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelexporta.TabIndex = 28
        Me.cmdCancelexporta.Text = "&Cancel"
        Me.cmdCancelexporta.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage4)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage5)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage6)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage7)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage8)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage9)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.HelpContextID = 99023
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(3, 113)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(987, 310)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.grdHistoricoAfastamento)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Afastamento"
        '
        'grdHistoricoAfastamento
        '
        Me.grdHistoricoAfastamento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoAfastamento.AutoRedraw = True
        Me.grdHistoricoAfastamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoAfastamento.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.grdHistoricoAfastamento.Layouts.Add(SUGridLayout1)
        Me.grdHistoricoAfastamento.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoAfastamento.Name = "grdHistoricoAfastamento"
        Me.grdHistoricoAfastamento.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoAfastamento.TabIndex = 0
        Me.grdHistoricoAfastamento.UserLayout = False
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.grdHistoricoCargo)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Cargo"
        '
        'grdHistoricoCargo
        '
        Me.grdHistoricoCargo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoCargo.AutoRedraw = True
        Me.grdHistoricoCargo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoCargo.KeyPreview = True
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.grdHistoricoCargo.Layouts.Add(SUGridLayout2)
        Me.grdHistoricoCargo.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoCargo.Name = "grdHistoricoCargo"
        Me.grdHistoricoCargo.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoCargo.TabIndex = 6
        Me.grdHistoricoCargo.UserLayout = False
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.grdHistoricoSalarial)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Salário (Z)"
        '
        'grdHistoricoSalarial
        '
        Me.grdHistoricoSalarial.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoSalarial.AutoRedraw = True
        Me.grdHistoricoSalarial.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoSalarial.KeyPreview = True
        SUGridColumn3.Editable = True
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn3)
        Me.grdHistoricoSalarial.Layouts.Add(SUGridLayout3)
        Me.grdHistoricoSalarial.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoSalarial.Name = "grdHistoricoSalarial"
        Me.grdHistoricoSalarial.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoSalarial.TabIndex = 7
        Me.grdHistoricoSalarial.UserLayout = False
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.grdHistoricoLotacao)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Lotação"
        '
        'grdHistoricoLotacao
        '
        Me.grdHistoricoLotacao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoLotacao.AutoRedraw = True
        Me.grdHistoricoLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoLotacao.KeyPreview = True
        SUGridColumn4.Editable = True
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn4)
        Me.grdHistoricoLotacao.Layouts.Add(SUGridLayout4)
        Me.grdHistoricoLotacao.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoLotacao.Name = "grdHistoricoLotacao"
        Me.grdHistoricoLotacao.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoLotacao.TabIndex = 8
        Me.grdHistoricoLotacao.UserLayout = False
        '
        'SSTab1_TabPage4
        '
        Me.SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage4.Controls.Add(Me.grdHistoricoFerias)
        Me.SSTab1_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage4.Name = "SSTab1_TabPage4"
        Me.SSTab1_TabPage4.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage4.TabIndex = 4
        Me.SSTab1_TabPage4.Text = "Férias"
        '
        'grdHistoricoFerias
        '
        Me.grdHistoricoFerias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoFerias.AutoRedraw = True
        Me.grdHistoricoFerias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoFerias.KeyPreview = True
        SUGridColumn5.Editable = True
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn5)
        Me.grdHistoricoFerias.Layouts.Add(SUGridLayout5)
        Me.grdHistoricoFerias.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoFerias.Name = "grdHistoricoFerias"
        Me.grdHistoricoFerias.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoFerias.TabIndex = 9
        Me.grdHistoricoFerias.UserLayout = False
        '
        'SSTab1_TabPage5
        '
        Me.SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage5.Controls.Add(Me.grdHistoricoVinculo)
        Me.SSTab1_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage5.Name = "SSTab1_TabPage5"
        Me.SSTab1_TabPage5.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage5.TabIndex = 5
        Me.SSTab1_TabPage5.Text = "Vínculo"
        '
        'grdHistoricoVinculo
        '
        Me.grdHistoricoVinculo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoVinculo.AutoRedraw = True
        Me.grdHistoricoVinculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoVinculo.KeyPreview = True
        SUGridColumn6.Editable = True
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn6)
        Me.grdHistoricoVinculo.Layouts.Add(SUGridLayout6)
        Me.grdHistoricoVinculo.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoVinculo.Name = "grdHistoricoVinculo"
        Me.grdHistoricoVinculo.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoVinculo.TabIndex = 51
        Me.grdHistoricoVinculo.UserLayout = False
        '
        'SSTab1_TabPage6
        '
        Me.SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage6.Controls.Add(Me.grdFaixaTempo)
        Me.SSTab1_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage6.Name = "SSTab1_TabPage6"
        Me.SSTab1_TabPage6.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage6.TabIndex = 6
        Me.SSTab1_TabPage6.Text = "Faixa de Tempo"
        '
        'grdFaixaTempo
        '
        Me.grdFaixaTempo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFaixaTempo.AutoRedraw = True
        Me.grdFaixaTempo.ExtendLastColumn = False
        Me.grdFaixaTempo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdFaixaTempo.KeyPreview = True
        SUGridColumn7.Editable = True
        SUGridColumn7.Mask = "&&&&&"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn7)
        Me.grdFaixaTempo.Layouts.Add(SUGridLayout7)
        Me.grdFaixaTempo.Location = New System.Drawing.Point(3, 3)
        Me.grdFaixaTempo.Name = "grdFaixaTempo"
        Me.grdFaixaTempo.Size = New System.Drawing.Size(973, 268)
        Me.grdFaixaTempo.TabIndex = 50
        Me.grdFaixaTempo.UserLayout = False
        '
        'SSTab1_TabPage7
        '
        Me.SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage7.Controls.Add(Me.grdContatoSuplementar)
        Me.SSTab1_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage7.Name = "SSTab1_TabPage7"
        Me.SSTab1_TabPage7.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage7.TabIndex = 7
        Me.SSTab1_TabPage7.Text = "Contrato Suplementar"
        '
        'grdContatoSuplementar
        '
        Me.grdContatoSuplementar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdContatoSuplementar.AutoRedraw = True
        Me.grdContatoSuplementar.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdContatoSuplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdContatoSuplementar.KeyPreview = True
        SUGridColumn8.Editable = True
        SUGridColumn8.Mask = "&&&&&"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout8.Columns.Add(SUGridColumn8)
        Me.grdContatoSuplementar.Layouts.Add(SUGridLayout8)
        Me.grdContatoSuplementar.Location = New System.Drawing.Point(3, 3)
        Me.grdContatoSuplementar.Name = "grdContatoSuplementar"
        Me.grdContatoSuplementar.Size = New System.Drawing.Size(973, 268)
        Me.grdContatoSuplementar.TabIndex = 52
        Me.grdContatoSuplementar.UserLayout = False
        '
        'SSTab1_TabPage8
        '
        Me.SSTab1_TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage8.Controls.Add(Me.grdHistoricoBeneficiarios)
        Me.SSTab1_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage8.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage8.Name = "SSTab1_TabPage8"
        Me.SSTab1_TabPage8.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage8.TabIndex = 8
        Me.SSTab1_TabPage8.Text = "Beneficiários"
        '
        'grdHistoricoBeneficiarios
        '
        Me.grdHistoricoBeneficiarios.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHistoricoBeneficiarios.AutoRedraw = True
        Me.grdHistoricoBeneficiarios.ExtendLastColumn = False
        Me.grdHistoricoBeneficiarios.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.grdHistoricoBeneficiarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdHistoricoBeneficiarios.KeyPreview = True
        SUGridColumn9.Editable = True
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout9.Columns.Add(SUGridColumn9)
        Me.grdHistoricoBeneficiarios.Layouts.Add(SUGridLayout9)
        Me.grdHistoricoBeneficiarios.Location = New System.Drawing.Point(3, 3)
        Me.grdHistoricoBeneficiarios.Name = "grdHistoricoBeneficiarios"
        Me.grdHistoricoBeneficiarios.Size = New System.Drawing.Size(973, 268)
        Me.grdHistoricoBeneficiarios.TabIndex = 49
        Me.grdHistoricoBeneficiarios.UserLayout = False
        '
        'SSTab1_TabPage9
        '
        Me.SSTab1_TabPage9.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage9.Controls.Add(Me.gridLocalContabil)
        Me.SSTab1_TabPage9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage9.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage9.Name = "SSTab1_TabPage9"
        Me.SSTab1_TabPage9.Size = New System.Drawing.Size(979, 282)
        Me.SSTab1_TabPage9.TabIndex = 9
        Me.SSTab1_TabPage9.Text = "Local Contábil"
        '
        'gridLocalContabil
        '
        Me.gridLocalContabil.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridLocalContabil.AutoRedraw = True
        Me.gridLocalContabil.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
        Me.gridLocalContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridLocalContabil.KeyPreview = True
        SUGridColumn10.Editable = True
        SUGridColumn10.Mask = "&&&&&"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout10.Columns.Add(SUGridColumn10)
        Me.gridLocalContabil.Layouts.Add(SUGridLayout10)
        Me.gridLocalContabil.Location = New System.Drawing.Point(3, 3)
        Me.gridLocalContabil.Name = "gridLocalContabil"
        Me.gridLocalContabil.Size = New System.Drawing.Size(973, 268)
        Me.gridLocalContabil.TabIndex = 48
        Me.gridLocalContabil.UserLayout = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 99023
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(66, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 99023
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(225, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Dynamic
        Me.mskSqContrato.Size = New System.Drawing.Size(80, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 99023
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(74, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtNrFichaRegistro
        '
        Me.txtNrFichaRegistro.Caption = "Número da  Ficha:"
        Me.txtNrFichaRegistro.ConsiderNullAsZero = False
        Me.txtNrFichaRegistro.Enabled = False
        Me.txtNrFichaRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFichaRegistro.HelpContextID = 99023
        Me.txtNrFichaRegistro.KeyPreview = True
        Me.txtNrFichaRegistro.Location = New System.Drawing.Point(26, 87)
        Me.txtNrFichaRegistro.MaxLength = 8
        Me.txtNrFichaRegistro.Name = "txtNrFichaRegistro"
        Me.txtNrFichaRegistro.Size = New System.Drawing.Size(160, 20)
        Me.txtNrFichaRegistro.TabIndex = 3
        Me.txtNrFichaRegistro.TabStop = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "Y"
        SUButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SUButtonBarButton2.Text = "Layout"
        SUButtonBarButton3.AccessKey = "R"
        SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SUButtonBarButton3.Text = "Exporta"
        SUButtonBarButton4.AccessKey = "S"
        SUButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SUButtonBarButton4.Text = "Seleciona"
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.[Default] = True
        SUButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(993, 39)
        Me.sbbButtonBar.TabIndex = 45
        '
        'lblnmFilial
        '
        Me.lblnmFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmFilial.Location = New System.Drawing.Point(432, 67)
        Me.lblnmFilial.Name = "lblnmFilial"
        Me.lblnmFilial.Size = New System.Drawing.Size(403, 14)
        Me.lblnmFilial.TabIndex = 14
        Me.lblnmFilial.Text = " "
        '
        'Label4_000
        '
        Me.Label4_000.AutoSize = True
        Me.Label4_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label4_000.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label4_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_000.Location = New System.Drawing.Point(0, 14)
        Me.Label4_000.Name = "Label4_000"
        Me.Label4_000.Size = New System.Drawing.Size(100, 13)
        Me.Label4_000.TabIndex = 22
        Me.Label4_000.Text = "Matrícula/Contrato:"
        Me.Label4_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2_000
        '
        Me.Label2_000.AutoSize = True
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(0, 14)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(100, 13)
        Me.Label2_000.TabIndex = 21
        Me.Label2_000.Text = "Matrícula/Contrato:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Nome:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(0, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 19)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Nome:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.SystemColors.Control
        Me.label1.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1.Location = New System.Drawing.Point(402, 67)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(37, 19)
        Me.label1.TabIndex = 13
        Me.label1.Text = "Filial:"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Matrícula:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 11
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 10
        '
        'frmHistoricoMovimentacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(993, 427)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.panExporta)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtNrFichaRegistro)
        Me.Controls.Add(Me.lblnmFilial)
        Me.Controls.Add(Me.Label4_000)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 99023
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(88, 163)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHistoricoMovimentacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico de Movimentação"
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panExporta.ResumeLayout(False)
        Me.fraImprime.ResumeLayout(False)
        Me.fraExporta.ResumeLayout(False)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.grdHistoricoAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.grdHistoricoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.grdHistoricoSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage3.ResumeLayout(False)
        CType(Me.grdHistoricoLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage4.ResumeLayout(False)
        CType(Me.grdHistoricoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage5.ResumeLayout(False)
        CType(Me.grdHistoricoVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage6.ResumeLayout(False)
        CType(Me.grdFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage7.ResumeLayout(False)
        CType(Me.grdContatoSuplementar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage8.ResumeLayout(False)
        CType(Me.grdHistoricoBeneficiarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage9.ResumeLayout(False)
        CType(Me.gridLocalContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFichaRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents panExporta As SUControls.SUPictureBox
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents chkLocalContabil As SUControls.SUCheckBox
    Public WithEvents chkBeneficiario As SUControls.SUCheckBox
    Public WithEvents chkContratoSuplementar As SUControls.SUCheckBox
    Public WithEvents chkGuiaTodos As SUControls.SUCheckBox
    Public WithEvents chkGuiaFaixaTempo As SUControls.SUCheckBox
    Public WithEvents chkGuiaVinculo As SUControls.SUCheckBox
    Public WithEvents chkGuiaFerias As SUControls.SUCheckBox
    Public WithEvents chkGuiaLotacao As SUControls.SUCheckBox
    Public WithEvents chkGuiaSalario As SUControls.SUCheckBox
    Public WithEvents chkGuiaCargos As SUControls.SUCheckBox
    Public WithEvents chkGuiaAfastamento As SUControls.SUCheckBox
    Public WithEvents fraExporta As SUControls.SUFrame
    Public WithEvents optGeralexp As SUControls.SUOptionButton
    Public WithEvents optEspecificoexp As SUControls.SUOptionButton
    Public WithEvents chkAcentuacao As SUControls.SUCheckBox
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents cmdOkexporta As SUControls.SUCommandButton
    Public WithEvents cmdCancelexporta As SUControls.SUCommandButton
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoAfastamento As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoCargo As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoSalarial As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoLotacao As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoFerias As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoVinculo As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents grdFaixaTempo As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents grdContatoSuplementar As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents grdHistoricoBeneficiarios As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage9 As System.Windows.Forms.TabPage
    Public WithEvents gridLocalContabil As SUControls.SUGrid
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtNrFichaRegistro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblnmFilial As SUControls.SULabel
    Public WithEvents Label4_000 As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents label1 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
