<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroAgencia
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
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
        Dim SUButtonBarButton1 As New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As New SUControls.SUButtonBarButton()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDgAgencia = New SUControls.SUMask()
        Me.cboSituacaoConta = New SUControls.SUComboBox()
        Me.lblSituacao = New SUControls.SULabel()
        Me.mskcdAgenciaTC = New SUControls.SUMask()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.optFiltroTipo_001 = New SUControls.SUOptionButton()
        Me.optFiltroTipo_002 = New SUControls.SUOptionButton()
        Me.fraMunicipio = New SUControls.SUFrame()
        Me.mskUltimaAtualizacao = New SUControls.SUMask()
        Me.mskComplemento = New SUControls.SUMask()
        Me.mskCadastro = New SUControls.SUMask()
        Me.mskCEP = New SUControls.SUMask()
        Me.mskNumero = New SUControls.SUMask()
        Me.mskEndereco = New SUControls.SUMask()
        Me.mskBairro = New SUControls.SUMask()
        Me.mskUF = New SUControls.SUMask()
        Me.mskMunicipio = New SUControls.SUMask()
        Me.SuFrame2 = New SUControls.SUFrame()
        Me.SuFrame3 = New SUControls.SUFrame()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDgAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgenciaTC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        Me.fraMunicipio.SuspendLayout()
        CType(Me.mskUltimaAtualizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumero, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame2.SuspendLayout()
        Me.SuFrame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Caption = "Agência:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(30, 19)
        Me.mskcdAgencia.Mask = "####"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdAgencia.Size = New System.Drawing.Size(117, 20)
        Me.mskcdAgencia.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.SeparatorAfter = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(708, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'txtDgAgencia
        '
        Me.txtDgAgencia.Caption = "DV:"
        Me.txtDgAgencia.ConsiderNullAsZero = False
        Me.txtDgAgencia.ConsiderNumberAsString = True
        Me.txtDgAgencia.Enabled = False
        Me.txtDgAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDgAgencia.HelpContextID = 9
        Me.txtDgAgencia.KeyPreview = True
        Me.txtDgAgencia.Location = New System.Drawing.Point(153, 19)
        Me.txtDgAgencia.MaxLength = 2
        Me.txtDgAgencia.Name = "txtDgAgencia"
        Me.txtDgAgencia.Size = New System.Drawing.Size(60, 20)
        Me.txtDgAgencia.TabIndex = 1
        '
        'cboSituacaoConta
        '
        Me.cboSituacaoConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacaoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacaoConta.HelpContextID = 17
        Me.cboSituacaoConta.Location = New System.Drawing.Point(63, 13)
        Me.cboSituacaoConta.Name = "cboSituacaoConta"
        Me.cboSituacaoConta.Size = New System.Drawing.Size(113, 21)
        Me.cboSituacaoConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacaoConta.TabIndex = 3
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(3, 15)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(57, 17)
        Me.lblSituacao.TabIndex = 2
        Me.lblSituacao.Text = "Situação:"
        Me.lblSituacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdAgenciaTC
        '
        Me.mskcdAgenciaTC.Caption = "Agência TC:"
        Me.mskcdAgenciaTC.ConsiderNullAsZero = False
        Me.mskcdAgenciaTC.ConsiderNumberAsString = True
        Me.mskcdAgenciaTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgenciaTC.HelpContextID = 7
        Me.mskcdAgenciaTC.KeyPreview = True
        Me.mskcdAgenciaTC.Location = New System.Drawing.Point(14, 45)
        Me.mskcdAgenciaTC.MaxLength = 7
        Me.mskcdAgenciaTC.Name = "mskcdAgenciaTC"
        Me.mskcdAgenciaTC.Size = New System.Drawing.Size(133, 20)
        Me.mskcdAgenciaTC.TabIndex = 7
        Me.mskcdAgenciaTC.Visible = False
        '
        'SuFrame1
        '
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.optFiltroTipo_001)
        Me.SuFrame1.Controls.Add(Me.optFiltroTipo_002)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(12, 45)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(449, 40)
        Me.SuFrame1.TabIndex = 0
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Tipo Cadastro"
        '
        'optFiltroTipo_001
        '
        Me.optFiltroTipo_001.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroTipo_001.Enabled = False
        Me.optFiltroTipo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroTipo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroTipo_001.Location = New System.Drawing.Point(10, 13)
        Me.optFiltroTipo_001.Name = "optFiltroTipo_001"
        Me.optFiltroTipo_001.Size = New System.Drawing.Size(66, 21)
        Me.optFiltroTipo_001.TabIndex = 1
        Me.optFiltroTipo_001.TabStop = True
        Me.optFiltroTipo_001.Text = "Agência"
        Me.optFiltroTipo_001.UseVisualStyleBackColor = False
        '
        'optFiltroTipo_002
        '
        Me.optFiltroTipo_002.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroTipo_002.Enabled = False
        Me.optFiltroTipo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroTipo_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroTipo_002.Location = New System.Drawing.Point(102, 14)
        Me.optFiltroTipo_002.Name = "optFiltroTipo_002"
        Me.optFiltroTipo_002.Size = New System.Drawing.Size(131, 21)
        Me.optFiltroTipo_002.TabIndex = 2
        Me.optFiltroTipo_002.TabStop = True
        Me.optFiltroTipo_002.Text = "Posto de Atendimento"
        Me.optFiltroTipo_002.UseVisualStyleBackColor = False
        '
        'fraMunicipio
        '
        Me.fraMunicipio.Controls.Add(Me.mskUltimaAtualizacao)
        Me.fraMunicipio.Controls.Add(Me.mskComplemento)
        Me.fraMunicipio.Controls.Add(Me.mskCadastro)
        Me.fraMunicipio.Controls.Add(Me.mskCEP)
        Me.fraMunicipio.Controls.Add(Me.mskNumero)
        Me.fraMunicipio.Controls.Add(Me.mskEndereco)
        Me.fraMunicipio.Controls.Add(Me.mskBairro)
        Me.fraMunicipio.Controls.Add(Me.mskUF)
        Me.fraMunicipio.Controls.Add(Me.mskMunicipio)
        Me.fraMunicipio.Location = New System.Drawing.Point(12, 86)
        Me.fraMunicipio.Name = "fraMunicipio"
        Me.fraMunicipio.Size = New System.Drawing.Size(690, 120)
        Me.fraMunicipio.TabIndex = 2
        Me.fraMunicipio.TabStop = False
        Me.fraMunicipio.Text = "Agência"
        '
        'mskUltimaAtualizacao
        '
        Me.mskUltimaAtualizacao.Caption = "Última Atualização:"
        Me.mskUltimaAtualizacao.ConsiderNullAsZero = False
        Me.mskUltimaAtualizacao.ConsiderNumberAsString = True
        Me.mskUltimaAtualizacao.Enabled = False
        Me.mskUltimaAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUltimaAtualizacao.KeyPreview = True
        Me.mskUltimaAtualizacao.Location = New System.Drawing.Point(516, 15)
        Me.mskUltimaAtualizacao.MaxLength = 32767
        Me.mskUltimaAtualizacao.Name = "mskUltimaAtualizacao"
        Me.mskUltimaAtualizacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskUltimaAtualizacao.Size = New System.Drawing.Size(165, 20)
        Me.mskUltimaAtualizacao.TabIndex = 23
        '
        'mskComplemento
        '
        Me.mskComplemento.Caption = "Complemento:"
        Me.mskComplemento.ConsiderNullAsZero = False
        Me.mskComplemento.ConsiderNumberAsString = True
        Me.mskComplemento.Enabled = False
        Me.mskComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskComplemento.KeyPreview = True
        Me.mskComplemento.Location = New System.Drawing.Point(6, 67)
        Me.mskComplemento.MaxLength = 30
        Me.mskComplemento.Name = "mskComplemento"
        Me.mskComplemento.Size = New System.Drawing.Size(312, 20)
        Me.mskComplemento.TabIndex = 24
        '
        'mskCadastro
        '
        Me.mskCadastro.Caption = "Código:"
        Me.mskCadastro.ConsiderNullAsZero = False
        Me.mskCadastro.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCadastro.DescriptionLength = 25
        Me.mskCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCadastro.HelpButton = True
        Me.mskCadastro.KeyPreview = True
        Me.mskCadastro.Location = New System.Drawing.Point(38, 15)
        Me.mskCadastro.Mask = "########"
        Me.mskCadastro.Name = "mskCadastro"
        Me.mskCadastro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCadastro.Size = New System.Drawing.Size(411, 20)
        Me.mskCadastro.TabIndex = 23
        '
        'mskCEP
        '
        Me.mskCEP.Caption = "CEP:"
        Me.mskCEP.ConsiderNullAsZero = False
        Me.mskCEP.ConsiderNumberAsString = True
        Me.mskCEP.Enabled = False
        Me.mskCEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCEP.KeyPreview = True
        Me.mskCEP.Location = New System.Drawing.Point(584, 67)
        Me.mskCEP.MaxLength = 32767
        Me.mskCEP.Name = "mskCEP"
        Me.mskCEP.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCEP.Size = New System.Drawing.Size(97, 20)
        Me.mskCEP.TabIndex = 22
        '
        'mskNumero
        '
        Me.mskNumero.Caption = "Número:"
        Me.mskNumero.ConsiderNullAsZero = False
        Me.mskNumero.ConsiderNumberAsString = True
        Me.mskNumero.Enabled = False
        Me.mskNumero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumero.KeyPreview = True
        Me.mskNumero.Location = New System.Drawing.Point(568, 41)
        Me.mskNumero.MaxLength = 8
        Me.mskNumero.Name = "mskNumero"
        Me.mskNumero.Size = New System.Drawing.Size(113, 20)
        Me.mskNumero.TabIndex = 18
        '
        'mskEndereco
        '
        Me.mskEndereco.Caption = "Endereço:"
        Me.mskEndereco.ConsiderNullAsZero = False
        Me.mskEndereco.ConsiderNumberAsString = True
        Me.mskEndereco.Enabled = False
        Me.mskEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEndereco.KeyPreview = True
        Me.mskEndereco.Location = New System.Drawing.Point(22, 41)
        Me.mskEndereco.MaxLength = 40
        Me.mskEndereco.Name = "mskEndereco"
        Me.mskEndereco.Size = New System.Drawing.Size(540, 20)
        Me.mskEndereco.TabIndex = 17
        '
        'mskBairro
        '
        Me.mskBairro.Caption = "Bairro:"
        Me.mskBairro.ConsiderNullAsZero = False
        Me.mskBairro.ConsiderNumberAsString = True
        Me.mskBairro.Enabled = False
        Me.mskBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskBairro.KeyPreview = True
        Me.mskBairro.Location = New System.Drawing.Point(324, 67)
        Me.mskBairro.MaxLength = 30
        Me.mskBairro.Name = "mskBairro"
        Me.mskBairro.Size = New System.Drawing.Size(238, 20)
        Me.mskBairro.TabIndex = 19
        '
        'mskUF
        '
        Me.mskUF.Caption = "UF:"
        Me.mskUF.ConsiderNullAsZero = False
        Me.mskUF.ConsiderNumberAsString = True
        Me.mskUF.Enabled = False
        Me.mskUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUF.KeyPreview = True
        Me.mskUF.Location = New System.Drawing.Point(490, 93)
        Me.mskUF.MaxLength = 2
        Me.mskUF.Name = "mskUF"
        Me.mskUF.Size = New System.Drawing.Size(72, 20)
        Me.mskUF.TabIndex = 21
        '
        'mskMunicipio
        '
        Me.mskMunicipio.Caption = "Município:"
        Me.mskMunicipio.ConsiderNullAsZero = False
        Me.mskMunicipio.ConsiderNumberAsString = True
        Me.mskMunicipio.Enabled = False
        Me.mskMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMunicipio.KeyPreview = True
        Me.mskMunicipio.Location = New System.Drawing.Point(22, 93)
        Me.mskMunicipio.MaxLength = 45
        Me.mskMunicipio.Name = "mskMunicipio"
        Me.mskMunicipio.Size = New System.Drawing.Size(462, 20)
        Me.mskMunicipio.TabIndex = 20
        '
        'SuFrame2
        '
        Me.SuFrame2.Controls.Add(Me.mskcdAgencia)
        Me.SuFrame2.Controls.Add(Me.txtDgAgencia)
        Me.SuFrame2.Controls.Add(Me.mskcdAgenciaTC)
        Me.SuFrame2.Location = New System.Drawing.Point(12, 205)
        Me.SuFrame2.Name = "SuFrame2"
        Me.SuFrame2.Size = New System.Drawing.Size(690, 72)
        Me.SuFrame2.TabIndex = 3
        Me.SuFrame2.TabStop = False
        Me.SuFrame2.Text = "Dados Adicionais"
        '
        'SuFrame3
        '
        Me.SuFrame3.Controls.Add(Me.cboSituacaoConta)
        Me.SuFrame3.Controls.Add(Me.lblSituacao)
        Me.SuFrame3.Enabled = False
        Me.SuFrame3.Location = New System.Drawing.Point(467, 45)
        Me.SuFrame3.Name = "SuFrame3"
        Me.SuFrame3.Size = New System.Drawing.Size(235, 40)
        Me.SuFrame3.TabIndex = 1
        Me.SuFrame3.TabStop = False
        '
        'frmCadastroAgencia
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(708, 284)
        Me.Controls.Add(Me.SuFrame3)
        Me.Controls.Add(Me.SuFrame2)
        Me.Controls.Add(Me.fraMunicipio)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(55, 191)
        Me.MaxButton = False
        Me.Name = "frmCadastroAgencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Agência Bancária e Posto de Atendimento"
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDgAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgenciaTC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        Me.fraMunicipio.ResumeLayout(False)
        CType(Me.mskUltimaAtualizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumero, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame2.ResumeLayout(False)
        Me.SuFrame3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDgAgencia As SUControls.SUMask
    Public WithEvents cboSituacaoConta As SUControls.SUComboBox
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents mskcdAgenciaTC As SUControls.SUMask
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents optFiltroTipo_001 As SUControls.SUOptionButton
    Public WithEvents optFiltroTipo_002 As SUControls.SUOptionButton
    Friend WithEvents fraMunicipio As SUControls.SUFrame
    Public WithEvents mskComplemento As SUControls.SUMask
    Public WithEvents mskCadastro As SUControls.SUMask
    Public WithEvents mskCEP As SUControls.SUMask
    Public WithEvents mskNumero As SUControls.SUMask
    Public WithEvents mskEndereco As SUControls.SUMask
    Public WithEvents mskBairro As SUControls.SUMask
    Public WithEvents mskUF As SUControls.SUMask
    Public WithEvents mskMunicipio As SUControls.SUMask
    Friend WithEvents SuFrame2 As SUControls.SUFrame
    Friend WithEvents SuFrame3 As SUControls.SUFrame
    Public WithEvents mskUltimaAtualizacao As SUControls.SUMask
End Class
