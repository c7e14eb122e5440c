<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCAT
    Inherits frmBase

    'Descartar substituições formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing AndAlso (components IsNot Nothing)) Then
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
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.ocxtAcidenteTrabalho = New SUControls.SUTab()
        Me.ocxtAcidenteTrabalho_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.mskTpIncricao = New SUControls.SUMask()
        Me.mskTpRegistro = New SUControls.SUMask()
        Me.mskDtRegistro = New SUControls.SUMask()
        Me.mskNrInscricao = New SUControls.SUMask()
        Me.ocxtAcidenteTrabalho_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.lblCatParcial = New SUControls.SULabel()
        Me.lblObito = New SUControls.SULabel()
        Me.lblComunicPolic = New SUControls.SULabel()
        Me.mskDtAcidente = New SUControls.SUMask()
        Me.mskTpAcidente = New SUControls.SUMask()
        Me.mskHrAcidente = New SUControls.SUMask()
        Me.mskHorasTrab = New SUControls.SUMask()
        Me.mskTpCAT = New SUControls.SUMask()
        Me.mskSitGeradora = New SUControls.SUMask()
        Me.mskEmissorCAT = New SUControls.SUMask()
        Me.mskObs = New SUControls.SUMask()
        Me.cmbCatParcial = New SUControls.SUComboBox()
        Me.cmbObito = New SUControls.SUComboBox()
        Me.cmbComunPolic = New SUControls.SUComboBox()
        Me.ocxtAcidenteTrabalho_TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.mskTpLocal = New SUControls.SUMask()
        Me.mskDscLocal = New SUControls.SUMask()
        Me.mskEndAcidente = New SUControls.SUMask()
        Me.mskNumeroAcidente = New SUControls.SUMask()
        Me.mskMunicAcidente = New SUControls.SUMask()
        Me.mskUFAcidente = New SUControls.SUMask()
        Me.mskCNPJ = New SUControls.SUMask()
        Me.ocxtAcidenteTrabalho_TabPage3 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.mskParteAtingida = New SUControls.SUMask()
        Me.mskLater = New SUControls.SUMask()
        Me.mskAgente = New SUControls.SUMask()
        Me.ocxtAcidenteTrabalho_TabPage4 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist5 = New SUControls.SUTabAssist()
        Me.lblIdInter = New SUControls.SULabel()
        Me.lblAfastado = New SUControls.SULabel()
        Me.mskNroCNES = New SUControls.SUMask()
        Me.mskDataAtend = New SUControls.SUMask()
        Me.mskHoraAtend = New SUControls.SUMask()
        Me.mskDurTratamento = New SUControls.SUMask()
        Me.mskLesao = New SUControls.SUMask()
        Me.mskDescComp = New SUControls.SUMask()
        Me.mskDiagnostico = New SUControls.SUMask()
        Me.mskCID = New SUControls.SUMask()
        Me.cmbIdInternacao = New SUControls.SUComboBox()
        Me.cmbAfastado = New SUControls.SUComboBox()
        Me.mskObservacao = New SUControls.SUMask()
        Me.ocxtAcidenteTrabalho_TabPage5 = New System.Windows.Forms.TabPage()
        Me.mskNomeEmitente = New SUControls.SUMask()
        Me.mskOrgaoClasse = New SUControls.SUMask()
        Me.mskNroIncricao = New SUControls.SUMask()
        Me.mskUF = New SUControls.SUMask()
        Me.ckReabertura = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskNumero = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtCatOrig = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.lbldtAdmissao = New SUControls.SULabel()
        Me.lblDataCAT = New SUControls.SULabel()
        CType(Me.ocxtAcidenteTrabalho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxtAcidenteTrabalho.SuspendLayout()
        Me.ocxtAcidenteTrabalho_TabPage0.SuspendLayout()
        CType(Me.mskTpIncricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxtAcidenteTrabalho_TabPage1.SuspendLayout()
        CType(Me.mskDtAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHrAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHorasTrab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpCAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSitGeradora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEmissorCAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskObs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxtAcidenteTrabalho_TabPage2.SuspendLayout()
        CType(Me.mskTpLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDscLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEndAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMunicAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUFAcidente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxtAcidenteTrabalho_TabPage3.SuspendLayout()
        CType(Me.mskParteAtingida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLater, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAgente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxtAcidenteTrabalho_TabPage4.SuspendLayout()
        CType(Me.mskNroCNES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataAtend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHoraAtend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDurTratamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLesao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDescComp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiagnostico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxtAcidenteTrabalho_TabPage5.SuspendLayout()
        CType(Me.mskNomeEmitente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskOrgaoClasse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNroIncricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumero, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCatOrig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxtAcidenteTrabalho
        '
        Me.ocxtAcidenteTrabalho.Controls.Add(Me.ocxtAcidenteTrabalho_TabPage0)
        Me.ocxtAcidenteTrabalho.Controls.Add(Me.ocxtAcidenteTrabalho_TabPage1)
        Me.ocxtAcidenteTrabalho.Controls.Add(Me.ocxtAcidenteTrabalho_TabPage2)
        Me.ocxtAcidenteTrabalho.Controls.Add(Me.ocxtAcidenteTrabalho_TabPage3)
        Me.ocxtAcidenteTrabalho.Controls.Add(Me.ocxtAcidenteTrabalho_TabPage4)
        Me.ocxtAcidenteTrabalho.Controls.Add(Me.ocxtAcidenteTrabalho_TabPage5)
        Me.ocxtAcidenteTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho.ItemSize = New System.Drawing.Size(62, 0)
        Me.ocxtAcidenteTrabalho.Location = New System.Drawing.Point(0, 146)
        Me.ocxtAcidenteTrabalho.Multiline = True
        Me.ocxtAcidenteTrabalho.Name = "ocxtAcidenteTrabalho"
        Me.ocxtAcidenteTrabalho.SelectedIndex = 0
        Me.ocxtAcidenteTrabalho.ShowToolTips = True
        Me.ocxtAcidenteTrabalho.Size = New System.Drawing.Size(671, 393)
        Me.ocxtAcidenteTrabalho.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.ocxtAcidenteTrabalho.Tab = 4
        Me.ocxtAcidenteTrabalho.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.ocxtAcidenteTrabalho.TabIndex = 15
        Me.ocxtAcidenteTrabalho.TabMaxWidth = 0.0!
        Me.ocxtAcidenteTrabalho.TabStop = False
        '
        'ocxtAcidenteTrabalho_TabPage0
        '
        Me.ocxtAcidenteTrabalho_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.ocxtAcidenteTrabalho_TabPage0.Controls.Add(Me.SuTabAssist3)
        Me.ocxtAcidenteTrabalho_TabPage0.Controls.Add(Me.mskTpIncricao)
        Me.ocxtAcidenteTrabalho_TabPage0.Controls.Add(Me.mskTpRegistro)
        Me.ocxtAcidenteTrabalho_TabPage0.Controls.Add(Me.mskDtRegistro)
        Me.ocxtAcidenteTrabalho_TabPage0.Controls.Add(Me.mskNrInscricao)
        Me.ocxtAcidenteTrabalho_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.ocxtAcidenteTrabalho_TabPage0.Name = "ocxtAcidenteTrabalho_TabPage0"
        Me.ocxtAcidenteTrabalho_TabPage0.Size = New System.Drawing.Size(663, 367)
        Me.ocxtAcidenteTrabalho_TabPage0.TabIndex = 0
        Me.ocxtAcidenteTrabalho_TabPage0.Text = "Registro"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(303, 177)
        Me.SuTabAssist3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(155, 16)
        Me.SuTabAssist3.TabIndex = 22
        Me.SuTabAssist3.TabObject = "ocxtAcidenteTrabalho"
        Me.SuTabAssist3.TabPage = CType(0, Short)
        '
        'mskTpIncricao
        '
        Me.mskTpIncricao.Caption = "Tipo de Inscrição:"
        Me.mskTpIncricao.ConsiderNullAsZero = False
        Me.mskTpIncricao.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpIncricao.DescriptionLength = 30
        Me.mskTpIncricao.Enabled = False
        Me.mskTpIncricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpIncricao.HelpButton = True
        Me.mskTpIncricao.KeyPreview = True
        Me.mskTpIncricao.Location = New System.Drawing.Point(58, 86)
        Me.mskTpIncricao.Mask = "####"
        Me.mskTpIncricao.Name = "mskTpIncricao"
        Me.mskTpIncricao.Size = New System.Drawing.Size(487, 20)
        Me.mskTpIncricao.TabIndex = 20
        '
        'mskTpRegistro
        '
        Me.mskTpRegistro.Caption = "Emissor da CAT:"
        Me.mskTpRegistro.ConsiderNullAsZero = False
        Me.mskTpRegistro.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpRegistro.DescriptionLength = 25
        Me.mskTpRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpRegistro.HelpButton = True
        Me.mskTpRegistro.KeyPreview = True
        Me.mskTpRegistro.Location = New System.Drawing.Point(66, 63)
        Me.mskTpRegistro.Mask = "###"
        Me.mskTpRegistro.Name = "mskTpRegistro"
        Me.mskTpRegistro.Size = New System.Drawing.Size(417, 20)
        Me.mskTpRegistro.TabIndex = 19
        Me.mskTpRegistro.Tag = "tpRegistrador"
        '
        'mskDtRegistro
        '
        Me.mskDtRegistro.Caption = "Data de Registro:"
        Me.mskDtRegistro.ConsiderNullAsZero = False
        Me.mskDtRegistro.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRegistro.HelpButton = True
        Me.mskDtRegistro.KeyPreview = True
        Me.mskDtRegistro.Location = New System.Drawing.Point(62, 40)
        Me.mskDtRegistro.Mask = "DD/MM/YYYY"
        Me.mskDtRegistro.Name = "mskDtRegistro"
        Me.mskDtRegistro.Size = New System.Drawing.Size(191, 20)
        Me.mskDtRegistro.TabIndex = 18
        Me.mskDtRegistro.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Caption = "Numero de Incrição:"
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskNrInscricao.Enabled = False
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(50, 109)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Size = New System.Drawing.Size(231, 20)
        Me.mskNrInscricao.TabIndex = 21
        '
        'ocxtAcidenteTrabalho_TabPage1
        '
        Me.ocxtAcidenteTrabalho_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.SuTabAssist1)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.lblCatParcial)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.lblObito)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.lblComunicPolic)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskDtAcidente)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskTpAcidente)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskHrAcidente)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskHorasTrab)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskTpCAT)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskSitGeradora)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskEmissorCAT)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.mskObs)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.cmbCatParcial)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.cmbObito)
        Me.ocxtAcidenteTrabalho_TabPage1.Controls.Add(Me.cmbComunPolic)
        Me.ocxtAcidenteTrabalho_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.ocxtAcidenteTrabalho_TabPage1.Name = "ocxtAcidenteTrabalho_TabPage1"
        Me.ocxtAcidenteTrabalho_TabPage1.Size = New System.Drawing.Size(663, 367)
        Me.ocxtAcidenteTrabalho_TabPage1.TabIndex = 1
        Me.ocxtAcidenteTrabalho_TabPage1.Text = "CAT"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(270, 177)
        Me.SuTabAssist1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(155, 16)
        Me.SuTabAssist1.TabIndex = 36
        Me.SuTabAssist1.TabObject = "ocxtAcidenteTrabalho"
        Me.SuTabAssist1.TabPage = CType(1, Short)
        '
        'lblCatParcial
        '
        Me.lblCatParcial.BackColor = System.Drawing.SystemColors.Control
        Me.lblCatParcial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCatParcial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatParcial.Location = New System.Drawing.Point(84, 160)
        Me.lblCatParcial.Name = "lblCatParcial"
        Me.lblCatParcial.Size = New System.Drawing.Size(67, 18)
        Me.lblCatParcial.TabIndex = 27
        Me.lblCatParcial.Text = "CAT Parcial:"
        '
        'lblObito
        '
        Me.lblObito.BackColor = System.Drawing.SystemColors.Control
        Me.lblObito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObito.Location = New System.Drawing.Point(116, 185)
        Me.lblObito.Name = "lblObito"
        Me.lblObito.Size = New System.Drawing.Size(36, 15)
        Me.lblObito.TabIndex = 29
        Me.lblObito.Text = "Óbito:"
        '
        'lblComunicPolic
        '
        Me.lblComunicPolic.BackColor = System.Drawing.SystemColors.Control
        Me.lblComunicPolic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComunicPolic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComunicPolic.Location = New System.Drawing.Point(40, 212)
        Me.lblComunicPolic.Name = "lblComunicPolic"
        Me.lblComunicPolic.Size = New System.Drawing.Size(112, 13)
        Me.lblComunicPolic.TabIndex = 31
        Me.lblComunicPolic.Text = "Comunicação Policial:"
        '
        'mskDtAcidente
        '
        Me.mskDtAcidente.Caption = "Data do Acidente:"
        Me.mskDtAcidente.ConsiderNullAsZero = False
        Me.mskDtAcidente.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAcidente.HelpButton = True
        Me.mskDtAcidente.KeyPreview = True
        Me.mskDtAcidente.Location = New System.Drawing.Point(58, 40)
        Me.mskDtAcidente.Mask = "DD/MM/YYYY"
        Me.mskDtAcidente.Name = "mskDtAcidente"
        Me.mskDtAcidente.Size = New System.Drawing.Size(195, 20)
        Me.mskDtAcidente.TabIndex = 22
        Me.mskDtAcidente.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskTpAcidente
        '
        Me.mskTpAcidente.Caption = "Tipo de Acidente:"
        Me.mskTpAcidente.ConsiderNullAsZero = False
        Me.mskTpAcidente.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpAcidente.DescriptionLength = 40
        Me.mskTpAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpAcidente.HelpButton = True
        Me.mskTpAcidente.KeyPreview = True
        Me.mskTpAcidente.Location = New System.Drawing.Point(62, 63)
        Me.mskTpAcidente.Mask = "##"
        Me.mskTpAcidente.Name = "mskTpAcidente"
        Me.mskTpAcidente.Size = New System.Drawing.Size(583, 20)
        Me.mskTpAcidente.TabIndex = 23
        Me.mskTpAcidente.Tag = "tpAcid"
        '
        'mskHrAcidente
        '
        Me.mskHrAcidente.Caption = "Hora do Acidente:"
        Me.mskHrAcidente.ConsiderNullAsZero = False
        Me.mskHrAcidente.DataType = SUControls.SUMaskDataType.suTime
        Me.mskHrAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHrAcidente.KeyPreview = True
        Me.mskHrAcidente.Location = New System.Drawing.Point(58, 86)
        Me.mskHrAcidente.Mask = "HH:MM"
        Me.mskHrAcidente.Name = "mskHrAcidente"
        Me.mskHrAcidente.Size = New System.Drawing.Size(141, 20)
        Me.mskHrAcidente.TabIndex = 24
        '
        'mskHorasTrab
        '
        Me.mskHorasTrab.Caption = "Horas Trabalhadas Antes:"
        Me.mskHorasTrab.ConsiderNullAsZero = False
        Me.mskHorasTrab.DataType = SUControls.SUMaskDataType.suTime
        Me.mskHorasTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHorasTrab.KeyPreview = True
        Me.mskHorasTrab.Location = New System.Drawing.Point(22, 109)
        Me.mskHorasTrab.Mask = "HH:MM"
        Me.mskHorasTrab.Name = "mskHorasTrab"
        Me.mskHorasTrab.Size = New System.Drawing.Size(177, 20)
        Me.mskHorasTrab.TabIndex = 25
        '
        'mskTpCAT
        '
        Me.mskTpCAT.Caption = "Tipo de CAT:"
        Me.mskTpCAT.ConsiderNullAsZero = False
        Me.mskTpCAT.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpCAT.DescriptionLength = 40
        Me.mskTpCAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpCAT.HelpButton = True
        Me.mskTpCAT.KeyPreview = True
        Me.mskTpCAT.Location = New System.Drawing.Point(82, 132)
        Me.mskTpCAT.Mask = "##"
        Me.mskTpCAT.Name = "mskTpCAT"
        Me.mskTpCAT.Size = New System.Drawing.Size(561, 20)
        Me.mskTpCAT.TabIndex = 26
        Me.mskTpCAT.Tag = "tpCat"
        '
        'mskSitGeradora
        '
        Me.mskSitGeradora.Caption = "Situação Geradora:"
        Me.mskSitGeradora.ConsiderNullAsZero = False
        Me.mskSitGeradora.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskSitGeradora.DescriptionLength = 36
        Me.mskSitGeradora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSitGeradora.HelpButton = True
        Me.mskSitGeradora.KeyPreview = True
        Me.mskSitGeradora.Location = New System.Drawing.Point(54, 233)
        Me.mskSitGeradora.Mask = "#########"
        Me.mskSitGeradora.Name = "mskSitGeradora"
        Me.mskSitGeradora.Size = New System.Drawing.Size(593, 20)
        Me.mskSitGeradora.TabIndex = 33
        '
        'mskEmissorCAT
        '
        Me.mskEmissorCAT.Caption = "Iniciativa da Emissão da CAT:"
        Me.mskEmissorCAT.ConsiderNullAsZero = False
        Me.mskEmissorCAT.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskEmissorCAT.DescriptionLength = 40
        Me.mskEmissorCAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmissorCAT.HelpButton = True
        Me.mskEmissorCAT.KeyPreview = True
        Me.mskEmissorCAT.Location = New System.Drawing.Point(2, 256)
        Me.mskEmissorCAT.Mask = "##"
        Me.mskEmissorCAT.Name = "mskEmissorCAT"
        Me.mskEmissorCAT.Size = New System.Drawing.Size(645, 20)
        Me.mskEmissorCAT.TabIndex = 34
        Me.mskEmissorCAT.Tag = "iniciatCat"
        '
        'mskObs
        '
        Me.mskObs.Caption = "Observação:"
        Me.mskObs.ConsiderNullAsZero = False
        Me.mskObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskObs.KeyPreview = True
        Me.mskObs.Location = New System.Drawing.Point(82, 280)
        Me.mskObs.MaxLength = 255
        Me.mskObs.MultiLine = True
        Me.mskObs.Name = "mskObs"
        Me.mskObs.Size = New System.Drawing.Size(563, 63)
        Me.mskObs.TabIndex = 35
        '
        'cmbCatParcial
        '
        Me.cmbCatParcial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCatParcial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCatParcial.Location = New System.Drawing.Point(154, 156)
        Me.cmbCatParcial.Name = "cmbCatParcial"
        Me.cmbCatParcial.Size = New System.Drawing.Size(65, 21)
        Me.cmbCatParcial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbCatParcial.TabIndex = 28
        Me.cmbCatParcial.Tag = "indCatParcial"
        '
        'cmbObito
        '
        Me.cmbObito.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbObito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbObito.Location = New System.Drawing.Point(154, 182)
        Me.cmbObito.Name = "cmbObito"
        Me.cmbObito.Size = New System.Drawing.Size(64, 21)
        Me.cmbObito.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbObito.TabIndex = 30
        Me.cmbObito.Tag = "indCatObito"
        '
        'cmbComunPolic
        '
        Me.cmbComunPolic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComunPolic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbComunPolic.Location = New System.Drawing.Point(154, 208)
        Me.cmbComunPolic.Name = "cmbComunPolic"
        Me.cmbComunPolic.Size = New System.Drawing.Size(65, 21)
        Me.cmbComunPolic.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbComunPolic.TabIndex = 32
        Me.cmbComunPolic.Tag = "indComunPolicia"
        '
        'ocxtAcidenteTrabalho_TabPage2
        '
        Me.ocxtAcidenteTrabalho_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.SuTabAssist2)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskTpLocal)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskDscLocal)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskEndAcidente)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskNumeroAcidente)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskMunicAcidente)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskUFAcidente)
        Me.ocxtAcidenteTrabalho_TabPage2.Controls.Add(Me.mskCNPJ)
        Me.ocxtAcidenteTrabalho_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.ocxtAcidenteTrabalho_TabPage2.Name = "ocxtAcidenteTrabalho_TabPage2"
        Me.ocxtAcidenteTrabalho_TabPage2.Size = New System.Drawing.Size(663, 367)
        Me.ocxtAcidenteTrabalho_TabPage2.TabIndex = 2
        Me.ocxtAcidenteTrabalho_TabPage2.Text = "Local do Acidente"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(308, 284)
        Me.SuTabAssist2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(155, 16)
        Me.SuTabAssist2.TabIndex = 43
        Me.SuTabAssist2.TabObject = "ocxtAcidenteTrabalho"
        Me.SuTabAssist2.TabPage = CType(2, Short)
        '
        'mskTpLocal
        '
        Me.mskTpLocal.Caption = "Tipo do Local:"
        Me.mskTpLocal.ConsiderNullAsZero = False
        Me.mskTpLocal.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpLocal.DescriptionLength = 30
        Me.mskTpLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpLocal.HelpButton = True
        Me.mskTpLocal.KeyPreview = True
        Me.mskTpLocal.Location = New System.Drawing.Point(86, 40)
        Me.mskTpLocal.Mask = "#0"
        Me.mskTpLocal.Name = "mskTpLocal"
        Me.mskTpLocal.Size = New System.Drawing.Size(453, 20)
        Me.mskTpLocal.TabIndex = 36
        Me.mskTpLocal.Tag = "tpLocal"
        '
        'mskDscLocal
        '
        Me.mskDscLocal.Caption = "Descrição do Local:"
        Me.mskDscLocal.ConsiderNullAsZero = False
        Me.mskDscLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDscLocal.KeyPreview = True
        Me.mskDscLocal.Location = New System.Drawing.Point(58, 63)
        Me.mskDscLocal.MaxLength = 80
        Me.mskDscLocal.Name = "mskDscLocal"
        Me.mskDscLocal.Size = New System.Drawing.Size(519, 20)
        Me.mskDscLocal.TabIndex = 37
        '
        'mskEndAcidente
        '
        Me.mskEndAcidente.Caption = "Endereço:"
        Me.mskEndAcidente.ConsiderNullAsZero = False
        Me.mskEndAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEndAcidente.KeyPreview = True
        Me.mskEndAcidente.Location = New System.Drawing.Point(102, 86)
        Me.mskEndAcidente.MaxLength = 80
        Me.mskEndAcidente.Name = "mskEndAcidente"
        Me.mskEndAcidente.Size = New System.Drawing.Size(435, 20)
        Me.mskEndAcidente.TabIndex = 38
        '
        'mskNumeroAcidente
        '
        Me.mskNumeroAcidente.Caption = "Número:"
        Me.mskNumeroAcidente.ConsiderNullAsZero = False
        Me.mskNumeroAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroAcidente.KeyPreview = True
        Me.mskNumeroAcidente.Location = New System.Drawing.Point(114, 109)
        Me.mskNumeroAcidente.MaxLength = 10
        Me.mskNumeroAcidente.Name = "mskNumeroAcidente"
        Me.mskNumeroAcidente.Size = New System.Drawing.Size(155, 20)
        Me.mskNumeroAcidente.TabIndex = 39
        '
        'mskMunicAcidente
        '
        Me.mskMunicAcidente.Caption = "Municípo:"
        Me.mskMunicAcidente.ConsiderNullAsZero = False
        Me.mskMunicAcidente.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskMunicAcidente.DescriptionLength = 30
        Me.mskMunicAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMunicAcidente.HelpButton = True
        Me.mskMunicAcidente.KeyPreview = True
        Me.mskMunicAcidente.Location = New System.Drawing.Point(106, 132)
        Me.mskMunicAcidente.Mask = "######"
        Me.mskMunicAcidente.Name = "mskMunicAcidente"
        Me.mskMunicAcidente.Size = New System.Drawing.Size(467, 20)
        Me.mskMunicAcidente.TabIndex = 40
        '
        'mskUFAcidente
        '
        Me.mskUFAcidente.Caption = "U.F.:"
        Me.mskUFAcidente.ConsiderNullAsZero = False
        Me.mskUFAcidente.DescriptionLength = 25
        Me.mskUFAcidente.Enabled = False
        Me.mskUFAcidente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUFAcidente.KeyPreview = True
        Me.mskUFAcidente.Location = New System.Drawing.Point(130, 155)
        Me.mskUFAcidente.MaxLength = 2
        Me.mskUFAcidente.Name = "mskUFAcidente"
        Me.mskUFAcidente.Size = New System.Drawing.Size(338, 20)
        Me.mskUFAcidente.TabIndex = 41
        '
        'mskCNPJ
        '
        Me.mskCNPJ.Caption = "CNPJ:"
        Me.mskCNPJ.ConsiderNullAsZero = False
        Me.mskCNPJ.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJ.KeyPreview = True
        Me.mskCNPJ.Location = New System.Drawing.Point(122, 178)
        Me.mskCNPJ.Mask = "00.000.000/0000-00"
        Me.mskCNPJ.Name = "mskCNPJ"
        Me.mskCNPJ.Size = New System.Drawing.Size(145, 20)
        Me.mskCNPJ.TabIndex = 42
        '
        'ocxtAcidenteTrabalho_TabPage3
        '
        Me.ocxtAcidenteTrabalho_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.ocxtAcidenteTrabalho_TabPage3.Controls.Add(Me.SuTabAssist4)
        Me.ocxtAcidenteTrabalho_TabPage3.Controls.Add(Me.mskParteAtingida)
        Me.ocxtAcidenteTrabalho_TabPage3.Controls.Add(Me.mskLater)
        Me.ocxtAcidenteTrabalho_TabPage3.Controls.Add(Me.mskAgente)
        Me.ocxtAcidenteTrabalho_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.ocxtAcidenteTrabalho_TabPage3.Name = "ocxtAcidenteTrabalho_TabPage3"
        Me.ocxtAcidenteTrabalho_TabPage3.Size = New System.Drawing.Size(663, 367)
        Me.ocxtAcidenteTrabalho_TabPage3.TabIndex = 3
        Me.ocxtAcidenteTrabalho_TabPage3.Text = "Parte Atingida"
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(270, 177)
        Me.SuTabAssist4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(155, 16)
        Me.SuTabAssist4.TabIndex = 46
        Me.SuTabAssist4.TabObject = "ocxtAcidenteTrabalho"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        '
        'mskParteAtingida
        '
        Me.mskParteAtingida.Caption = "Parte Atingida:"
        Me.mskParteAtingida.ConsiderNullAsZero = False
        Me.mskParteAtingida.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskParteAtingida.DescriptionLength = 30
        Me.mskParteAtingida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskParteAtingida.HelpButton = True
        Me.mskParteAtingida.KeyPreview = True
        Me.mskParteAtingida.Location = New System.Drawing.Point(82, 40)
        Me.mskParteAtingida.Mask = "########0"
        Me.mskParteAtingida.Name = "mskParteAtingida"
        Me.mskParteAtingida.Size = New System.Drawing.Size(507, 20)
        Me.mskParteAtingida.TabIndex = 43
        Me.mskParteAtingida.Tag = "codParteAting"
        '
        'mskLater
        '
        Me.mskLater.Caption = "Lateralidade:"
        Me.mskLater.ConsiderNullAsZero = False
        Me.mskLater.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskLater.DescriptionLength = 30
        Me.mskLater.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLater.HelpButton = True
        Me.mskLater.KeyPreview = True
        Me.mskLater.Location = New System.Drawing.Point(90, 66)
        Me.mskLater.Mask = "#0"
        Me.mskLater.Name = "mskLater"
        Me.mskLater.Size = New System.Drawing.Size(449, 20)
        Me.mskLater.TabIndex = 44
        Me.mskLater.Tag = "lateralidade"
        '
        'mskAgente
        '
        Me.mskAgente.Caption = "Agente Causador:"
        Me.mskAgente.ConsiderNullAsZero = False
        Me.mskAgente.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskAgente.DescriptionLength = 30
        Me.mskAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAgente.HelpButton = True
        Me.mskAgente.KeyPreview = True
        Me.mskAgente.Location = New System.Drawing.Point(66, 92)
        Me.mskAgente.Mask = "########0"
        Me.mskAgente.Name = "mskAgente"
        Me.mskAgente.Size = New System.Drawing.Size(523, 20)
        Me.mskAgente.TabIndex = 45
        '
        'ocxtAcidenteTrabalho_TabPage4
        '
        Me.ocxtAcidenteTrabalho_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.SuTabAssist5)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.lblIdInter)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.lblAfastado)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskNroCNES)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskDataAtend)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskHoraAtend)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskDurTratamento)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskLesao)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskDescComp)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskDiagnostico)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskCID)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.cmbIdInternacao)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.cmbAfastado)
        Me.ocxtAcidenteTrabalho_TabPage4.Controls.Add(Me.mskObservacao)
        Me.ocxtAcidenteTrabalho_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.ocxtAcidenteTrabalho_TabPage4.Name = "ocxtAcidenteTrabalho_TabPage4"
        Me.ocxtAcidenteTrabalho_TabPage4.Size = New System.Drawing.Size(663, 367)
        Me.ocxtAcidenteTrabalho_TabPage4.TabIndex = 4
        Me.ocxtAcidenteTrabalho_TabPage4.Text = "Atestado"
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Location = New System.Drawing.Point(57, 341)
        Me.SuTabAssist5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(155, 16)
        Me.SuTabAssist5.TabIndex = 59
        Me.SuTabAssist5.TabObject = "ocxtAcidenteTrabalho"
        Me.SuTabAssist5.TabPage = CType(4, Short)
        '
        'lblIdInter
        '
        Me.lblIdInter.BackColor = System.Drawing.SystemColors.Control
        Me.lblIdInter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdInter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdInter.Location = New System.Drawing.Point(71, 89)
        Me.lblIdInter.Name = "lblIdInter"
        Me.lblIdInter.Size = New System.Drawing.Size(112, 17)
        Me.lblIdInter.TabIndex = 49
        Me.lblIdInter.Text = "Necessita Internação:"
        '
        'lblAfastado
        '
        Me.lblAfastado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAfastado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfastado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfastado.Location = New System.Drawing.Point(131, 139)
        Me.lblAfastado.Name = "lblAfastado"
        Me.lblAfastado.Size = New System.Drawing.Size(52, 11)
        Me.lblAfastado.TabIndex = 52
        Me.lblAfastado.Text = "Afastado:"
        '
        'mskNroCNES
        '
        Me.mskNroCNES.Caption = "CNES:"
        Me.mskNroCNES.ConsiderNullAsZero = False
        Me.mskNroCNES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNroCNES.KeyPreview = True
        Me.mskNroCNES.Location = New System.Drawing.Point(146, 11)
        Me.mskNroCNES.MaxLength = 7
        Me.mskNroCNES.Name = "mskNroCNES"
        Me.mskNroCNES.Size = New System.Drawing.Size(95, 20)
        Me.mskNroCNES.TabIndex = 46
        '
        'mskDataAtend
        '
        Me.mskDataAtend.Caption = "Data do Atendimento:"
        Me.mskDataAtend.ConsiderNullAsZero = False
        Me.mskDataAtend.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDataAtend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAtend.HelpButton = True
        Me.mskDataAtend.KeyPreview = True
        Me.mskDataAtend.Location = New System.Drawing.Point(74, 36)
        Me.mskDataAtend.Mask = "DD/MM/YYYY"
        Me.mskDataAtend.Name = "mskDataAtend"
        Me.mskDataAtend.Size = New System.Drawing.Size(209, 20)
        Me.mskDataAtend.TabIndex = 47
        Me.mskDataAtend.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskHoraAtend
        '
        Me.mskHoraAtend.Caption = "Hora do Atendimento:"
        Me.mskHoraAtend.ConsiderNullAsZero = False
        Me.mskHoraAtend.DataType = SUControls.SUMaskDataType.suTime
        Me.mskHoraAtend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHoraAtend.KeyPreview = True
        Me.mskHoraAtend.Location = New System.Drawing.Point(74, 61)
        Me.mskHoraAtend.Mask = "HH:MM"
        Me.mskHoraAtend.Name = "mskHoraAtend"
        Me.mskHoraAtend.Size = New System.Drawing.Size(155, 20)
        Me.mskHoraAtend.TabIndex = 48
        '
        'mskDurTratamento
        '
        Me.mskDurTratamento.Caption = "Duração do Tratamento:"
        Me.mskDurTratamento.ConsiderNullAsZero = False
        Me.mskDurTratamento.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskDurTratamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDurTratamento.KeyPreview = True
        Me.mskDurTratamento.Location = New System.Drawing.Point(62, 111)
        Me.mskDurTratamento.Mask = "###0"
        Me.mskDurTratamento.Name = "mskDurTratamento"
        Me.mskDurTratamento.Size = New System.Drawing.Size(160, 20)
        Me.mskDurTratamento.TabIndex = 51
        '
        'mskLesao
        '
        Me.mskLesao.Caption = "Lesão:"
        Me.mskLesao.ConsiderNullAsZero = False
        Me.mskLesao.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskLesao.DescriptionLength = 25
        Me.mskLesao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLesao.HelpButton = True
        Me.mskLesao.KeyPreview = True
        Me.mskLesao.Location = New System.Drawing.Point(146, 161)
        Me.mskLesao.Mask = "########0"
        Me.mskLesao.Name = "mskLesao"
        Me.mskLesao.Size = New System.Drawing.Size(412, 20)
        Me.mskLesao.TabIndex = 54
        '
        'mskDescComp
        '
        Me.mskDescComp.Caption = "Descrição Complementar da Lesão:"
        Me.mskDescComp.ConsiderNullAsZero = False
        Me.mskDescComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescComp.KeyPreview = True
        Me.mskDescComp.Location = New System.Drawing.Point(10, 184)
        Me.mskDescComp.MaxLength = 200
        Me.mskDescComp.MultiLine = True
        Me.mskDescComp.Name = "mskDescComp"
        Me.mskDescComp.Size = New System.Drawing.Size(611, 41)
        Me.mskDescComp.TabIndex = 55
        '
        'mskDiagnostico
        '
        Me.mskDiagnostico.Caption = "Diagnóstico Provável:"
        Me.mskDiagnostico.ConsiderNullAsZero = False
        Me.mskDiagnostico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiagnostico.KeyPreview = True
        Me.mskDiagnostico.Location = New System.Drawing.Point(74, 233)
        Me.mskDiagnostico.MaxLength = 100
        Me.mskDiagnostico.MultiLine = True
        Me.mskDiagnostico.Name = "mskDiagnostico"
        Me.mskDiagnostico.Size = New System.Drawing.Size(547, 41)
        Me.mskDiagnostico.TabIndex = 56
        '
        'mskCID
        '
        Me.mskCID.Caption = "CID:"
        Me.mskCID.ConsiderNullAsZero = False
        Me.mskCID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCID.KeyPreview = True
        Me.mskCID.Location = New System.Drawing.Point(154, 281)
        Me.mskCID.MaxLength = 5
        Me.mskCID.Name = "mskCID"
        Me.mskCID.Size = New System.Drawing.Size(77, 20)
        Me.mskCID.TabIndex = 57
        '
        'cmbIdInternacao
        '
        Me.cmbIdInternacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIdInternacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIdInternacao.Location = New System.Drawing.Point(186, 85)
        Me.cmbIdInternacao.Name = "cmbIdInternacao"
        Me.cmbIdInternacao.Size = New System.Drawing.Size(66, 21)
        Me.cmbIdInternacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbIdInternacao.TabIndex = 50
        Me.cmbIdInternacao.Tag = "indInternacao"
        '
        'cmbAfastado
        '
        Me.cmbAfastado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAfastado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAfastado.Location = New System.Drawing.Point(186, 135)
        Me.cmbAfastado.Name = "cmbAfastado"
        Me.cmbAfastado.Size = New System.Drawing.Size(68, 21)
        Me.cmbAfastado.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbAfastado.TabIndex = 53
        '
        'mskObservacao
        '
        Me.mskObservacao.Caption = "Observação:"
        Me.mskObservacao.ConsiderNullAsZero = False
        Me.mskObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskObservacao.KeyPreview = True
        Me.mskObservacao.Location = New System.Drawing.Point(114, 307)
        Me.mskObservacao.MaxLength = 255
        Me.mskObservacao.MultiLine = True
        Me.mskObservacao.Name = "mskObservacao"
        Me.mskObservacao.Size = New System.Drawing.Size(507, 47)
        Me.mskObservacao.TabIndex = 58
        '
        'ocxtAcidenteTrabalho_TabPage5
        '
        Me.ocxtAcidenteTrabalho_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.ocxtAcidenteTrabalho_TabPage5.Controls.Add(Me.mskNomeEmitente)
        Me.ocxtAcidenteTrabalho_TabPage5.Controls.Add(Me.mskOrgaoClasse)
        Me.ocxtAcidenteTrabalho_TabPage5.Controls.Add(Me.mskNroIncricao)
        Me.ocxtAcidenteTrabalho_TabPage5.Controls.Add(Me.mskUF)
        Me.ocxtAcidenteTrabalho_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxtAcidenteTrabalho_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.ocxtAcidenteTrabalho_TabPage5.Name = "ocxtAcidenteTrabalho_TabPage5"
        Me.ocxtAcidenteTrabalho_TabPage5.Size = New System.Drawing.Size(663, 367)
        Me.ocxtAcidenteTrabalho_TabPage5.TabIndex = 5
        Me.ocxtAcidenteTrabalho_TabPage5.Text = "Emitente"
        '
        'mskNomeEmitente
        '
        Me.mskNomeEmitente.Caption = "Nome:"
        Me.mskNomeEmitente.ConsiderNullAsZero = False
        Me.mskNomeEmitente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNomeEmitente.KeyPreview = True
        Me.mskNomeEmitente.Location = New System.Drawing.Point(182, 40)
        Me.mskNomeEmitente.MaxLength = 60
        Me.mskNomeEmitente.Name = "mskNomeEmitente"
        Me.mskNomeEmitente.Size = New System.Drawing.Size(413, 20)
        Me.mskNomeEmitente.TabIndex = 59
        '
        'mskOrgaoClasse
        '
        Me.mskOrgaoClasse.Caption = "Orgão de Classe:"
        Me.mskOrgaoClasse.ConsiderNullAsZero = False
        Me.mskOrgaoClasse.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskOrgaoClasse.DescriptionLength = 30
        Me.mskOrgaoClasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOrgaoClasse.HelpButton = True
        Me.mskOrgaoClasse.KeyPreview = True
        Me.mskOrgaoClasse.Location = New System.Drawing.Point(130, 65)
        Me.mskOrgaoClasse.Mask = "#0"
        Me.mskOrgaoClasse.Name = "mskOrgaoClasse"
        Me.mskOrgaoClasse.Size = New System.Drawing.Size(470, 20)
        Me.mskOrgaoClasse.TabIndex = 60
        Me.mskOrgaoClasse.Tag = "ideOC"
        '
        'mskNroIncricao
        '
        Me.mskNroIncricao.Caption = "Número de Inscrição no Orgão de Classe:"
        Me.mskNroIncricao.ConsiderNullAsZero = False
        Me.mskNroIncricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNroIncricao.KeyPreview = True
        Me.mskNroIncricao.Location = New System.Drawing.Point(14, 90)
        Me.mskNroIncricao.MaxLength = 14
        Me.mskNroIncricao.Name = "mskNroIncricao"
        Me.mskNroIncricao.Size = New System.Drawing.Size(357, 21)
        Me.mskNroIncricao.TabIndex = 61
        '
        'mskUF
        '
        Me.mskUF.Caption = "UF:"
        Me.mskUF.ConsiderNullAsZero = False
        Me.mskUF.DescriptionLength = 25
        Me.mskUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUF.HelpButton = True
        Me.mskUF.KeyPreview = True
        Me.mskUF.Location = New System.Drawing.Point(194, 117)
        Me.mskUF.MaxLength = 2
        Me.mskUF.Name = "mskUF"
        Me.mskUF.Size = New System.Drawing.Size(359, 20)
        Me.mskUF.StringCase = SUControls.SUMaskStringCase.suUpper
        Me.mskUF.TabIndex = 62
        '
        'ckReabertura
        '
        Me.ckReabertura.BackColor = System.Drawing.SystemColors.Control
        Me.ckReabertura.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckReabertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckReabertura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckReabertura.Location = New System.Drawing.Point(82, 119)
        Me.ckReabertura.Name = "ckReabertura"
        Me.ckReabertura.Size = New System.Drawing.Size(83, 19)
        Me.ckReabertura.TabIndex = 14
        Me.ckReabertura.Text = "Reabertura:"
        Me.ckReabertura.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton1.AccessKey = "G"
        ButtonBarButton1.[Default] = True
        ButtonBarButton1.Text = "Grava"
        ButtonBarButton2.AccessKey = "E"
        ButtonBarButton2.CausesValidation = False
        ButtonBarButton2.[Default] = True
        ButtonBarButton2.Enabled = False
        ButtonBarButton2.Text = "Exclui"
        ButtonBarButton3.AccessKey = "L"
        ButtonBarButton3.CausesValidation = False
        ButtonBarButton3.[Default] = True
        ButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(670, 39)
        Me.sbbButtonBar.TabIndex = 63
        '
        'mskNumero
        '
        Me.mskNumero.Caption = "Número:"
        Me.mskNumero.ConsiderNullAsZero = False
        Me.mskNumero.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumero.HelpButton = True
        Me.mskNumero.KeyPreview = True
        Me.mskNumero.Location = New System.Drawing.Point(92, 94)
        Me.mskNumero.Mask = "#######################0"
        Me.mskNumero.Name = "mskNumero"
        Me.mskNumero.Size = New System.Drawing.Size(246, 20)
        Me.mskNumero.TabIndex = 13
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(246, 70)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 11
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(92, 45)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(84, 70)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 6
        '
        'txtCatOrig
        '
        Me.txtCatOrig.Caption = "Número da CAT Original:"
        Me.txtCatOrig.ConsiderNullAsZero = False
        Me.txtCatOrig.DataType = SUControls.SUMaskDataType.suNumeric
        Me.txtCatOrig.Enabled = False
        Me.txtCatOrig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatOrig.HelpButton = True
        Me.txtCatOrig.KeyPreview = True
        Me.txtCatOrig.Location = New System.Drawing.Point(160, 119)
        Me.txtCatOrig.Mask = "#############0"
        Me.txtCatOrig.Name = "txtCatOrig"
        Me.txtCatOrig.Size = New System.Drawing.Size(293, 20)
        Me.txtCatOrig.TabIndex = 16
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(328, 70)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 3
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(58, 95)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa_053.TabIndex = 64
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtAdmissao
        '
        Me.lbldtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAdmissao.Location = New System.Drawing.Point(373, 70)
        Me.lbldtAdmissao.Name = "lbldtAdmissao"
        Me.lbldtAdmissao.Size = New System.Drawing.Size(157, 19)
        Me.lbldtAdmissao.TabIndex = 12
        Me.lbldtAdmissao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataCAT
        '
        Me.lblDataCAT.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataCAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataCAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataCAT.Location = New System.Drawing.Point(460, 121)
        Me.lblDataCAT.Name = "lblDataCAT"
        Me.lblDataCAT.Size = New System.Drawing.Size(203, 15)
        Me.lblDataCAT.TabIndex = 17
        Me.lblDataCAT.Text = "Data da CAT Original:"
        '
        'frmCAT
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(670, 539)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxtAcidenteTrabalho)
        Me.Controls.Add(Me.ckReabertura)
        Me.Controls.Add(Me.mskNumero)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtCatOrig)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.Add(Me.lbldtAdmissao)
        Me.Controls.Add(Me.lblDataCAT)
        Me.HelpContextID = 338000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(126, 301)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmCAT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CAT (Acidente de Trabalho)"
        CType(Me.ocxtAcidenteTrabalho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxtAcidenteTrabalho.ResumeLayout(False)
        Me.ocxtAcidenteTrabalho_TabPage0.ResumeLayout(False)
        CType(Me.mskTpIncricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxtAcidenteTrabalho_TabPage1.ResumeLayout(False)
        CType(Me.mskDtAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHrAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHorasTrab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpCAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSitGeradora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEmissorCAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskObs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxtAcidenteTrabalho_TabPage2.ResumeLayout(False)
        CType(Me.mskTpLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDscLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEndAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMunicAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUFAcidente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxtAcidenteTrabalho_TabPage3.ResumeLayout(False)
        CType(Me.mskParteAtingida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLater, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAgente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxtAcidenteTrabalho_TabPage4.ResumeLayout(False)
        CType(Me.mskNroCNES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataAtend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHoraAtend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDurTratamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLesao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDescComp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiagnostico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskObservacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxtAcidenteTrabalho_TabPage5.ResumeLayout(False)
        CType(Me.mskNomeEmitente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskOrgaoClasse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNroIncricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumero, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCatOrig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ocxtAcidenteTrabalho As SUControls.SUTab
    Public WithEvents ocxtAcidenteTrabalho_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents mskTpIncricao As SUControls.SUMask
    Public WithEvents mskTpRegistro As SUControls.SUMask
    Public WithEvents mskDtRegistro As SUControls.SUMask
    Public WithEvents mskNrInscricao As SUControls.SUMask
    Public WithEvents ocxtAcidenteTrabalho_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblCatParcial As SUControls.SULabel
    Public WithEvents lblObito As SUControls.SULabel
    Public WithEvents lblComunicPolic As SUControls.SULabel
    Public WithEvents mskDtAcidente As SUControls.SUMask
    Public WithEvents mskTpAcidente As SUControls.SUMask
    Public WithEvents mskHrAcidente As SUControls.SUMask
    Public WithEvents mskHorasTrab As SUControls.SUMask
    Public WithEvents mskTpCAT As SUControls.SUMask
    Public WithEvents mskSitGeradora As SUControls.SUMask
    Public WithEvents mskEmissorCAT As SUControls.SUMask
    Public WithEvents mskObs As SUControls.SUMask
    Public WithEvents cmbCatParcial As SUControls.SUComboBox
    Public WithEvents cmbObito As SUControls.SUComboBox
    Public WithEvents cmbComunPolic As SUControls.SUComboBox
    Public WithEvents ocxtAcidenteTrabalho_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents mskTpLocal As SUControls.SUMask
    Public WithEvents mskDscLocal As SUControls.SUMask
    Public WithEvents mskEndAcidente As SUControls.SUMask
    Public WithEvents mskNumeroAcidente As SUControls.SUMask
    Public WithEvents mskMunicAcidente As SUControls.SUMask
    Public WithEvents mskUFAcidente As SUControls.SUMask
    Public WithEvents mskCNPJ As SUControls.SUMask
    Public WithEvents ocxtAcidenteTrabalho_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents mskParteAtingida As SUControls.SUMask
    Public WithEvents mskLater As SUControls.SUMask
    Public WithEvents mskAgente As SUControls.SUMask
    Public WithEvents ocxtAcidenteTrabalho_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents lblIdInter As SUControls.SULabel
    Public WithEvents lblAfastado As SUControls.SULabel
    Public WithEvents mskNroCNES As SUControls.SUMask
    Public WithEvents mskDataAtend As SUControls.SUMask
    Public WithEvents mskHoraAtend As SUControls.SUMask
    Public WithEvents mskDurTratamento As SUControls.SUMask
    Public WithEvents mskLesao As SUControls.SUMask
    Public WithEvents mskDescComp As SUControls.SUMask
    Public WithEvents mskDiagnostico As SUControls.SUMask
    Public WithEvents mskCID As SUControls.SUMask
    Public WithEvents cmbIdInternacao As SUControls.SUComboBox
    Public WithEvents cmbAfastado As SUControls.SUComboBox
    Public WithEvents mskObservacao As SUControls.SUMask
    Public WithEvents ocxtAcidenteTrabalho_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents mskNomeEmitente As SUControls.SUMask
    Public WithEvents mskOrgaoClasse As SUControls.SUMask
    Public WithEvents mskNroIncricao As SUControls.SUMask
    Public WithEvents mskUF As SUControls.SUMask
    Public WithEvents ckReabertura As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskNumero As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtCatOrig As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents lbldtAdmissao As SUControls.SULabel
    Public WithEvents lblDataCAT As SUControls.SULabel
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist
End Class
