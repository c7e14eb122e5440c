<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelLRFResultadoNominal

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.FrameTipo2 = New SUControls.SUFrameNoBorder
        Me.txtVlLDONominal = New SUControls.SUMask
        Me.txtVlLDOPrimario = New SUControls.SUMask
        Me.lblSinalLDOPrimario = New SUControls.SULabel
        Me.lblSinalLDONominal = New SUControls.SULabel
        Me.mskcdEntidade = New SUControls.SUMask
        Me.cmbidPoder = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.FrameTipo1 = New SUControls.SUFrame
        Me.txtvlPrivatizacoes_000 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_001 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_002 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_003 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_004 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_005 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_006 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_007 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_008 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_009 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_010 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_011 = New SUControls.SUMask
        Me.txtvlPrivatizacoes_012 = New SUControls.SUMask
        Me.Label15 = New SUControls.SULabel
        Me.lblSinalPriv_000 = New SUControls.SULabel
        Me.lblSinalPriv_012 = New SUControls.SULabel
        Me.lblSinalPriv_011 = New SUControls.SULabel
        Me.lblSinalPriv_010 = New SUControls.SULabel
        Me.lblSinalPriv_009 = New SUControls.SULabel
        Me.lblSinalPriv_008 = New SUControls.SULabel
        Me.lblSinalPriv_007 = New SUControls.SULabel
        Me.lblSinalPriv_006 = New SUControls.SULabel
        Me.lblSinalPriv_005 = New SUControls.SULabel
        Me.lblSinalPriv_004 = New SUControls.SULabel
        Me.lblSinalPriv_003 = New SUControls.SULabel
        Me.lblSinalPriv_002 = New SUControls.SULabel
        Me.lblSinalPriv_001 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.Label8 = New SUControls.SULabel
        Me.Label9 = New SUControls.SULabel
        Me.Label10 = New SUControls.SULabel
        Me.Label11 = New SUControls.SULabel
        Me.Label12 = New SUControls.SULabel
        Me.lblDsEntidade = New SUControls.SULabel
        Me.lblEntidade = New SUControls.SULabel
        Me.lblPoder = New SUControls.SULabel
        Me.FrameTipo2.SuspendLayout()
        CType(Me.txtVlLDONominal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlLDOPrimario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameTipo1.SuspendLayout()
        CType(Me.txtvlPrivatizacoes_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlPrivatizacoes_012, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FrameTipo2
        '
        Me.FrameTipo2.BackColor = System.Drawing.SystemColors.Control
        Me.FrameTipo2.Controls.Add(Me.txtVlLDONominal)
        Me.FrameTipo2.Controls.Add(Me.txtVlLDOPrimario)
        Me.FrameTipo2.Controls.Add(Me.lblSinalLDOPrimario)
        Me.FrameTipo2.Controls.Add(Me.lblSinalLDONominal)
        Me.FrameTipo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameTipo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameTipo2.Location = New System.Drawing.Point(4, 92)
        Me.FrameTipo2.Name = "FrameTipo2"
        Me.FrameTipo2.Size = New System.Drawing.Size(481, 69)
        Me.FrameTipo2.TabIndex = 2
        '
        'txtVlLDONominal
        '
        Me.txtVlLDONominal.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlLDONominal.Caption = "Meta Resultado Nominal Fixada na LDO:"
        Me.txtVlLDONominal.ConsiderNullAsZero = False
        Me.txtVlLDONominal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlLDONominal.KeyPreview = True
        Me.txtVlLDONominal.Location = New System.Drawing.Point(11, 16)
        Me.txtVlLDONominal.MaxLength = 32767
        Me.txtVlLDONominal.Name = "txtVlLDONominal"
        Me.txtVlLDONominal.Size = New System.Drawing.Size(349, 20)
        Me.txtVlLDONominal.TabIndex = 2
        Me.txtVlLDONominal.Tag = "N 13,2"
        '
        'txtVlLDOPrimario
        '
        Me.txtVlLDOPrimario.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlLDOPrimario.Caption = "Meta Resultado Primário Fixada na LDO:"
        Me.txtVlLDOPrimario.ConsiderNullAsZero = False
        Me.txtVlLDOPrimario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlLDOPrimario.KeyPreview = True
        Me.txtVlLDOPrimario.Location = New System.Drawing.Point(15, 40)
        Me.txtVlLDOPrimario.MaxLength = 32767
        Me.txtVlLDOPrimario.Name = "txtVlLDOPrimario"
        Me.txtVlLDOPrimario.Size = New System.Drawing.Size(345, 20)
        Me.txtVlLDOPrimario.TabIndex = 3
        Me.txtVlLDOPrimario.Tag = "N 13,2"
        '
        'lblSinalLDOPrimario
        '
        Me.lblSinalLDOPrimario.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalLDOPrimario.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalLDOPrimario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalLDOPrimario.Location = New System.Drawing.Point(366, 40)
        Me.lblSinalLDOPrimario.Name = "lblSinalLDOPrimario"
        Me.lblSinalLDOPrimario.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalLDOPrimario.TabIndex = 5
        Me.lblSinalLDOPrimario.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalLDONominal
        '
        Me.lblSinalLDONominal.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalLDONominal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalLDONominal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalLDONominal.Location = New System.Drawing.Point(366, 16)
        Me.lblSinalLDONominal.Name = "lblSinalLDONominal"
        Me.lblSinalLDONominal.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalLDONominal.TabIndex = 4
        Me.lblSinalLDONominal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.Numerica
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(52, 72)
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskcdEntidade.Size = New System.Drawing.Size(41, 21)
        Me.mskcdEntidade.TabIndex = 1
        '
        'cmbidPoder
        '
        Me.cmbidPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbidPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbidPoder.Location = New System.Drawing.Point(52, 44)
        Me.cmbidPoder.Name = "cmbidPoder"
        Me.cmbidPoder.Size = New System.Drawing.Size(189, 21)
        Me.cmbidPoder.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbidPoder.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(494, 39)
        Me.sbbButtonBar.TabIndex = 31
        '
        'FrameTipo1
        '
        Me.FrameTipo1.BackColor = System.Drawing.SystemColors.Control
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_000)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_001)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_002)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_003)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_004)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_005)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_006)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_007)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_008)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_009)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_010)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_011)
        Me.FrameTipo1.Controls.Add(Me.txtvlPrivatizacoes_012)
        Me.FrameTipo1.Controls.Add(Me.Label15)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_000)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_012)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_011)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_010)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_009)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_008)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_007)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_006)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_005)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_004)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_003)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_002)
        Me.FrameTipo1.Controls.Add(Me.lblSinalPriv_001)
        Me.FrameTipo1.Controls.Add(Me.Label1)
        Me.FrameTipo1.Controls.Add(Me.Label2)
        Me.FrameTipo1.Controls.Add(Me.Label3)
        Me.FrameTipo1.Controls.Add(Me.Label4)
        Me.FrameTipo1.Controls.Add(Me.Label5)
        Me.FrameTipo1.Controls.Add(Me.Label6)
        Me.FrameTipo1.Controls.Add(Me.Label7)
        Me.FrameTipo1.Controls.Add(Me.Label8)
        Me.FrameTipo1.Controls.Add(Me.Label9)
        Me.FrameTipo1.Controls.Add(Me.Label10)
        Me.FrameTipo1.Controls.Add(Me.Label11)
        Me.FrameTipo1.Controls.Add(Me.Label12)
        Me.FrameTipo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameTipo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameTipo1.Location = New System.Drawing.Point(4, 164)
        Me.FrameTipo1.Name = "FrameTipo1"
        Me.FrameTipo1.Size = New System.Drawing.Size(485, 165)
        Me.FrameTipo1.TabIndex = 6
        Me.FrameTipo1.TabStop = False
        Me.FrameTipo1.Text = "Receita de Privatizações"
        '
        'txtvlPrivatizacoes_000
        '
        Me.txtvlPrivatizacoes_000.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_000.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_000.KeyPreview = True
        Me.txtvlPrivatizacoes_000.Location = New System.Drawing.Point(96, 16)
        Me.txtvlPrivatizacoes_000.MaxLength = 32767
        Me.txtvlPrivatizacoes_000.Name = "txtvlPrivatizacoes_000"
        Me.txtvlPrivatizacoes_000.Required = True
        Me.txtvlPrivatizacoes_000.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_000.TabIndex = 6
        Me.txtvlPrivatizacoes_000.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_001
        '
        Me.txtvlPrivatizacoes_001.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_001.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_001.KeyPreview = True
        Me.txtvlPrivatizacoes_001.Location = New System.Drawing.Point(96, 36)
        Me.txtvlPrivatizacoes_001.MaxLength = 32767
        Me.txtvlPrivatizacoes_001.Name = "txtvlPrivatizacoes_001"
        Me.txtvlPrivatizacoes_001.Required = True
        Me.txtvlPrivatizacoes_001.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_001.TabIndex = 7
        Me.txtvlPrivatizacoes_001.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_002
        '
        Me.txtvlPrivatizacoes_002.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_002.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_002.KeyPreview = True
        Me.txtvlPrivatizacoes_002.Location = New System.Drawing.Point(96, 56)
        Me.txtvlPrivatizacoes_002.MaxLength = 32767
        Me.txtvlPrivatizacoes_002.Name = "txtvlPrivatizacoes_002"
        Me.txtvlPrivatizacoes_002.Required = True
        Me.txtvlPrivatizacoes_002.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_002.TabIndex = 8
        Me.txtvlPrivatizacoes_002.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_003
        '
        Me.txtvlPrivatizacoes_003.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_003.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_003.KeyPreview = True
        Me.txtvlPrivatizacoes_003.Location = New System.Drawing.Point(96, 76)
        Me.txtvlPrivatizacoes_003.MaxLength = 32767
        Me.txtvlPrivatizacoes_003.Name = "txtvlPrivatizacoes_003"
        Me.txtvlPrivatizacoes_003.Required = True
        Me.txtvlPrivatizacoes_003.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_003.TabIndex = 9
        Me.txtvlPrivatizacoes_003.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_004
        '
        Me.txtvlPrivatizacoes_004.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_004.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_004.KeyPreview = True
        Me.txtvlPrivatizacoes_004.Location = New System.Drawing.Point(96, 96)
        Me.txtvlPrivatizacoes_004.MaxLength = 32767
        Me.txtvlPrivatizacoes_004.Name = "txtvlPrivatizacoes_004"
        Me.txtvlPrivatizacoes_004.Required = True
        Me.txtvlPrivatizacoes_004.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_004.TabIndex = 10
        Me.txtvlPrivatizacoes_004.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_005
        '
        Me.txtvlPrivatizacoes_005.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_005.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_005.KeyPreview = True
        Me.txtvlPrivatizacoes_005.Location = New System.Drawing.Point(96, 116)
        Me.txtvlPrivatizacoes_005.MaxLength = 32767
        Me.txtvlPrivatizacoes_005.Name = "txtvlPrivatizacoes_005"
        Me.txtvlPrivatizacoes_005.Required = True
        Me.txtvlPrivatizacoes_005.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_005.TabIndex = 11
        Me.txtvlPrivatizacoes_005.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_006
        '
        Me.txtvlPrivatizacoes_006.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_006.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_006.KeyPreview = True
        Me.txtvlPrivatizacoes_006.Location = New System.Drawing.Point(96, 136)
        Me.txtvlPrivatizacoes_006.MaxLength = 32767
        Me.txtvlPrivatizacoes_006.Name = "txtvlPrivatizacoes_006"
        Me.txtvlPrivatizacoes_006.Required = True
        Me.txtvlPrivatizacoes_006.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_006.TabIndex = 12
        Me.txtvlPrivatizacoes_006.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_007
        '
        Me.txtvlPrivatizacoes_007.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_007.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_007.KeyPreview = True
        Me.txtvlPrivatizacoes_007.Location = New System.Drawing.Point(320, 16)
        Me.txtvlPrivatizacoes_007.MaxLength = 32767
        Me.txtvlPrivatizacoes_007.Name = "txtvlPrivatizacoes_007"
        Me.txtvlPrivatizacoes_007.Required = True
        Me.txtvlPrivatizacoes_007.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_007.TabIndex = 13
        Me.txtvlPrivatizacoes_007.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_008
        '
        Me.txtvlPrivatizacoes_008.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_008.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_008.KeyPreview = True
        Me.txtvlPrivatizacoes_008.Location = New System.Drawing.Point(320, 36)
        Me.txtvlPrivatizacoes_008.MaxLength = 32767
        Me.txtvlPrivatizacoes_008.Name = "txtvlPrivatizacoes_008"
        Me.txtvlPrivatizacoes_008.Required = True
        Me.txtvlPrivatizacoes_008.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_008.TabIndex = 14
        Me.txtvlPrivatizacoes_008.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_009
        '
        Me.txtvlPrivatizacoes_009.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_009.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_009.KeyPreview = True
        Me.txtvlPrivatizacoes_009.Location = New System.Drawing.Point(320, 56)
        Me.txtvlPrivatizacoes_009.MaxLength = 32767
        Me.txtvlPrivatizacoes_009.Name = "txtvlPrivatizacoes_009"
        Me.txtvlPrivatizacoes_009.Required = True
        Me.txtvlPrivatizacoes_009.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_009.TabIndex = 15
        Me.txtvlPrivatizacoes_009.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_010
        '
        Me.txtvlPrivatizacoes_010.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_010.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_010.KeyPreview = True
        Me.txtvlPrivatizacoes_010.Location = New System.Drawing.Point(320, 76)
        Me.txtvlPrivatizacoes_010.MaxLength = 32767
        Me.txtvlPrivatizacoes_010.Name = "txtvlPrivatizacoes_010"
        Me.txtvlPrivatizacoes_010.Required = True
        Me.txtvlPrivatizacoes_010.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_010.TabIndex = 16
        Me.txtvlPrivatizacoes_010.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_011
        '
        Me.txtvlPrivatizacoes_011.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_011.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_011.KeyPreview = True
        Me.txtvlPrivatizacoes_011.Location = New System.Drawing.Point(320, 96)
        Me.txtvlPrivatizacoes_011.MaxLength = 32767
        Me.txtvlPrivatizacoes_011.Name = "txtvlPrivatizacoes_011"
        Me.txtvlPrivatizacoes_011.Required = True
        Me.txtvlPrivatizacoes_011.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_011.TabIndex = 17
        Me.txtvlPrivatizacoes_011.Tag = "N 13,2"
        '
        'txtvlPrivatizacoes_012
        '
        Me.txtvlPrivatizacoes_012.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlPrivatizacoes_012.ConsiderNullAsZero = False
        Me.txtvlPrivatizacoes_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlPrivatizacoes_012.KeyPreview = True
        Me.txtvlPrivatizacoes_012.Location = New System.Drawing.Point(320, 116)
        Me.txtvlPrivatizacoes_012.MaxLength = 32767
        Me.txtvlPrivatizacoes_012.Name = "txtvlPrivatizacoes_012"
        Me.txtvlPrivatizacoes_012.Required = True
        Me.txtvlPrivatizacoes_012.Size = New System.Drawing.Size(145, 21)
        Me.txtvlPrivatizacoes_012.TabIndex = 18
        Me.txtvlPrivatizacoes_012.Tag = "N 13,2"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(4, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(94, 13)
        Me.Label15.TabIndex = 52
        Me.Label15.Text = "Exercício Anterior:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalPriv_000
        '
        Me.lblSinalPriv_000.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_000.Location = New System.Drawing.Point(240, 16)
        Me.lblSinalPriv_000.Name = "lblSinalPriv_000"
        Me.lblSinalPriv_000.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_000.TabIndex = 51
        Me.lblSinalPriv_000.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_012
        '
        Me.lblSinalPriv_012.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_012.Location = New System.Drawing.Point(464, 116)
        Me.lblSinalPriv_012.Name = "lblSinalPriv_012"
        Me.lblSinalPriv_012.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_012.TabIndex = 30
        Me.lblSinalPriv_012.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_011
        '
        Me.lblSinalPriv_011.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_011.Location = New System.Drawing.Point(464, 96)
        Me.lblSinalPriv_011.Name = "lblSinalPriv_011"
        Me.lblSinalPriv_011.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_011.TabIndex = 29
        Me.lblSinalPriv_011.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_010
        '
        Me.lblSinalPriv_010.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_010.Location = New System.Drawing.Point(464, 76)
        Me.lblSinalPriv_010.Name = "lblSinalPriv_010"
        Me.lblSinalPriv_010.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_010.TabIndex = 28
        Me.lblSinalPriv_010.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_009
        '
        Me.lblSinalPriv_009.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_009.Location = New System.Drawing.Point(464, 56)
        Me.lblSinalPriv_009.Name = "lblSinalPriv_009"
        Me.lblSinalPriv_009.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_009.TabIndex = 27
        Me.lblSinalPriv_009.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_008
        '
        Me.lblSinalPriv_008.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_008.Location = New System.Drawing.Point(464, 36)
        Me.lblSinalPriv_008.Name = "lblSinalPriv_008"
        Me.lblSinalPriv_008.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_008.TabIndex = 26
        Me.lblSinalPriv_008.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_007
        '
        Me.lblSinalPriv_007.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_007.Location = New System.Drawing.Point(464, 16)
        Me.lblSinalPriv_007.Name = "lblSinalPriv_007"
        Me.lblSinalPriv_007.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_007.TabIndex = 25
        Me.lblSinalPriv_007.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_006
        '
        Me.lblSinalPriv_006.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_006.Location = New System.Drawing.Point(240, 136)
        Me.lblSinalPriv_006.Name = "lblSinalPriv_006"
        Me.lblSinalPriv_006.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_006.TabIndex = 24
        Me.lblSinalPriv_006.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_005
        '
        Me.lblSinalPriv_005.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_005.Location = New System.Drawing.Point(240, 116)
        Me.lblSinalPriv_005.Name = "lblSinalPriv_005"
        Me.lblSinalPriv_005.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_005.TabIndex = 23
        Me.lblSinalPriv_005.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_004
        '
        Me.lblSinalPriv_004.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_004.Location = New System.Drawing.Point(240, 96)
        Me.lblSinalPriv_004.Name = "lblSinalPriv_004"
        Me.lblSinalPriv_004.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_004.TabIndex = 22
        Me.lblSinalPriv_004.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_003
        '
        Me.lblSinalPriv_003.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_003.Location = New System.Drawing.Point(240, 76)
        Me.lblSinalPriv_003.Name = "lblSinalPriv_003"
        Me.lblSinalPriv_003.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_003.TabIndex = 21
        Me.lblSinalPriv_003.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_002
        '
        Me.lblSinalPriv_002.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_002.Location = New System.Drawing.Point(240, 56)
        Me.lblSinalPriv_002.Name = "lblSinalPriv_002"
        Me.lblSinalPriv_002.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_002.TabIndex = 20
        Me.lblSinalPriv_002.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSinalPriv_001
        '
        Me.lblSinalPriv_001.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalPriv_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPriv_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPriv_001.Location = New System.Drawing.Point(240, 36)
        Me.lblSinalPriv_001.Name = "lblSinalPriv_001"
        Me.lblSinalPriv_001.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalPriv_001.TabIndex = 19
        Me.lblSinalPriv_001.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Janeiro:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Fevereiro:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(4, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Março:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Abril:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(4, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Maio:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(4, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Junho:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(256, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "Julho:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(256, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 13)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "Agosto:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(256, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 13)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Setembro:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(256, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Outubro:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(256, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Novembro:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(256, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "Dezembro:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsEntidade
        '
        Me.lblDsEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsEntidade.Location = New System.Drawing.Point(96, 76)
        Me.lblDsEntidade.Name = "lblDsEntidade"
        Me.lblDsEntidade.Size = New System.Drawing.Size(385, 13)
        Me.lblDsEntidade.TabIndex = 32
        '
        'lblEntidade
        '
        Me.lblEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntidade.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntidade.Location = New System.Drawing.Point(0, 76)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(52, 13)
        Me.lblEntidade.TabIndex = 33
        Me.lblEntidade.Text = "Entidade:"
        Me.lblEntidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPoder
        '
        Me.lblPoder.BackColor = System.Drawing.SystemColors.Control
        Me.lblPoder.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPoder.Location = New System.Drawing.Point(12, 48)
        Me.lblPoder.Name = "lblPoder"
        Me.lblPoder.Size = New System.Drawing.Size(39, 13)
        Me.lblPoder.TabIndex = 34
        Me.lblPoder.Text = "Poder:"
        Me.lblPoder.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelLRFResultadoNominal
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(494, 336)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FrameTipo2)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.cmbidPoder)
        Me.Controls.Add(Me.FrameTipo1)
        Me.Controls.Add(Me.lblDsEntidade)
        Me.Controls.Add(Me.lblEntidade)
        Me.Controls.Add(Me.lblPoder)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(474, 192)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelLRFResultadoNominal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Resultado Nominal"
        Me.FrameTipo2.ResumeLayout(False)
        CType(Me.txtVlLDONominal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlLDOPrimario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameTipo1.ResumeLayout(False)
        CType(Me.txtvlPrivatizacoes_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlPrivatizacoes_012, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FrameTipo2 As SUControls.SUFrameNoBorder
    Public WithEvents txtVlLDONominal As SUControls.SUMask
    Public WithEvents txtVlLDOPrimario As SUControls.SUMask
    Public WithEvents lblSinalLDOPrimario As SUControls.SULabel
    Public WithEvents lblSinalLDONominal As SUControls.SULabel
    Public WithEvents mskcdEntidade As SUControls.SUMask
    Public WithEvents cmbidPoder As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents FrameTipo1 As SUControls.SUFrame
    Public WithEvents txtvlPrivatizacoes_000 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_001 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_002 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_003 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_004 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_005 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_006 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_007 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_008 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_009 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_010 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_011 As SUControls.SUMask
    Public WithEvents txtvlPrivatizacoes_012 As SUControls.SUMask
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents lblSinalPriv_000 As SUControls.SULabel
    Public WithEvents lblSinalPriv_012 As SUControls.SULabel
    Public WithEvents lblSinalPriv_011 As SUControls.SULabel
    Public WithEvents lblSinalPriv_010 As SUControls.SULabel
    Public WithEvents lblSinalPriv_009 As SUControls.SULabel
    Public WithEvents lblSinalPriv_008 As SUControls.SULabel
    Public WithEvents lblSinalPriv_007 As SUControls.SULabel
    Public WithEvents lblSinalPriv_006 As SUControls.SULabel
    Public WithEvents lblSinalPriv_005 As SUControls.SULabel
    Public WithEvents lblSinalPriv_004 As SUControls.SULabel
    Public WithEvents lblSinalPriv_003 As SUControls.SULabel
    Public WithEvents lblSinalPriv_002 As SUControls.SULabel
    Public WithEvents lblSinalPriv_001 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents lblDsEntidade As SUControls.SULabel
    Public WithEvents lblEntidade As SUControls.SULabel
    Public WithEvents lblPoder As SUControls.SULabel
End Class
