<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBanco
    Inherits Torravo.GP.frmBase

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBanco))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.MskNrAgencia = New SUControls.SUMask()
        Me.txtNmAgencia = New SUControls.SUMask()
        Me.txtDsComplemento = New SUControls.SUMask()
        Me.txtDsEndereco = New SUControls.SUMask()
        Me.mskCdCep = New SUControls.SUMask()
        Me.cmdProximaAgencia = New SUControls.SUFocusButton()
        Me.cmdAgenciaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiraAgencia = New SUControls.SUFocusButton()
        Me.cmdUltimaAgencia = New SUControls.SUFocusButton()
        Me.txtDgAgencia = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.mskcdMunicipio = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label10_001 = New SUControls.SULabel()
        Me.frmDV = New SUControls.SUFrame()
        Me.OptModulo10 = New SUControls.SUOptionButton()
        Me.OptModulo11 = New SUControls.SUOptionButton()
        Me.txtdsPesosCalculoDigito = New SUControls.SUMask()
        Me.chkResto = New SUControls.SUCheckBox()
        Me.chkModuloResto = New SUControls.SUCheckBox()
        Me.cmdProximoBanco = New SUControls.SUFocusButton()
        Me.cmdBancoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeirobanco = New SUControls.SUFocusButton()
        Me.cmdUltimoBanco = New SUControls.SUFocusButton()
        Me.mskNrBanco = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtNmBanco = New SUControls.SUMask()
        Me.cboInBanco = New SUControls.SUComboBox()
        Me.label1_006 = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.MskNrAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDgAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmDV.SuspendLayout()
        CType(Me.txtdsPesosCalculoDigito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.MskNrAgencia)
        Me.Frame1.Controls.Add(Me.txtNmAgencia)
        Me.Frame1.Controls.Add(Me.txtDsComplemento)
        Me.Frame1.Controls.Add(Me.txtDsEndereco)
        Me.Frame1.Controls.Add(Me.mskCdCep)
        Me.Frame1.Controls.Add(Me.cmdProximaAgencia)
        Me.Frame1.Controls.Add(Me.cmdAgenciaAnterior)
        Me.Frame1.Controls.Add(Me.cmdPrimeiraAgencia)
        Me.Frame1.Controls.Add(Me.cmdUltimaAgencia)
        Me.Frame1.Controls.Add(Me.txtDgAgencia)
        Me.Frame1.Controls.Add(Me.mskCdLogradouro)
        Me.Frame1.Controls.Add(Me.mskcdMunicipio)
        Me.Frame1.Controls.Add(Me.MskCdBairro)
        Me.Frame1.Controls.Add(Me.mskNrEndereco)
        Me.Frame1.Controls.Add(Me.lblNmPais)
        Me.Frame1.Controls.Add(Me.Label10_001)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(13, 188)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(534, 261)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Agência"
        '
        'MskNrAgencia
        '
        Me.MskNrAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskNrAgencia.Caption = "Número da Agência:"
        Me.MskNrAgencia.ConsiderNullAsZero = False
        Me.MskNrAgencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskNrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrAgencia.HelpButton = True
        Me.MskNrAgencia.HelpContextID = 25030
        Me.MskNrAgencia.KeyPreview = True
        Me.MskNrAgencia.Location = New System.Drawing.Point(36, 13)
        Me.MskNrAgencia.Mask = "0000"
        Me.MskNrAgencia.Name = "MskNrAgencia"
        Me.MskNrAgencia.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.MskNrAgencia.Size = New System.Drawing.Size(170, 20)
        Me.MskNrAgencia.TabIndex = 7
        '
        'txtNmAgencia
        '
        Me.txtNmAgencia.Caption = "Nome:"
        Me.txtNmAgencia.ConsiderNullAsZero = False
        Me.txtNmAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmAgencia.HelpContextID = 25050
        Me.txtNmAgencia.KeyPreview = True
        Me.txtNmAgencia.Location = New System.Drawing.Point(104, 63)
        Me.txtNmAgencia.MaxLength = 30
        Me.txtNmAgencia.Name = "txtNmAgencia"
        Me.txtNmAgencia.Size = New System.Drawing.Size(414, 20)
        Me.txtNmAgencia.TabIndex = 9
        '
        'txtDsComplemento
        '
        Me.txtDsComplemento.Caption = "Complemento:"
        Me.txtDsComplemento.ConsiderNullAsZero = False
        Me.txtDsComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsComplemento.HelpContextID = 25070
        Me.txtDsComplemento.KeyPreview = True
        Me.txtDsComplemento.Location = New System.Drawing.Point(68, 185)
        Me.txtDsComplemento.MaxLength = 20
        Me.txtDsComplemento.Name = "txtDsComplemento"
        Me.txtDsComplemento.Size = New System.Drawing.Size(329, 20)
        Me.txtDsComplemento.TabIndex = 13
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.HelpContextID = 25060
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(84, 160)
        Me.txtDsEndereco.MaxLength = 30
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(434, 20)
        Me.txtDsEndereco.TabIndex = 12
        '
        'mskCdCep
        '
        Me.mskCdCep.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdCep.Caption = "CEP:"
        Me.mskCdCep.ConsiderNullAsZero = False
        Me.mskCdCep.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCep.HelpContextID = 25090
        Me.mskCdCep.KeyPreview = True
        Me.mskCdCep.Location = New System.Drawing.Point(112, 235)
        Me.mskCdCep.Mask = "#####-###"
        Me.mskCdCep.Name = "mskCdCep"
        Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskCdCep.Size = New System.Drawing.Size(109, 20)
        Me.mskCdCep.TabIndex = 16
        '
        'cmdProximaAgencia
        '
        Me.cmdProximaAgencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaAgencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaAgencia.HelpContextID = 5
        Me.cmdProximaAgencia.Image = CType(resources.GetObject("cmdProximaAgencia.Image"), System.Drawing.Image)
        Me.cmdProximaAgencia.Location = New System.Drawing.Point(240, 13)
        Me.cmdProximaAgencia.Name = "cmdProximaAgencia"
        Me.cmdProximaAgencia.Picture = CType(resources.GetObject("cmdProximaAgencia.Picture"), System.Drawing.Image)
        Me.cmdProximaAgencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaAgencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaAgencia.TabIndex = 18
        Me.cmdProximaAgencia.TabStop = False
        Me.cmdProximaAgencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaAgencia.UseVisualStyleBackColor = False
        '
        'cmdAgenciaAnterior
        '
        Me.cmdAgenciaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAgenciaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAgenciaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAgenciaAnterior.HelpContextID = 4
        Me.cmdAgenciaAnterior.Image = CType(resources.GetObject("cmdAgenciaAnterior.Image"), System.Drawing.Image)
        Me.cmdAgenciaAnterior.Location = New System.Drawing.Point(223, 13)
        Me.cmdAgenciaAnterior.Name = "cmdAgenciaAnterior"
        Me.cmdAgenciaAnterior.Picture = CType(resources.GetObject("cmdAgenciaAnterior.Picture"), System.Drawing.Image)
        Me.cmdAgenciaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAgenciaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAgenciaAnterior.TabIndex = 19
        Me.cmdAgenciaAnterior.TabStop = False
        Me.cmdAgenciaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAgenciaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraAgencia
        '
        Me.cmdPrimeiraAgencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraAgencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraAgencia.HelpContextID = 3
        Me.cmdPrimeiraAgencia.Image = CType(resources.GetObject("cmdPrimeiraAgencia.Image"), System.Drawing.Image)
        Me.cmdPrimeiraAgencia.Location = New System.Drawing.Point(206, 13)
        Me.cmdPrimeiraAgencia.Name = "cmdPrimeiraAgencia"
        Me.cmdPrimeiraAgencia.Picture = CType(resources.GetObject("cmdPrimeiraAgencia.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraAgencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraAgencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraAgencia.TabIndex = 20
        Me.cmdPrimeiraAgencia.TabStop = False
        Me.cmdPrimeiraAgencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraAgencia.UseVisualStyleBackColor = False
        '
        'cmdUltimaAgencia
        '
        Me.cmdUltimaAgencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaAgencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaAgencia.HelpContextID = 6
        Me.cmdUltimaAgencia.Image = CType(resources.GetObject("cmdUltimaAgencia.Image"), System.Drawing.Image)
        Me.cmdUltimaAgencia.Location = New System.Drawing.Point(257, 13)
        Me.cmdUltimaAgencia.Name = "cmdUltimaAgencia"
        Me.cmdUltimaAgencia.Picture = CType(resources.GetObject("cmdUltimaAgencia.Picture"), System.Drawing.Image)
        Me.cmdUltimaAgencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaAgencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaAgencia.TabIndex = 21
        Me.cmdUltimaAgencia.TabStop = False
        Me.cmdUltimaAgencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaAgencia.UseVisualStyleBackColor = False
        '
        'txtDgAgencia
        '
        Me.txtDgAgencia.Caption = "Dígito da Agência:"
        Me.txtDgAgencia.ConsiderNullAsZero = False
        Me.txtDgAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDgAgencia.HelpContextID = 25040
        Me.txtDgAgencia.KeyPreview = True
        Me.txtDgAgencia.Location = New System.Drawing.Point(44, 38)
        Me.txtDgAgencia.MaxLength = 1
        Me.txtDgAgencia.Name = "txtDgAgencia"
        Me.txtDgAgencia.Size = New System.Drawing.Size(117, 20)
        Me.txtDgAgencia.TabIndex = 8
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.HelpContextID = 25110
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(76, 135)
        Me.mskCdLogradouro.Mask = "###0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskCdLogradouro.Size = New System.Drawing.Size(126, 20)
        Me.mskCdLogradouro.TabIndex = 11
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdMunicipio.Caption = "Cidade:"
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdMunicipio.DescriptionLength = 25
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpButton = True
        Me.mskcdMunicipio.HelpContextID = 25056
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(100, 88)
        Me.mskcdMunicipio.Mask = "######0"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskcdMunicipio.Size = New System.Drawing.Size(418, 20)
        Me.mskcdMunicipio.TabIndex = 10
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdBairro.DescriptionLength = 27
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.HelpContextID = 25173
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(104, 210)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.MskCdBairro.Size = New System.Drawing.Size(414, 20)
        Me.MskCdBairro.TabIndex = 15
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrEndereco.Caption = "N°:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.HelpContextID = 25073
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(403, 188)
        Me.mskNrEndereco.Mask = "##########"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskNrEndereco.Size = New System.Drawing.Size(115, 20)
        Me.mskNrEndereco.TabIndex = 14
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(144, 117)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(271, 16)
        Me.lblNmPais.TabIndex = 26
        '
        'Label10_001
        '
        Me.Label10_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label10_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10_001.Location = New System.Drawing.Point(3, 113)
        Me.Label10_001.Name = "Label10_001"
        Me.Label10_001.Size = New System.Drawing.Size(137, 17)
        Me.Label10_001.TabIndex = 27
        Me.Label10_001.Text = "País/UF:"
        Me.Label10_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDV
        '
        Me.frmDV.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.frmDV.BackColor = System.Drawing.SystemColors.Control
        Me.frmDV.Controls.Add(Me.OptModulo10)
        Me.frmDV.Controls.Add(Me.OptModulo11)
        Me.frmDV.Controls.Add(Me.txtdsPesosCalculoDigito)
        Me.frmDV.Controls.Add(Me.chkResto)
        Me.frmDV.Controls.Add(Me.chkModuloResto)
        Me.frmDV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDV.Location = New System.Drawing.Point(13, 124)
        Me.frmDV.Name = "frmDV"
        Me.frmDV.Size = New System.Drawing.Size(534, 56)
        Me.frmDV.TabIndex = 2
        Me.frmDV.TabStop = False
        Me.frmDV.Text = "Regra do Dígito da Conta Corrente"
        '
        'OptModulo10
        '
        Me.OptModulo10.BackColor = System.Drawing.SystemColors.Control
        Me.OptModulo10.Enabled = False
        Me.OptModulo10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptModulo10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptModulo10.HelpContextID = 99921
        Me.OptModulo10.Location = New System.Drawing.Point(219, 23)
        Me.OptModulo10.Name = "OptModulo10"
        Me.OptModulo10.Size = New System.Drawing.Size(75, 18)
        Me.OptModulo10.TabIndex = 4
        Me.OptModulo10.Tag = "2"
        Me.OptModulo10.Text = "Módulo &10"
        Me.OptModulo10.UseVisualStyleBackColor = False
        '
        'OptModulo11
        '
        Me.OptModulo11.BackColor = System.Drawing.SystemColors.Control
        Me.OptModulo11.Enabled = False
        Me.OptModulo11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptModulo11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptModulo11.HelpContextID = 99921
        Me.OptModulo11.Location = New System.Drawing.Point(138, 23)
        Me.OptModulo11.Name = "OptModulo11"
        Me.OptModulo11.Size = New System.Drawing.Size(75, 18)
        Me.OptModulo11.TabIndex = 3
        Me.OptModulo11.TabStop = True
        Me.OptModulo11.Tag = "1"
        Me.OptModulo11.Text = "&Módulo 11"
        Me.OptModulo11.UseVisualStyleBackColor = False
        '
        'txtdsPesosCalculoDigito
        '
        Me.txtdsPesosCalculoDigito.Caption = "Pesos:"
        Me.txtdsPesosCalculoDigito.ConsiderNullAsZero = False
        Me.txtdsPesosCalculoDigito.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtdsPesosCalculoDigito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsPesosCalculoDigito.HelpContextID = 99904
        Me.txtdsPesosCalculoDigito.KeyPreview = True
        Me.txtdsPesosCalculoDigito.Location = New System.Drawing.Point(12, 22)
        Me.txtdsPesosCalculoDigito.Mask = "########0"
        Me.txtdsPesosCalculoDigito.Name = "txtdsPesosCalculoDigito"
        Me.txtdsPesosCalculoDigito.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.txtdsPesosCalculoDigito.Size = New System.Drawing.Size(113, 20)
        Me.txtdsPesosCalculoDigito.TabIndex = 2
        '
        'chkResto
        '
        Me.chkResto.BackColor = System.Drawing.SystemColors.Control
        Me.chkResto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResto.Enabled = False
        Me.chkResto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResto.HelpContextID = 147077
        Me.chkResto.Location = New System.Drawing.Point(432, 23)
        Me.chkResto.Name = "chkResto"
        Me.chkResto.Size = New System.Drawing.Size(86, 18)
        Me.chkResto.TabIndex = 6
        Me.chkResto.Text = "DV = Res&to"
        Me.chkResto.UseVisualStyleBackColor = False
        '
        'chkModuloResto
        '
        Me.chkModuloResto.BackColor = System.Drawing.SystemColors.Control
        Me.chkModuloResto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkModuloResto.Enabled = False
        Me.chkModuloResto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkModuloResto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkModuloResto.HelpContextID = 147077
        Me.chkModuloResto.Location = New System.Drawing.Point(300, 23)
        Me.chkModuloResto.Name = "chkModuloResto"
        Me.chkModuloResto.Size = New System.Drawing.Size(126, 18)
        Me.chkModuloResto.TabIndex = 5
        Me.chkModuloResto.Text = "DV = Mód&ulo - Resto"
        Me.chkModuloResto.UseVisualStyleBackColor = False
        '
        'cmdProximoBanco
        '
        Me.cmdProximoBanco.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoBanco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoBanco.HelpContextID = 5
        Me.cmdProximoBanco.Image = CType(resources.GetObject("cmdProximoBanco.Image"), System.Drawing.Image)
        Me.cmdProximoBanco.Location = New System.Drawing.Point(232, 44)
        Me.cmdProximoBanco.Name = "cmdProximoBanco"
        Me.cmdProximoBanco.Picture = CType(resources.GetObject("cmdProximoBanco.Picture"), System.Drawing.Image)
        Me.cmdProximoBanco.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoBanco.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoBanco.TabIndex = 24
        Me.cmdProximoBanco.TabStop = False
        Me.cmdProximoBanco.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoBanco.UseVisualStyleBackColor = False
        '
        'cmdBancoAnterior
        '
        Me.cmdBancoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBancoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBancoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBancoAnterior.HelpContextID = 4
        Me.cmdBancoAnterior.Image = CType(resources.GetObject("cmdBancoAnterior.Image"), System.Drawing.Image)
        Me.cmdBancoAnterior.Location = New System.Drawing.Point(215, 44)
        Me.cmdBancoAnterior.Name = "cmdBancoAnterior"
        Me.cmdBancoAnterior.Picture = CType(resources.GetObject("cmdBancoAnterior.Picture"), System.Drawing.Image)
        Me.cmdBancoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdBancoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBancoAnterior.TabIndex = 23
        Me.cmdBancoAnterior.TabStop = False
        Me.cmdBancoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBancoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeirobanco
        '
        Me.cmdPrimeirobanco.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeirobanco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeirobanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeirobanco.HelpContextID = 3
        Me.cmdPrimeirobanco.Image = CType(resources.GetObject("cmdPrimeirobanco.Image"), System.Drawing.Image)
        Me.cmdPrimeirobanco.Location = New System.Drawing.Point(198, 44)
        Me.cmdPrimeirobanco.Name = "cmdPrimeirobanco"
        Me.cmdPrimeirobanco.Picture = CType(resources.GetObject("cmdPrimeirobanco.Picture"), System.Drawing.Image)
        Me.cmdPrimeirobanco.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeirobanco.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeirobanco.TabIndex = 22
        Me.cmdPrimeirobanco.TabStop = False
        Me.cmdPrimeirobanco.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeirobanco.UseVisualStyleBackColor = False
        '
        'cmdUltimoBanco
        '
        Me.cmdUltimoBanco.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoBanco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoBanco.HelpContextID = 6
        Me.cmdUltimoBanco.Image = CType(resources.GetObject("cmdUltimoBanco.Image"), System.Drawing.Image)
        Me.cmdUltimoBanco.Location = New System.Drawing.Point(249, 44)
        Me.cmdUltimoBanco.Name = "cmdUltimoBanco"
        Me.cmdUltimoBanco.Picture = CType(resources.GetObject("cmdUltimoBanco.Picture"), System.Drawing.Image)
        Me.cmdUltimoBanco.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoBanco.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoBanco.TabIndex = 25
        Me.cmdUltimoBanco.TabStop = False
        Me.cmdUltimoBanco.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoBanco.UseVisualStyleBackColor = False
        '
        'mskNrBanco
        '
        Me.mskNrBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrBanco.Caption = "Número do Banco:"
        Me.mskNrBanco.ConsiderNullAsZero = False
        Me.mskNrBanco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrBanco.HelpButton = True
        Me.mskNrBanco.HelpContextID = 25010
        Me.mskNrBanco.KeyPreview = True
        Me.mskNrBanco.Location = New System.Drawing.Point(48, 44)
        Me.mskNrBanco.Mask = "000"
        Me.mskNrBanco.Name = "mskNrBanco"
        Me.mskNrBanco.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskNrBanco.Size = New System.Drawing.Size(150, 20)
        Me.mskNrBanco.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(561, 39)
        Me.sbbButtonBar.TabIndex = 29
        '
        'txtNmBanco
        '
        Me.txtNmBanco.Caption = "Nome:"
        Me.txtNmBanco.ConsiderNullAsZero = False
        Me.txtNmBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmBanco.HelpContextID = 25020
        Me.txtNmBanco.KeyPreview = True
        Me.txtNmBanco.Location = New System.Drawing.Point(108, 69)
        Me.txtNmBanco.MaxLength = 30
        Me.txtNmBanco.Name = "txtNmBanco"
        Me.txtNmBanco.Size = New System.Drawing.Size(439, 20)
        Me.txtNmBanco.TabIndex = 1
        '
        'cboInBanco
        '
        Me.cboInBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInBanco.Location = New System.Drawing.Point(148, 95)
        Me.cboInBanco.Name = "cboInBanco"
        Me.cboInBanco.Size = New System.Drawing.Size(399, 21)
        Me.cboInBanco.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboInBanco.TabIndex = 2
        '
        'label1_006
        '
        Me.label1_006.BackColor = System.Drawing.SystemColors.Control
        Me.label1_006.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_006.Location = New System.Drawing.Point(25, 99)
        Me.label1_006.Name = "label1_006"
        Me.label1_006.Size = New System.Drawing.Size(122, 13)
        Me.label1_006.TabIndex = 46
        Me.label1_006.Text = "Banco de referência:"
        Me.label1_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmBanco
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(561, 460)
        Me.Controls.Add(Me.cboInBanco)
        Me.Controls.Add(Me.label1_006)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frmDV)
        Me.Controls.Add(Me.cmdProximoBanco)
        Me.Controls.Add(Me.cmdBancoAnterior)
        Me.Controls.Add(Me.cmdPrimeirobanco)
        Me.Controls.Add(Me.cmdUltimoBanco)
        Me.Controls.Add(Me.mskNrBanco)
        Me.Controls.Add(Me.txtNmBanco)
        Me.HelpContextID = 25000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(279, 359)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBanco"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Banco"
        Me.Frame1.ResumeLayout(False)
        CType(Me.MskNrAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDgAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmDV.ResumeLayout(False)
        CType(Me.txtdsPesosCalculoDigito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents MskNrAgencia As SUControls.SUMask
    Public WithEvents txtNmAgencia As SUControls.SUMask
    Public WithEvents txtDsComplemento As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents mskCdCep As SUControls.SUMask
    Public WithEvents cmdProximaAgencia As SUControls.SUFocusButton
    Public WithEvents cmdAgenciaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraAgencia As SUControls.SUFocusButton
    Public WithEvents cmdUltimaAgencia As SUControls.SUFocusButton
    Public WithEvents txtDgAgencia As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents mskcdMunicipio As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label10_001 As SUControls.SULabel
    Public WithEvents frmDV As SUControls.SUFrame
    Public WithEvents OptModulo10 As SUControls.SUOptionButton
    Public WithEvents OptModulo11 As SUControls.SUOptionButton
    Public WithEvents txtdsPesosCalculoDigito As SUControls.SUMask
    Public WithEvents chkResto As SUControls.SUCheckBox
    Public WithEvents chkModuloResto As SUControls.SUCheckBox
    Public WithEvents cmdProximoBanco As SUControls.SUFocusButton
    Public WithEvents cmdBancoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeirobanco As SUControls.SUFocusButton
    Public WithEvents cmdUltimoBanco As SUControls.SUFocusButton
    Public WithEvents mskNrBanco As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNmBanco As SUControls.SUMask
    Public WithEvents cboInBanco As SUControls.SUComboBox
    Public WithEvents label1_006 As SUControls.SULabel
End Class
