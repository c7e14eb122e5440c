<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSELLEBEXSiapcCadastro
    Inherits frmBase

#Region "Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame9 = New SUControls.SUFrame
        Me.mskCdCadastro = New SUControls.SUMask
        Me.txtDsCadastro = New SUControls.SUMask
        Me.Frame8 = New SUControls.SUFrame
        Me.mskDtInicio = New SUControls.SUMask
        Me.mskDtFim = New SUControls.SUMask
        Me.Frame1 = New SUControls.SUFrame
        Me.txtdsObs = New SUControls.SUMask
        Me.Frame7 = New SUControls.SUFrame
        Me.txtnmRespEpoca = New SUControls.SUMask
        Me.txtdsCargoRespEpoca = New SUControls.SUMask
        Me.Frame6 = New SUControls.SUFrame
        Me.txtnmRespControle = New SUControls.SUMask
        Me.txtdsCargoRespControle = New SUControls.SUMask
        Me.Frame5 = New SUControls.SUFrame
        Me.txtnmPrestadora = New SUControls.SUMask
        Me.msknrTelefonePrestadora = New SUControls.SUMask
        Me.txtnmRespPrestadora = New SUControls.SUMask
        Me.Frame4 = New SUControls.SUFrame
        Me.txtnmContabilista = New SUControls.SUMask
        Me.msknrCRC = New SUControls.SUMask
        Me.Frame3 = New SUControls.SUFrame
        Me.txtnmRespGeracao = New SUControls.SUMask
        Me.txtdsCargoRespGeracao = New SUControls.SUMask
        Me.Frame2 = New SUControls.SUFrame
        Me.cboTpInscricao = New SUControls.SUComboBox
        Me.mskCNPJ = New SUControls.SUMask
        Me.txtnmEntidade = New SUControls.SUMask
        Me.Label12 = New SUControls.SULabel
        Me.fraSelecao = New SUControls.SUFrame
        Me.txtnmTitular = New SUControls.SUMask
        Me.txtdsCargoTitular = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame9.SuspendLayout()
        CType(Me.mskCdCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame8.SuspendLayout()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtdsObs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame7.SuspendLayout()
        CType(Me.txtnmRespEpoca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCargoRespEpoca, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame6.SuspendLayout()
        CType(Me.txtnmRespControle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCargoRespControle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.txtnmPrestadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrTelefonePrestadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmRespPrestadora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        CType(Me.txtnmContabilista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCRC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.txtnmRespGeracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCargoRespGeracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSelecao.SuspendLayout()
        CType(Me.txtnmTitular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCargoTitular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.mskCdCadastro)
        Me.Frame9.Controls.Add(Me.txtDsCadastro)
        Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(4, 41)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(358, 41)
        Me.Frame9.TabIndex = 0
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Cadastro (Código e Descrição)"
        '
        'mskCdCadastro
        '
        Me.mskCdCadastro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdCadastro.ConsiderNullAsZero = False
        Me.mskCdCadastro.DataType = SUControls.SUMaskDataType.Whole_Number
        Me.mskCdCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCadastro.HelpButton = True
        Me.mskCdCadastro.HelpContextID = 436001
        Me.mskCdCadastro.KeyPreview = True
        Me.mskCdCadastro.Location = New System.Drawing.Point(4, 16)
        Me.mskCdCadastro.Mask = "##"
        Me.mskCdCadastro.Name = "mskCdCadastro"
        Me.mskCdCadastro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdCadastro.Size = New System.Drawing.Size(45, 20)
        Me.mskCdCadastro.TabIndex = 0
        '
        'txtDsCadastro
        '
        Me.txtDsCadastro.ConsiderNullAsZero = False
        Me.txtDsCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsCadastro.KeyPreview = True
        Me.txtDsCadastro.Location = New System.Drawing.Point(56, 16)
        Me.txtDsCadastro.MaxLength = 20
        Me.txtDsCadastro.Name = "txtDsCadastro"
        Me.txtDsCadastro.Size = New System.Drawing.Size(285, 20)
        Me.txtDsCadastro.TabIndex = 1
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.mskDtInicio)
        Me.Frame8.Controls.Add(Me.mskDtFim)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(368, 41)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(397, 41)
        Me.Frame8.TabIndex = 2
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Início e Fim Período das Informações"
        '
        'mskDtInicio
        '
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(184, 16)
        Me.mskDtInicio.Mask = "DD/MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtInicio.Size = New System.Drawing.Size(89, 20)
        Me.mskDtInicio.TabIndex = 2
        '
        'mskDtFim
        '
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(292, 16)
        Me.mskDtFim.Mask = "DD/MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtFim.Size = New System.Drawing.Size(89, 20)
        Me.mskDtFim.TabIndex = 3
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtdsObs)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 393)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(346, 41)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Observação"
        '
        'txtdsObs
        '
        Me.txtdsObs.ConsiderNullAsZero = False
        Me.txtdsObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsObs.KeyPreview = True
        Me.txtdsObs.Location = New System.Drawing.Point(4, 16)
        Me.txtdsObs.MaxLength = 30
        Me.txtdsObs.Name = "txtdsObs"
        Me.txtdsObs.Size = New System.Drawing.Size(333, 20)
        Me.txtdsObs.TabIndex = 20
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.txtnmRespEpoca)
        Me.Frame7.Controls.Add(Me.txtdsCargoRespEpoca)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(4, 173)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(763, 41)
        Me.Frame7.TabIndex = 9
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Nome e Cargo Responsável na época das Informações"
        '
        'txtnmRespEpoca
        '
        Me.txtnmRespEpoca.ConsiderNullAsZero = False
        Me.txtnmRespEpoca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRespEpoca.HelpButton = True
        Me.txtnmRespEpoca.KeyPreview = True
        Me.txtnmRespEpoca.Location = New System.Drawing.Point(4, 16)
        Me.txtnmRespEpoca.MaxLength = 30
        Me.txtnmRespEpoca.Name = "txtnmRespEpoca"
        Me.txtnmRespEpoca.Size = New System.Drawing.Size(351, 20)
        Me.txtnmRespEpoca.TabIndex = 9
        '
        'txtdsCargoRespEpoca
        '
        Me.txtdsCargoRespEpoca.ConsiderNullAsZero = False
        Me.txtdsCargoRespEpoca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCargoRespEpoca.HelpButton = True
        Me.txtdsCargoRespEpoca.KeyPreview = True
        Me.txtdsCargoRespEpoca.Location = New System.Drawing.Point(364, 16)
        Me.txtdsCargoRespEpoca.MaxLength = 30
        Me.txtdsCargoRespEpoca.Name = "txtdsCargoRespEpoca"
        Me.txtdsCargoRespEpoca.Size = New System.Drawing.Size(351, 20)
        Me.txtdsCargoRespEpoca.TabIndex = 10
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.txtnmRespControle)
        Me.Frame6.Controls.Add(Me.txtdsCargoRespControle)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(4, 349)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(763, 41)
        Me.Frame6.TabIndex = 18
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Controle Interno (Nome e Cargo Responsável)"
        '
        'txtnmRespControle
        '
        Me.txtnmRespControle.ConsiderNullAsZero = False
        Me.txtnmRespControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRespControle.HelpButton = True
        Me.txtnmRespControle.KeyPreview = True
        Me.txtnmRespControle.Location = New System.Drawing.Point(4, 16)
        Me.txtnmRespControle.MaxLength = 30
        Me.txtnmRespControle.Name = "txtnmRespControle"
        Me.txtnmRespControle.Size = New System.Drawing.Size(351, 20)
        Me.txtnmRespControle.TabIndex = 18
        '
        'txtdsCargoRespControle
        '
        Me.txtdsCargoRespControle.ConsiderNullAsZero = False
        Me.txtdsCargoRespControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCargoRespControle.HelpButton = True
        Me.txtdsCargoRespControle.KeyPreview = True
        Me.txtdsCargoRespControle.Location = New System.Drawing.Point(364, 16)
        Me.txtdsCargoRespControle.MaxLength = 30
        Me.txtdsCargoRespControle.Name = "txtdsCargoRespControle"
        Me.txtdsCargoRespControle.Size = New System.Drawing.Size(351, 20)
        Me.txtdsCargoRespControle.TabIndex = 19
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.txtnmPrestadora)
        Me.Frame5.Controls.Add(Me.msknrTelefonePrestadora)
        Me.Frame5.Controls.Add(Me.txtnmRespPrestadora)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(4, 217)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(763, 41)
        Me.Frame5.TabIndex = 11
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Prestadora de Serviço  Informática (Nome, Telefone, Responsável)"
        '
        'txtnmPrestadora
        '
        Me.txtnmPrestadora.ConsiderNullAsZero = False
        Me.txtnmPrestadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPrestadora.KeyPreview = True
        Me.txtnmPrestadora.Location = New System.Drawing.Point(4, 16)
        Me.txtnmPrestadora.MaxLength = 30
        Me.txtnmPrestadora.Name = "txtnmPrestadora"
        Me.txtnmPrestadora.Size = New System.Drawing.Size(351, 20)
        Me.txtnmPrestadora.TabIndex = 11
        '
        'msknrTelefonePrestadora
        '
        Me.msknrTelefonePrestadora.ConsiderNullAsZero = False
        Me.msknrTelefonePrestadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrTelefonePrestadora.KeyPreview = True
        Me.msknrTelefonePrestadora.Location = New System.Drawing.Point(364, 16)
        Me.msknrTelefonePrestadora.MaxLength = 15
        Me.msknrTelefonePrestadora.Name = "msknrTelefonePrestadora"
        Me.msknrTelefonePrestadora.Size = New System.Drawing.Size(123, 20)
        Me.msknrTelefonePrestadora.TabIndex = 12
        '
        'txtnmRespPrestadora
        '
        Me.txtnmRespPrestadora.ConsiderNullAsZero = False
        Me.txtnmRespPrestadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRespPrestadora.HelpButton = True
        Me.txtnmRespPrestadora.KeyPreview = True
        Me.txtnmRespPrestadora.Location = New System.Drawing.Point(492, 16)
        Me.txtnmRespPrestadora.MaxLength = 30
        Me.txtnmRespPrestadora.Name = "txtnmRespPrestadora"
        Me.txtnmRespPrestadora.Size = New System.Drawing.Size(267, 20)
        Me.txtnmRespPrestadora.TabIndex = 13
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.txtnmContabilista)
        Me.Frame4.Controls.Add(Me.msknrCRC)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(4, 305)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(763, 41)
        Me.Frame4.TabIndex = 16
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Contabilista (Nome e CRC)"
        '
        'txtnmContabilista
        '
        Me.txtnmContabilista.ConsiderNullAsZero = False
        Me.txtnmContabilista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmContabilista.HelpButton = True
        Me.txtnmContabilista.KeyPreview = True
        Me.txtnmContabilista.Location = New System.Drawing.Point(4, 16)
        Me.txtnmContabilista.MaxLength = 30
        Me.txtnmContabilista.Name = "txtnmContabilista"
        Me.txtnmContabilista.Size = New System.Drawing.Size(351, 20)
        Me.txtnmContabilista.TabIndex = 16
        '
        'msknrCRC
        '
        Me.msknrCRC.ConsiderNullAsZero = False
        Me.msknrCRC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCRC.KeyPreview = True
        Me.msknrCRC.Location = New System.Drawing.Point(364, 16)
        Me.msknrCRC.MaxLength = 15
        Me.msknrCRC.Name = "msknrCRC"
        Me.msknrCRC.Size = New System.Drawing.Size(171, 20)
        Me.msknrCRC.TabIndex = 17
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.txtnmRespGeracao)
        Me.Frame3.Controls.Add(Me.txtdsCargoRespGeracao)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(4, 261)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(763, 41)
        Me.Frame3.TabIndex = 14
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Geração dos Dados Informática (Nome e Cargo Responsável )"
        '
        'txtnmRespGeracao
        '
        Me.txtnmRespGeracao.ConsiderNullAsZero = False
        Me.txtnmRespGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRespGeracao.HelpButton = True
        Me.txtnmRespGeracao.KeyPreview = True
        Me.txtnmRespGeracao.Location = New System.Drawing.Point(4, 16)
        Me.txtnmRespGeracao.MaxLength = 30
        Me.txtnmRespGeracao.Name = "txtnmRespGeracao"
        Me.txtnmRespGeracao.Size = New System.Drawing.Size(351, 20)
        Me.txtnmRespGeracao.TabIndex = 14
        '
        'txtdsCargoRespGeracao
        '
        Me.txtdsCargoRespGeracao.ConsiderNullAsZero = False
        Me.txtdsCargoRespGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCargoRespGeracao.HelpButton = True
        Me.txtdsCargoRespGeracao.KeyPreview = True
        Me.txtdsCargoRespGeracao.Location = New System.Drawing.Point(364, 16)
        Me.txtdsCargoRespGeracao.MaxLength = 30
        Me.txtdsCargoRespGeracao.Name = "txtdsCargoRespGeracao"
        Me.txtdsCargoRespGeracao.Size = New System.Drawing.Size(351, 20)
        Me.txtdsCargoRespGeracao.TabIndex = 15
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cboTpInscricao)
        Me.Frame2.Controls.Add(Me.mskCNPJ)
        Me.Frame2.Controls.Add(Me.txtnmEntidade)
        Me.Frame2.Controls.Add(Me.Label12)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 85)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(763, 41)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "CNPJ/ Nome Entidade"
        '
        'cboTpInscricao
        '
        Me.cboTpInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpInscricao.Location = New System.Drawing.Point(100, 16)
        Me.cboTpInscricao.Name = "cboTpInscricao"
        Me.cboTpInscricao.Size = New System.Drawing.Size(84, 21)
        Me.cboTpInscricao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpInscricao.TabIndex = 4
        '
        'mskCNPJ
        '
        Me.mskCNPJ.ConsiderNullAsZero = False
        Me.mskCNPJ.DataType = SUControls.SUMaskDataType.Whole_Number
        Me.mskCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJ.HelpButton = True
        Me.mskCNPJ.KeyPreview = True
        Me.mskCNPJ.Location = New System.Drawing.Point(196, 16)
        Me.mskCNPJ.Mask = "0"
        Me.mskCNPJ.Name = "mskCNPJ"
        Me.mskCNPJ.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCNPJ.Size = New System.Drawing.Size(160, 20)
        Me.mskCNPJ.TabIndex = 5
        '
        'txtnmEntidade
        '
        Me.txtnmEntidade.ConsiderNullAsZero = False
        Me.txtnmEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmEntidade.HelpButton = True
        Me.txtnmEntidade.KeyPreview = True
        Me.txtnmEntidade.Location = New System.Drawing.Point(364, 16)
        Me.txtnmEntidade.MaxLength = 80
        Me.txtnmEntidade.Name = "txtnmEntidade"
        Me.txtnmEntidade.Size = New System.Drawing.Size(397, 20)
        Me.txtnmEntidade.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(8, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 17)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Tipo Inscrição:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.txtnmTitular)
        Me.fraSelecao.Controls.Add(Me.txtdsCargoTitular)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(4, 129)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(763, 41)
        Me.fraSelecao.TabIndex = 7
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Nome e Cargo Atual Titular Responsável"
        '
        'txtnmTitular
        '
        Me.txtnmTitular.ConsiderNullAsZero = False
        Me.txtnmTitular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmTitular.HelpButton = True
        Me.txtnmTitular.KeyPreview = True
        Me.txtnmTitular.Location = New System.Drawing.Point(4, 16)
        Me.txtnmTitular.MaxLength = 30
        Me.txtnmTitular.Name = "txtnmTitular"
        Me.txtnmTitular.Size = New System.Drawing.Size(351, 20)
        Me.txtnmTitular.TabIndex = 7
        '
        'txtdsCargoTitular
        '
        Me.txtdsCargoTitular.ConsiderNullAsZero = False
        Me.txtdsCargoTitular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCargoTitular.HelpButton = True
        Me.txtdsCargoTitular.KeyPreview = True
        Me.txtdsCargoTitular.Location = New System.Drawing.Point(364, 16)
        Me.txtdsCargoTitular.MaxLength = 30
        Me.txtdsCargoTitular.Name = "txtdsCargoTitular"
        Me.txtdsCargoTitular.Size = New System.Drawing.Size(351, 20)
        Me.txtdsCargoTitular.TabIndex = 8
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton1.AccessKey = "G"
        SbbButtonBarButton1.Default = True
        SbbButtonBarButton1.Enabled = False
        SbbButtonBarButton1.Text = "Grava"
        SbbButtonBarButton2.AccessKey = "E"
        SbbButtonBarButton2.CausesValidation = False
        SbbButtonBarButton2.Default = True
        SbbButtonBarButton2.Enabled = False
        SbbButtonBarButton2.Text = "Exclui"
        SbbButtonBarButton3.AccessKey = "L"
        SbbButtonBarButton3.CausesValidation = False
        SbbButtonBarButton3.Default = True
        SbbButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(773, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'frmSELLEBEXSiapcCadastro
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(773, 449)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame9)
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.fraSelecao)
        Me.HelpContextID = 436000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(169, 262)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSelleBexSiapcCadastro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro"
        Me.Frame9.ResumeLayout(False)
        CType(Me.mskCdCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame8.ResumeLayout(False)
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtdsObs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame7.ResumeLayout(False)
        CType(Me.txtnmRespEpoca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCargoRespEpoca, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame6.ResumeLayout(False)
        CType(Me.txtnmRespControle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCargoRespControle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        CType(Me.txtnmPrestadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrTelefonePrestadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmRespPrestadora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        CType(Me.txtnmContabilista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCRC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.txtnmRespGeracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCargoRespGeracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSelecao.ResumeLayout(False)
        CType(Me.txtnmTitular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCargoTitular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame9 As SUControls.SUFrame
    Public WithEvents mskCdCadastro As SUControls.SUMask
    Public WithEvents txtDsCadastro As SUControls.SUMask
    Public WithEvents Frame8 As SUControls.SUFrame
    Public WithEvents mskDtInicio As SUControls.SUMask
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents txtdsObs As SUControls.SUMask
    Public WithEvents Frame7 As SUControls.SUFrame
    Public WithEvents txtnmRespEpoca As SUControls.SUMask
    Public WithEvents txtdsCargoRespEpoca As SUControls.SUMask
    Public WithEvents Frame6 As SUControls.SUFrame
    Public WithEvents txtnmRespControle As SUControls.SUMask
    Public WithEvents txtdsCargoRespControle As SUControls.SUMask
    Public WithEvents Frame5 As SUControls.SUFrame
    Public WithEvents txtnmPrestadora As SUControls.SUMask
    Public WithEvents msknrTelefonePrestadora As SUControls.SUMask
    Public WithEvents txtnmRespPrestadora As SUControls.SUMask
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents txtnmContabilista As SUControls.SUMask
    Public WithEvents msknrCRC As SUControls.SUMask
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents txtnmRespGeracao As SUControls.SUMask
    Public WithEvents txtdsCargoRespGeracao As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents cboTpInscricao As SUControls.SUComboBox
    Public WithEvents mskCNPJ As SUControls.SUMask
    Public WithEvents txtnmEntidade As SUControls.SUMask
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents txtnmTitular As SUControls.SUMask
    Public WithEvents txtdsCargoTitular As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region

End Class
