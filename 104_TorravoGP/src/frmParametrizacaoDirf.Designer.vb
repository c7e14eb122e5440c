<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoDirf
    Inherits Torravo.GP.frmBase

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
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrizacaoDirf))
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picDados = New SUControls.SUPictureBox()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.chkFundacaoPublicaDireitoPrivado = New SUControls.SUCheckBox()
        Me.mskcdEtiqueta = New SUControls.SUMask()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.mskdtAnoBase = New SUControls.SUMask()
        Me.mskNatureza = New SUControls.SUMask()
        Me.mskNrCpf = New SUControls.SUMask()
        Me.lbldsEtiqueta = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picAgrupamento = New SUControls.SUPictureBox()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.tgrEmpresas = New SUControls.SUGrid()
        Me.lblnmEmpresaAgrupa = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picValores = New SUControls.SUPictureBox()
        Me.tgrVerbas = New SUControls.SUGrid()
        Me.tgrTopico = New SUControls.SUGrid()
        Me.cmdUltimaColuna = New SUControls.SUFocusButton()
        Me.cmdPrimeiraColuna = New SUControls.SUFocusButton()
        Me.cmdColunaAnterior = New SUControls.SUFocusButton()
        Me.cmdProximaColuna = New SUControls.SUFocusButton()
        Me.txtnrColuna = New SUControls.SUMask()
        Me.txtdsColuna = New SUControls.SUMask()
        Me.cboTipoValor = New SUControls.SUComboBox()
        Me.Label7 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picTabs.SuspendLayout
        Me.picTabs_TabPage0.SuspendLayout
        CType(Me.picDados,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picDados.SuspendLayout
        CType(Me.mskcdEtiqueta,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskCdFormatacao,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskdtAnoBase,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskNatureza,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskNrCpf,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picTabs_TabPage1.SuspendLayout
        CType(Me.picAgrupamento,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picAgrupamento.SuspendLayout
        CType(Me.tgrEmpresas,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picTabs_TabPage2.SuspendLayout
        CType(Me.picValores,System.ComponentModel.ISupportInitialize).BeginInit
        Me.picValores.SuspendLayout
        CType(Me.tgrVerbas,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.tgrTopico,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtnrColuna,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtdsColuna,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 36)
        Me.picTabs.Multiline = true
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = true
        Me.picTabs.Size = New System.Drawing.Size(559, 316)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0,Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 24
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = false
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picDados)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(551, 288)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Dados Gerais"
        '
        'picDados
        '
        Me.picDados.BackColor = System.Drawing.SystemColors.Control
        Me.picDados.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6Fixed
        Me.picDados.Controls.Add(Me.SuTabAssist1)
        Me.picDados.Controls.Add(Me.chkFundacaoPublicaDireitoPrivado)
        Me.picDados.Controls.Add(Me.mskcdEtiqueta)
        Me.picDados.Controls.Add(Me.mskCdFormatacao)
        Me.picDados.Controls.Add(Me.mskdtAnoBase)
        Me.picDados.Controls.Add(Me.mskNatureza)
        Me.picDados.Controls.Add(Me.mskNrCpf)
        Me.picDados.Controls.Add(Me.lbldsEtiqueta)
        Me.picDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picDados.ForeColor = System.Drawing.SystemColors.Control
        Me.picDados.Location = New System.Drawing.Point(4, 4)
        Me.picDados.Name = "picDados"
        Me.picDados.ScaleHeight = 4416.487!
        Me.picDados.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picDados.ScaleWidth = 8203.792!
        Me.picDados.Size = New System.Drawing.Size(551, 284)
        Me.picDados.TabIndex = 0
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(403, 253)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 6
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(0,Short)
        '
        'chkFundacaoPublicaDireitoPrivado
        '
        Me.chkFundacaoPublicaDireitoPrivado.BackColor = System.Drawing.SystemColors.Control
        Me.chkFundacaoPublicaDireitoPrivado.Enabled = false
        Me.chkFundacaoPublicaDireitoPrivado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkFundacaoPublicaDireitoPrivado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFundacaoPublicaDireitoPrivado.Location = New System.Drawing.Point(52, 96)
        Me.chkFundacaoPublicaDireitoPrivado.Name = "chkFundacaoPublicaDireitoPrivado"
        Me.chkFundacaoPublicaDireitoPrivado.Size = New System.Drawing.Size(499, 25)
        Me.chkFundacaoPublicaDireitoPrivado.TabIndex = 2
        Me.chkFundacaoPublicaDireitoPrivado.Text = "Fundação Pública de Direito Privado, instituída pela União, Estados, Municípios o"& _ 
    "u Distrito Federal"
        Me.chkFundacaoPublicaDireitoPrivado.UseVisualStyleBackColor = false
        '
        'mskcdEtiqueta
        '
        Me.mskcdEtiqueta.Caption = "Código da Etiqueta:"
        Me.mskcdEtiqueta.ConsiderNullAsZero = false
        Me.mskcdEtiqueta.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdEtiqueta.DescriptionLength = 25
        Me.mskcdEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdEtiqueta.HelpButton = true
        Me.mskcdEtiqueta.KeyPreview = true
        Me.mskcdEtiqueta.Location = New System.Drawing.Point(104, 155)
        Me.mskcdEtiqueta.Mask = "##0"
        Me.mskcdEtiqueta.Name = "mskcdEtiqueta"
        Me.mskcdEtiqueta.Scrollbars = SUControls.SUMaskScrollbars.TAB
        Me.mskcdEtiqueta.Size = New System.Drawing.Size(433, 20)
        Me.mskcdEtiqueta.TabIndex = 4
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Caption = "Código do Formato:"
        Me.mskCdFormatacao.ConsiderNullAsZero = false
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdFormatacao.DescriptionLength = 25
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskCdFormatacao.HelpButton = true
        Me.mskCdFormatacao.KeyPreview = true
        Me.mskCdFormatacao.Location = New System.Drawing.Point(108, 184)
        Me.mskCdFormatacao.Mask = "##0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.TAB
        Me.mskCdFormatacao.Size = New System.Drawing.Size(428, 20)
        Me.mskCdFormatacao.TabIndex = 5
        '
        'mskdtAnoBase
        '
        Me.mskdtAnoBase.Caption = "Ano Base:"
        Me.mskdtAnoBase.ConsiderNullAsZero = false
        Me.mskdtAnoBase.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskdtAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskdtAnoBase.KeyPreview = true
        Me.mskdtAnoBase.Location = New System.Drawing.Point(148, 45)
        Me.mskdtAnoBase.Mask = "####"
        Me.mskdtAnoBase.Name = "mskdtAnoBase"
        Me.mskdtAnoBase.Scrollbars = SUControls.SUMaskScrollbars.TAB
        Me.mskdtAnoBase.Size = New System.Drawing.Size(101, 20)
        Me.mskdtAnoBase.TabIndex = 0
        '
        'mskNatureza
        '
        Me.mskNatureza.Caption = "Natureza do Declarante:"
        Me.mskNatureza.ConsiderNullAsZero = false
        Me.mskNatureza.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskNatureza.KeyPreview = true
        Me.mskNatureza.Location = New System.Drawing.Point(84, 72)
        Me.mskNatureza.Mask = "#0"
        Me.mskNatureza.Name = "mskNatureza"
        Me.mskNatureza.Scrollbars = SUControls.SUMaskScrollbars.TAB
        Me.mskNatureza.Size = New System.Drawing.Size(149, 20)
        Me.mskNatureza.TabIndex = 1
        '
        'mskNrCpf
        '
        Me.mskNrCpf.Caption = "CPF do Responsável do CNPJ:"
        Me.mskNrCpf.ConsiderNullAsZero = false
        Me.mskNrCpf.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskNrCpf.KeyPreview = true
        Me.mskNrCpf.Location = New System.Drawing.Point(52, 126)
        Me.mskNrCpf.Mask = "###.###.###-##"
        Me.mskNrCpf.Name = "mskNrCpf"
        Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.TAB
        Me.mskNrCpf.Size = New System.Drawing.Size(264, 20)
        Me.mskNrCpf.TabIndex = 3
        '
        'lbldsEtiqueta
        '
        Me.lbldsEtiqueta.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbldsEtiqueta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsEtiqueta.Location = New System.Drawing.Point(332, 136)
        Me.lbldsEtiqueta.Name = "lbldsEtiqueta"
        Me.lbldsEtiqueta.Size = New System.Drawing.Size(256, 25)
        Me.lbldsEtiqueta.TabIndex = 10
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picAgrupamento)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(551, 288)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Empresas Agrupadas"
        '
        'picAgrupamento
        '
        Me.picAgrupamento.BackColor = System.Drawing.SystemColors.Control
        Me.picAgrupamento.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6Fixed
        Me.picAgrupamento.Controls.Add(Me.SuTabAssist2)
        Me.picAgrupamento.Controls.Add(Me.tgrEmpresas)
        Me.picAgrupamento.Controls.Add(Me.lblnmEmpresaAgrupa)
        Me.picAgrupamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picAgrupamento.ForeColor = System.Drawing.SystemColors.Control
        Me.picAgrupamento.Location = New System.Drawing.Point(4, 4)
        Me.picAgrupamento.Name = "picAgrupamento"
        Me.picAgrupamento.ScaleHeight = 4448.257!
        Me.picAgrupamento.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAgrupamento.ScaleWidth = 8203.792!
        Me.picAgrupamento.Size = New System.Drawing.Size(551, 286)
        Me.picAgrupamento.TabIndex = 7
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(408, 257)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist2.TabIndex = 8
        Me.SuTabAssist2.TabObject = "picTabs"
        Me.SuTabAssist2.TabPage = CType(1,Short)
        '
        'tgrEmpresas
        '
        Me.tgrEmpresas.AutoRedraw = true
        Me.tgrEmpresas.Editable = true
        Me.tgrEmpresas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrEmpresas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tgrEmpresas.KeyPreview = true
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.CENTER
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = true
        SUGridColumn3.Field = "cdEmpresa"
        SUGridColumn3.Header = "Empresa"
        SUGridColumn3.LeaveIfEmpty = true
        SUGridColumn3.LeaveIfZero = true
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Required = true
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 12
        SUGridColumn3.ZeroIsValid = false
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.LEFT
        SUGridColumn4.Field = "nmEmpresa"
        SUGridColumn4.Header = "Razão Social"
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 40
        SUGridColumn4.ZeroIsValid = false
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.tgrEmpresas.Layouts.Add(SUGridLayout2)
        Me.tgrEmpresas.LineInsertType = SUControls.SUGridLineInsertType.DOWN
        Me.tgrEmpresas.Location = New System.Drawing.Point(70, 30)
        Me.tgrEmpresas.Name = "tgrEmpresas"
        Me.tgrEmpresas.Size = New System.Drawing.Size(441, 214)
        Me.tgrEmpresas.TabIndex = 7
        '
        'lblnmEmpresaAgrupa
        '
        Me.lblnmEmpresaAgrupa.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmEmpresaAgrupa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblnmEmpresaAgrupa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmEmpresaAgrupa.Location = New System.Drawing.Point(200, 67)
        Me.lblnmEmpresaAgrupa.Name = "lblnmEmpresaAgrupa"
        Me.lblnmEmpresaAgrupa.Size = New System.Drawing.Size(311, 24)
        Me.lblnmEmpresaAgrupa.TabIndex = 21
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picValores)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(551, 288)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Valores"
        '
        'picValores
        '
        Me.picValores.AutoRedraw = true
        Me.picValores.BackColor = System.Drawing.SystemColors.Control
        Me.picValores.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6Fixed
        Me.picValores.Controls.Add(Me.tgrVerbas)
        Me.picValores.Controls.Add(Me.tgrTopico)
        Me.picValores.Controls.Add(Me.cmdUltimaColuna)
        Me.picValores.Controls.Add(Me.cmdPrimeiraColuna)
        Me.picValores.Controls.Add(Me.cmdColunaAnterior)
        Me.picValores.Controls.Add(Me.cmdProximaColuna)
        Me.picValores.Controls.Add(Me.txtnrColuna)
        Me.picValores.Controls.Add(Me.txtdsColuna)
        Me.picValores.Controls.Add(Me.cboTipoValor)
        Me.picValores.Controls.Add(Me.Label7)
        Me.picValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picValores.ForeColor = System.Drawing.SystemColors.Control
        Me.picValores.Location = New System.Drawing.Point(4, 4)
        Me.picValores.Name = "picValores"
        Me.picValores.ScaleHeight = 4448.257!
        Me.picValores.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picValores.ScaleWidth = 8218.846!
        Me.picValores.Size = New System.Drawing.Size(552, 286)
        Me.picValores.TabIndex = 8
        '
        'tgrVerbas
        '
        Me.tgrVerbas.AutoRedraw = true
        Me.tgrVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tgrVerbas.KeyPreview = true
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.LEFT
        SUGridColumn1.Header = "Verbas"
        SUGridColumn1.Length = 4
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 29
        SUGridColumn1.ZeroIsValid = false
        SUGridColumn2.Header = "(+/-)"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 1
        SUGridColumn2.ZeroIsValid = false
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrVerbas.Layouts.Add(SUGridLayout1)
        Me.tgrVerbas.LineInsertType = SUControls.SUGridLineInsertType.DOWN
        Me.tgrVerbas.Location = New System.Drawing.Point(335, 70)
        Me.tgrVerbas.Name = "tgrVerbas"
        Me.tgrVerbas.RemoveEmptyRowOnExit = true
        Me.tgrVerbas.Size = New System.Drawing.Size(216, 196)
        Me.tgrVerbas.TabIndex = 17
        Me.tgrVerbas.TabStop = false
        '
        'tgrTopico
        '
        Me.tgrTopico.AutoRedraw = true
        Me.tgrTopico.Editable = true
        Me.tgrTopico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.tgrTopico.KeyPreview = true
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.CENTER
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn5.Editable = true
        SUGridColumn5.Header = "Tópico/Subtópico"
        SUGridColumn5.LeaveIfEmpty = true
        SUGridColumn5.LeaveIfZero = true
        SUGridColumn5.Mask = "00-00"
        SUGridColumn5.Required = true
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 17
        SUGridColumn5.ZeroIsValid = false
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.LEFT
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.NONE
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 20
        SUGridColumn6.ZeroIsValid = false
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridLayout3.Columns.Add(SUGridColumn6)
        Me.tgrTopico.Layouts.Add(SUGridLayout3)
        Me.tgrTopico.LineInsertType = SUControls.SUGridLineInsertType.DOWN
        Me.tgrTopico.Location = New System.Drawing.Point(5, 70)
        Me.tgrTopico.Name = "tgrTopico"
        Me.tgrTopico.Size = New System.Drawing.Size(331, 196)
        Me.tgrTopico.TabIndex = 16
        '
        'cmdUltimaColuna
        '
        Me.cmdUltimaColuna.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaColuna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdUltimaColuna.HelpContextID = 172024
        Me.cmdUltimaColuna.Image = CType(resources.GetObject("cmdUltimaColuna.Image"),System.Drawing.Image)
        Me.cmdUltimaColuna.Location = New System.Drawing.Point(244, 27)
        Me.cmdUltimaColuna.Name = "cmdUltimaColuna"
        Me.cmdUltimaColuna.Picture = CType(resources.GetObject("cmdUltimaColuna.Picture"),System.Drawing.Image)
        Me.cmdUltimaColuna.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaColuna.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaColuna.TabIndex = 14
        Me.cmdUltimaColuna.TabStop = false
        Me.cmdUltimaColuna.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaColuna.UseVisualStyleBackColor = false
        '
        'cmdPrimeiraColuna
        '
        Me.cmdPrimeiraColuna.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraColuna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdPrimeiraColuna.HelpContextID = 172025
        Me.cmdPrimeiraColuna.Image = CType(resources.GetObject("cmdPrimeiraColuna.Image"),System.Drawing.Image)
        Me.cmdPrimeiraColuna.Location = New System.Drawing.Point(197, 27)
        Me.cmdPrimeiraColuna.Name = "cmdPrimeiraColuna"
        Me.cmdPrimeiraColuna.Picture = CType(resources.GetObject("cmdPrimeiraColuna.Picture"),System.Drawing.Image)
        Me.cmdPrimeiraColuna.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraColuna.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraColuna.TabIndex = 11
        Me.cmdPrimeiraColuna.TabStop = false
        Me.cmdPrimeiraColuna.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraColuna.UseVisualStyleBackColor = false
        '
        'cmdColunaAnterior
        '
        Me.cmdColunaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdColunaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdColunaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdColunaAnterior.HelpContextID = 172026
        Me.cmdColunaAnterior.Image = CType(resources.GetObject("cmdColunaAnterior.Image"),System.Drawing.Image)
        Me.cmdColunaAnterior.Location = New System.Drawing.Point(213, 27)
        Me.cmdColunaAnterior.Name = "cmdColunaAnterior"
        Me.cmdColunaAnterior.Picture = CType(resources.GetObject("cmdColunaAnterior.Picture"),System.Drawing.Image)
        Me.cmdColunaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdColunaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdColunaAnterior.TabIndex = 12
        Me.cmdColunaAnterior.TabStop = false
        Me.cmdColunaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdColunaAnterior.UseVisualStyleBackColor = false
        '
        'cmdProximaColuna
        '
        Me.cmdProximaColuna.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaColuna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdProximaColuna.HelpContextID = 172027
        Me.cmdProximaColuna.Image = CType(resources.GetObject("cmdProximaColuna.Image"),System.Drawing.Image)
        Me.cmdProximaColuna.Location = New System.Drawing.Point(228, 27)
        Me.cmdProximaColuna.Name = "cmdProximaColuna"
        Me.cmdProximaColuna.Picture = CType(resources.GetObject("cmdProximaColuna.Picture"),System.Drawing.Image)
        Me.cmdProximaColuna.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaColuna.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaColuna.TabIndex = 13
        Me.cmdProximaColuna.TabStop = false
        Me.cmdProximaColuna.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaColuna.UseVisualStyleBackColor = false
        '
        'txtnrColuna
        '
        Me.txtnrColuna.Caption = "Coluna:"
        Me.txtnrColuna.ConsiderNullAsZero = false
        Me.txtnrColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtnrColuna.HelpButton = true
        Me.txtnrColuna.KeyPreview = true
        Me.txtnrColuna.Location = New System.Drawing.Point(76, 27)
        Me.txtnrColuna.MaxLength = 5
        Me.txtnrColuna.Name = "txtnrColuna"
        Me.txtnrColuna.Size = New System.Drawing.Size(122, 20)
        Me.txtnrColuna.TabIndex = 9
        '
        'txtdsColuna
        '
        Me.txtdsColuna.Caption = "Descrição:"
        Me.txtdsColuna.ConsiderNullAsZero = false
        Me.txtdsColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtdsColuna.KeyPreview = true
        Me.txtdsColuna.Location = New System.Drawing.Point(60, 49)
        Me.txtdsColuna.MaxLength = 30
        Me.txtdsColuna.Name = "txtdsColuna"
        Me.txtdsColuna.Size = New System.Drawing.Size(431, 20)
        Me.txtdsColuna.TabIndex = 15
        '
        'cboTipoValor
        '
        Me.cboTipoValor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboTipoValor.HelpContextID = 172034
        Me.cboTipoValor.Location = New System.Drawing.Point(120, 4)
        Me.cboTipoValor.Name = "cboTipoValor"
        Me.cboTipoValor.Size = New System.Drawing.Size(123, 21)
        Me.cboTipoValor.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoValor.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(39, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 15)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Tipo de Valor:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton6.AccessKey = "G"
        SUButtonBarButton6.Default = true
        SUButtonBarButton6.Enabled = false
        SUButtonBarButton6.Text = "Grava"
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = false
        SUButtonBarButton5.Default = true
        SUButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(572, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'frmParametrizacaoDirf
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(572, 355)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 172020
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(131, 135)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmParametrizacaoDirf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização da DIRF"
        CType(Me.picTabs,System.ComponentModel.ISupportInitialize).EndInit
        Me.picTabs.ResumeLayout(false)
        Me.picTabs_TabPage0.ResumeLayout(false)
        CType(Me.picDados,System.ComponentModel.ISupportInitialize).EndInit
        Me.picDados.ResumeLayout(false)
        CType(Me.mskcdEtiqueta,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskCdFormatacao,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskdtAnoBase,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskNatureza,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskNrCpf,System.ComponentModel.ISupportInitialize).EndInit
        Me.picTabs_TabPage1.ResumeLayout(false)
        CType(Me.picAgrupamento,System.ComponentModel.ISupportInitialize).EndInit
        Me.picAgrupamento.ResumeLayout(false)
        CType(Me.tgrEmpresas,System.ComponentModel.ISupportInitialize).EndInit
        Me.picTabs_TabPage2.ResumeLayout(false)
        CType(Me.picValores,System.ComponentModel.ISupportInitialize).EndInit
        Me.picValores.ResumeLayout(false)
        CType(Me.tgrVerbas,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.tgrTopico,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnrColuna,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtdsColuna,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picDados As SUControls.SUPictureBox
    Public WithEvents chkFundacaoPublicaDireitoPrivado As SUControls.SUCheckBox
    Public WithEvents mskcdEtiqueta As SUControls.SUMask
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents mskdtAnoBase As SUControls.SUMask
    Public WithEvents mskNatureza As SUControls.SUMask
    Public WithEvents mskNrCpf As SUControls.SUMask
    Public WithEvents lbldsEtiqueta As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picAgrupamento As SUControls.SUPictureBox
    Public WithEvents tgrEmpresas As SUControls.SUGrid
    Public WithEvents lblnmEmpresaAgrupa As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picValores As SUControls.SUPictureBox
    Public WithEvents tgrVerbas As SUControls.SUGrid
    Public WithEvents tgrTopico As SUControls.SUGrid
    Public WithEvents cmdUltimaColuna As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraColuna As SUControls.SUFocusButton
    Public WithEvents cmdColunaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximaColuna As SUControls.SUFocusButton
    Public WithEvents txtnrColuna As SUControls.SUMask
    Public WithEvents txtdsColuna As SUControls.SUMask
    Public WithEvents cboTipoValor As SUControls.SUComboBox
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
End Class
