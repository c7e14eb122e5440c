<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSindicato
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSindicato))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ChkInSindicatoEmpresa = New SUControls.SUCheckBox()
        Me.mskDtBaseCategoria = New SUControls.SUMask()
        Me.mskCdSindicatoHomologanet = New SUControls.SUMask()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.mskCdBairro = New SUControls.SUMask()
        Me.mskCdMunicipio = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.mskNrCGC = New SUControls.SUMask()
        Me.mskCdCep = New SUControls.SUMask()
        Me.txtDsEndereco = New SUControls.SUMask()
        Me.txtDsComplemento = New SUControls.SUMask()
        Me.cmdProximoSindicato = New SUControls.SUFocusButton()
        Me.cmdSindicatoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroSindicato = New SUControls.SUFocusButton()
        Me.cmdUltimoSindicato = New SUControls.SUFocusButton()
        Me.mskCdSindicato = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsSindicato = New SUControls.SUMask()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        CType(Me.mskDtBaseCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdSindicatoHomologanet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCGC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdSindicato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsSindicato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChkInSindicatoEmpresa
        '
        Me.ChkInSindicatoEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInSindicatoEmpresa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkInSindicatoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInSindicatoEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInSindicatoEmpresa.HelpContextID = 23000
        Me.ChkInSindicatoEmpresa.Location = New System.Drawing.Point(16, 337)
        Me.ChkInSindicatoEmpresa.Name = "ChkInSindicatoEmpresa"
        Me.ChkInSindicatoEmpresa.Size = New System.Drawing.Size(175, 18)
        Me.ChkInSindicatoEmpresa.TabIndex = 21
        Me.ChkInSindicatoEmpresa.Text = "Sindicato Padrão da E&mpresa:"
        Me.ChkInSindicatoEmpresa.UseVisualStyleBackColor = False
        '
        'mskDtBaseCategoria
        '
        Me.mskDtBaseCategoria.Caption = "Data Base da Categoria Sindical:"
        Me.mskDtBaseCategoria.ConsiderNullAsZero = False
        Me.mskDtBaseCategoria.DataType = SUControls.SUMaskDataType.ddmm
        Me.mskDtBaseCategoria.DisableCaptionDescription = False
        Me.mskDtBaseCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtBaseCategoria.HelpContextID = 23000
        Me.mskDtBaseCategoria.KeyPreview = True
        Me.mskDtBaseCategoria.Location = New System.Drawing.Point(13, 312)
        Me.mskDtBaseCategoria.Mask = "DD/MM"
        Me.mskDtBaseCategoria.Name = "mskDtBaseCategoria"
        Me.mskDtBaseCategoria.Size = New System.Drawing.Size(218, 20)
        Me.mskDtBaseCategoria.TabIndex = 20
        '
        'mskCdSindicatoHomologanet
        '
        Me.mskCdSindicatoHomologanet.Caption = "Código do Sindicato:"
        Me.mskCdSindicatoHomologanet.ConsiderNullAsZero = False
        Me.mskCdSindicatoHomologanet.DisableCaptionDescription = False
        Me.mskCdSindicatoHomologanet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdSindicatoHomologanet.HelpContextID = 23000
        Me.mskCdSindicatoHomologanet.KeyPreview = True
        Me.mskCdSindicatoHomologanet.Location = New System.Drawing.Point(69, 287)
        Me.mskCdSindicatoHomologanet.MaxLength = 15
        Me.mskCdSindicatoHomologanet.Name = "mskCdSindicatoHomologanet"
        Me.mskCdSindicatoHomologanet.Size = New System.Drawing.Size(277, 20)
        Me.mskCdSindicatoHomologanet.TabIndex = 19
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrEndereco.Caption = "Número:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Integers
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.HelpContextID = 23000
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(352, 188)
        Me.mskNrEndereco.Mask = "########0"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrEndereco.Size = New System.Drawing.Size(139, 20)
        Me.mskNrEndereco.TabIndex = 6
        '
        'mskCdBairro
        '
        Me.mskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdBairro.Caption = "Bairro:"
        Me.mskCdBairro.ConsiderNullAsZero = False
        Me.mskCdBairro.DataType = SUControls.SUMaskDataType.Integers
        Me.mskCdBairro.DescriptionLength = 22
        Me.mskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBairro.HelpButton = True
        Me.mskCdBairro.HelpContextID = 23000
        Me.mskCdBairro.KeyPreview = True
        Me.mskCdBairro.Location = New System.Drawing.Point(137, 212)
        Me.mskCdBairro.Mask = "####0"
        Me.mskCdBairro.Name = "mskCdBairro"
        Me.mskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdBairro.Size = New System.Drawing.Size(354, 20)
        Me.mskCdBairro.TabIndex = 7
        '
        'mskCdMunicipio
        '
        Me.mskCdMunicipio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdMunicipio.Caption = "Cidade:"
        Me.mskCdMunicipio.ConsiderNullAsZero = False
        Me.mskCdMunicipio.DescriptionLength = 20
        Me.mskCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMunicipio.HelpButton = True
        Me.mskCdMunicipio.HelpContextID = 23000
        Me.mskCdMunicipio.KeyPreview = True
        Me.mskCdMunicipio.Location = New System.Drawing.Point(133, 95)
        Me.mskCdMunicipio.MaxLength = 5
        Me.mskCdMunicipio.Name = "mskCdMunicipio"
        Me.mskCdMunicipio.Size = New System.Drawing.Size(358, 20)
        Me.mskCdMunicipio.TabIndex = 2
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Integers
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.HelpContextID = 23000
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(109, 140)
        Me.mskCdLogradouro.Mask = "#####0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdLogradouro.Size = New System.Drawing.Size(137, 20)
        Me.mskCdLogradouro.TabIndex = 3
        '
        'mskNrCGC
        '
        Me.mskNrCGC.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrCGC.Caption = "Número do CNPJ:"
        Me.mskNrCGC.ConsiderNullAsZero = False
        Me.mskNrCGC.DataType = SUControls.SUMaskDataType.Integers
        Me.mskNrCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCGC.HelpContextID = 23000
        Me.mskNrCGC.KeyPreview = True
        Me.mskNrCGC.Location = New System.Drawing.Point(81, 262)
        Me.mskNrCGC.Mask = "000000000/0000-00"
        Me.mskNrCGC.Name = "mskNrCGC"
        Me.mskNrCGC.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCGC.Size = New System.Drawing.Size(265, 20)
        Me.mskNrCGC.TabIndex = 9
        Me.mskNrCGC.ThousandDelimiter = True
        '
        'mskCdCep
        '
        Me.mskCdCep.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdCep.Caption = "CEP:"
        Me.mskCdCep.ConsiderNullAsZero = False
        Me.mskCdCep.DataType = SUControls.SUMaskDataType.Integers
        Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCep.HelpContextID = 23000
        Me.mskCdCep.KeyPreview = True
        Me.mskCdCep.Location = New System.Drawing.Point(145, 237)
        Me.mskCdCep.Mask = "00000-000"
        Me.mskCdCep.Name = "mskCdCep"
        Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdCep.Size = New System.Drawing.Size(91, 20)
        Me.mskCdCep.TabIndex = 8
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.HelpContextID = 23000
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(117, 166)
        Me.txtDsEndereco.MaxLength = 30
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(374, 20)
        Me.txtDsEndereco.TabIndex = 4
        '
        'txtDsComplemento
        '
        Me.txtDsComplemento.Caption = "Complemento:"
        Me.txtDsComplemento.ConsiderNullAsZero = False
        Me.txtDsComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsComplemento.HelpContextID = 23000
        Me.txtDsComplemento.KeyPreview = True
        Me.txtDsComplemento.Location = New System.Drawing.Point(101, 188)
        Me.txtDsComplemento.MaxLength = 20
        Me.txtDsComplemento.Name = "txtDsComplemento"
        Me.txtDsComplemento.Size = New System.Drawing.Size(245, 20)
        Me.txtDsComplemento.TabIndex = 5
        '
        'cmdProximoSindicato
        '
        Me.cmdProximoSindicato.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoSindicato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoSindicato.Image = CType(resources.GetObject("cmdProximoSindicato.Image"), System.Drawing.Image)
        Me.cmdProximoSindicato.Location = New System.Drawing.Point(261, 47)
        Me.cmdProximoSindicato.Name = "cmdProximoSindicato"
        Me.cmdProximoSindicato.Picture = CType(resources.GetObject("cmdProximoSindicato.Picture"), System.Drawing.Image)
        Me.cmdProximoSindicato.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoSindicato.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoSindicato.TabIndex = 10
        Me.cmdProximoSindicato.TabStop = False
        Me.cmdProximoSindicato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoSindicato.UseVisualStyleBackColor = False
        '
        'cmdSindicatoAnterior
        '
        Me.cmdSindicatoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSindicatoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSindicatoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSindicatoAnterior.Image = CType(resources.GetObject("cmdSindicatoAnterior.Image"), System.Drawing.Image)
        Me.cmdSindicatoAnterior.Location = New System.Drawing.Point(244, 47)
        Me.cmdSindicatoAnterior.Name = "cmdSindicatoAnterior"
        Me.cmdSindicatoAnterior.Picture = CType(resources.GetObject("cmdSindicatoAnterior.Picture"), System.Drawing.Image)
        Me.cmdSindicatoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdSindicatoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdSindicatoAnterior.TabIndex = 18
        Me.cmdSindicatoAnterior.TabStop = False
        Me.cmdSindicatoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSindicatoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroSindicato
        '
        Me.cmdPrimeiroSindicato.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroSindicato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroSindicato.Image = CType(resources.GetObject("cmdPrimeiroSindicato.Image"), System.Drawing.Image)
        Me.cmdPrimeiroSindicato.Location = New System.Drawing.Point(227, 47)
        Me.cmdPrimeiroSindicato.Name = "cmdPrimeiroSindicato"
        Me.cmdPrimeiroSindicato.Picture = CType(resources.GetObject("cmdPrimeiroSindicato.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroSindicato.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroSindicato.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroSindicato.TabIndex = 17
        Me.cmdPrimeiroSindicato.TabStop = False
        Me.cmdPrimeiroSindicato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroSindicato.UseVisualStyleBackColor = False
        '
        'cmdUltimoSindicato
        '
        Me.cmdUltimoSindicato.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoSindicato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoSindicato.Image = CType(resources.GetObject("cmdUltimoSindicato.Image"), System.Drawing.Image)
        Me.cmdUltimoSindicato.Location = New System.Drawing.Point(278, 47)
        Me.cmdUltimoSindicato.Name = "cmdUltimoSindicato"
        Me.cmdUltimoSindicato.Picture = CType(resources.GetObject("cmdUltimoSindicato.Picture"), System.Drawing.Image)
        Me.cmdUltimoSindicato.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoSindicato.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoSindicato.TabIndex = 11
        Me.cmdUltimoSindicato.TabStop = False
        Me.cmdUltimoSindicato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoSindicato.UseVisualStyleBackColor = False
        '
        'mskCdSindicato
        '
        Me.mskCdSindicato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdSindicato.Caption = "Código:"
        Me.mskCdSindicato.ConsiderNullAsZero = False
        Me.mskCdSindicato.DataType = SUControls.SUMaskDataType.Integers
        Me.mskCdSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdSindicato.HelpButton = True
        Me.mskCdSindicato.HelpContextID = 23000
        Me.mskCdSindicato.KeyPreview = True
        Me.mskCdSindicato.Location = New System.Drawing.Point(133, 47)
        Me.mskCdSindicato.Mask = "##0"
        Me.mskCdSindicato.Name = "mskCdSindicato"
        Me.mskCdSindicato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdSindicato.Size = New System.Drawing.Size(96, 20)
        Me.mskCdSindicato.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(505, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'txtDsSindicato
        '
        Me.txtDsSindicato.Caption = "Nome:"
        Me.txtDsSindicato.ConsiderNullAsZero = False
        Me.txtDsSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsSindicato.HelpContextID = 23000
        Me.txtDsSindicato.KeyPreview = True
        Me.txtDsSindicato.Location = New System.Drawing.Point(137, 71)
        Me.txtDsSindicato.MaxLength = 30
        Me.txtDsSindicato.Name = "txtDsSindicato"
        Me.txtDsSindicato.Size = New System.Drawing.Size(289, 20)
        Me.txtDsSindicato.TabIndex = 1
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(177, 118)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(314, 18)
        Me.lblNmPais.TabIndex = 13
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(32, 119)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(137, 17)
        Me.Label3_000.TabIndex = 14
        Me.Label3_000.Text = "País/UF:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSindicato
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(505, 363)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ChkInSindicatoEmpresa)
        Me.Controls.Add(Me.mskDtBaseCategoria)
        Me.Controls.Add(Me.mskCdSindicatoHomologanet)
        Me.Controls.Add(Me.mskNrEndereco)
        Me.Controls.Add(Me.mskCdBairro)
        Me.Controls.Add(Me.mskCdMunicipio)
        Me.Controls.Add(Me.mskCdLogradouro)
        Me.Controls.Add(Me.mskNrCGC)
        Me.Controls.Add(Me.mskCdCep)
        Me.Controls.Add(Me.txtDsEndereco)
        Me.Controls.Add(Me.txtDsComplemento)
        Me.Controls.Add(Me.cmdProximoSindicato)
        Me.Controls.Add(Me.cmdSindicatoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroSindicato)
        Me.Controls.Add(Me.cmdUltimoSindicato)
        Me.Controls.Add(Me.mskCdSindicato)
        Me.Controls.Add(Me.txtDsSindicato)
        Me.Controls.Add(Me.lblNmPais)
        Me.Controls.Add(Me.Label3_000)
        Me.HelpContextID = 23000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(255, 352)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSindicato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sindicato"
        CType(Me.mskDtBaseCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdSindicatoHomologanet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCGC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdSindicato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsSindicato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ChkInSindicatoEmpresa As SUControls.SUCheckBox
    Public WithEvents mskDtBaseCategoria As SUControls.SUMask
    Public WithEvents mskCdSindicatoHomologanet As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents mskCdBairro As SUControls.SUMask
    Public WithEvents mskCdMunicipio As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents mskNrCGC As SUControls.SUMask
    Public WithEvents mskCdCep As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents txtDsComplemento As SUControls.SUMask
    Public WithEvents cmdProximoSindicato As SUControls.SUFocusButton
    Public WithEvents cmdSindicatoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroSindicato As SUControls.SUFocusButton
    Public WithEvents cmdUltimoSindicato As SUControls.SUFocusButton
    Public WithEvents mskCdSindicato As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsSindicato As SUControls.SUMask
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
End Class
