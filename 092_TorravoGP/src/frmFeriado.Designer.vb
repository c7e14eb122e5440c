<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeriado
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ' Necesario para el Diseñador Windows Forms
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFeriado))
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdAnoAnterior = New SUControls.SUFocusButton
        Me.picImprime = New SUControls.SUPictureBox
        Me.cmdProximoAno = New SUControls.SUFocusButton
        Me.mskCdFilial = New SUControls.SUMask
        Me.picFig_011 = New SUControls.SUPictureBox
        Me.picFig_010 = New SUControls.SUPictureBox
        Me.picFig_009 = New SUControls.SUPictureBox
        Me.picFig_008 = New SUControls.SUPictureBox
        Me.picFig_007 = New SUControls.SUPictureBox
        Me.picFig_006 = New SUControls.SUPictureBox
        Me.picFig_005 = New SUControls.SUPictureBox
        Me.picFig_004 = New SUControls.SUPictureBox
        Me.picFig_003 = New SUControls.SUPictureBox
        Me.picFig_002 = New SUControls.SUPictureBox
        Me.picFig_001 = New SUControls.SUPictureBox
        Me.picFig_000 = New SUControls.SUPictureBox
        Me.mskAno = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskSequenciaIndicadorFuncional = New SUControls.SUMask
        Me.imagem1 = New SUControls.SUImage
        Me.lblnmMesDia_011 = New SUControls.SULabel
        Me.lblnmMesDia_010 = New SUControls.SULabel
        Me.lblnmMesDia_009 = New SUControls.SULabel
        Me.lblnmMesDia_008 = New SUControls.SULabel
        Me.lblnmMesDia_007 = New SUControls.SULabel
        Me.lblnmMesDia_006 = New SUControls.SULabel
        Me.lblnmMesDia_005 = New SUControls.SULabel
        Me.lblnmMesDia_004 = New SUControls.SULabel
        Me.lblnmMesDia_003 = New SUControls.SULabel
        Me.lblnmMesDia_002 = New SUControls.SULabel
        Me.lblnmMesDia_001 = New SUControls.SULabel
        Me.lblnmMesDia_000 = New SUControls.SULabel
        CType(Me.picImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFig_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskSequenciaIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imagem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAnoAnterior
        '
        Me.cmdAnoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnoAnterior.Location = New System.Drawing.Point(277, 102)
        Me.cmdAnoAnterior.Name = "cmdAnoAnterior"
        Me.cmdAnoAnterior.Picture = CType(resources.GetObject("cmdAnoAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnoAnterior.TabIndex = 3
        Me.cmdAnoAnterior.TabStop = False
        '
        'picImprime
        '
        Me.picImprime.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picImprime.BackColor = System.Drawing.SystemColors.Control
        Me.picImprime.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picImprime.Location = New System.Drawing.Point(227, 254)
        Me.picImprime.Name = "picImprime"
        Me.picImprime.Size = New System.Drawing.Size(639, 283)
        Me.picImprime.TabIndex = 30
        Me.picImprime.Visible = False
        '
        'cmdProximoAno
        '
        Me.cmdProximoAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoAno.Location = New System.Drawing.Point(294, 102)
        Me.cmdProximoAno.Name = "cmdProximoAno"
        Me.cmdProximoAno.Picture = CType(resources.GetObject("cmdProximoAno.Picture"), System.Drawing.Image)
        Me.cmdProximoAno.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoAno.TabIndex = 4
        Me.cmdProximoAno.TabStop = False
        '
        'mskCdFilial
        '
        Me.mskCdFilial.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskCdFilial.Caption = "Filial:"
        Me.mskCdFilial.ConsiderNullAsZero = False
        Me.mskCdFilial.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskCdFilial.DescriptionLength = CType(30, Short)
        Me.mskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFilial.HelpButton = True
        Me.mskCdFilial.Location = New System.Drawing.Point(189, 48)
        Me.mskCdFilial.Mask = "###0"
        Me.mskCdFilial.Name = "mskCdFilial"
        Me.mskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.maNone
        Me.mskCdFilial.Size = New System.Drawing.Size(427, 21)
        Me.mskCdFilial.TabIndex = 0
        Me.mskCdFilial.Text = ""
        '
        'picFig_011
        '
        Me.picFig_011.AutoRedraw = True
        Me.picFig_011.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_011.BackColor = System.Drawing.Color.White
        Me.picFig_011.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_011.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_011.ForeColor = System.Drawing.Color.Black
        Me.picFig_011.Location = New System.Drawing.Point(532, 303)
        Me.picFig_011.Name = "picFig_011"
        Me.picFig_011.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_011.Size = New System.Drawing.Size(102, 89)
        Me.picFig_011.TabIndex = 16
        '
        'picFig_010
        '
        Me.picFig_010.AutoRedraw = True
        Me.picFig_010.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_010.BackColor = System.Drawing.Color.White
        Me.picFig_010.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_010.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_010.ForeColor = System.Drawing.Color.Black
        Me.picFig_010.Location = New System.Drawing.Point(426, 303)
        Me.picFig_010.Name = "picFig_010"
        Me.picFig_010.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_010.Size = New System.Drawing.Size(102, 89)
        Me.picFig_010.TabIndex = 15
        '
        'picFig_009
        '
        Me.picFig_009.AutoRedraw = True
        Me.picFig_009.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_009.BackColor = System.Drawing.Color.White
        Me.picFig_009.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_009.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_009.ForeColor = System.Drawing.Color.Black
        Me.picFig_009.Location = New System.Drawing.Point(320, 303)
        Me.picFig_009.Name = "picFig_009"
        Me.picFig_009.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_009.Size = New System.Drawing.Size(102, 89)
        Me.picFig_009.TabIndex = 14
        '
        'picFig_008
        '
        Me.picFig_008.AutoRedraw = True
        Me.picFig_008.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_008.BackColor = System.Drawing.Color.White
        Me.picFig_008.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_008.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_008.ForeColor = System.Drawing.Color.Black
        Me.picFig_008.Location = New System.Drawing.Point(215, 303)
        Me.picFig_008.Name = "picFig_008"
        Me.picFig_008.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_008.Size = New System.Drawing.Size(102, 89)
        Me.picFig_008.TabIndex = 13
        '
        'picFig_007
        '
        Me.picFig_007.AutoRedraw = True
        Me.picFig_007.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_007.BackColor = System.Drawing.Color.White
        Me.picFig_007.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_007.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_007.ForeColor = System.Drawing.Color.Black
        Me.picFig_007.Location = New System.Drawing.Point(110, 303)
        Me.picFig_007.Name = "picFig_007"
        Me.picFig_007.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_007.Size = New System.Drawing.Size(102, 89)
        Me.picFig_007.TabIndex = 12
        '
        'picFig_006
        '
        Me.picFig_006.AutoRedraw = True
        Me.picFig_006.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_006.BackColor = System.Drawing.Color.White
        Me.picFig_006.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_006.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_006.ForeColor = System.Drawing.Color.Black
        Me.picFig_006.Location = New System.Drawing.Point(9, 302)
        Me.picFig_006.Name = "picFig_006"
        Me.picFig_006.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_006.Size = New System.Drawing.Size(102, 89)
        Me.picFig_006.TabIndex = 11
        '
        'picFig_005
        '
        Me.picFig_005.AutoRedraw = True
        Me.picFig_005.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_005.BackColor = System.Drawing.Color.White
        Me.picFig_005.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_005.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_005.ForeColor = System.Drawing.Color.Black
        Me.picFig_005.Location = New System.Drawing.Point(532, 179)
        Me.picFig_005.Name = "picFig_005"
        Me.picFig_005.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_005.Size = New System.Drawing.Size(102, 89)
        Me.picFig_005.TabIndex = 10
        '
        'picFig_004
        '
        Me.picFig_004.AutoRedraw = True
        Me.picFig_004.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_004.BackColor = System.Drawing.Color.White
        Me.picFig_004.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_004.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_004.ForeColor = System.Drawing.Color.Black
        Me.picFig_004.Location = New System.Drawing.Point(426, 178)
        Me.picFig_004.Name = "picFig_004"
        Me.picFig_004.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_004.Size = New System.Drawing.Size(102, 89)
        Me.picFig_004.TabIndex = 9
        '
        'picFig_003
        '
        Me.picFig_003.AutoRedraw = True
        Me.picFig_003.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_003.BackColor = System.Drawing.Color.White
        Me.picFig_003.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_003.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_003.ForeColor = System.Drawing.Color.Black
        Me.picFig_003.Location = New System.Drawing.Point(320, 179)
        Me.picFig_003.Name = "picFig_003"
        Me.picFig_003.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_003.Size = New System.Drawing.Size(102, 89)
        Me.picFig_003.TabIndex = 8
        '
        'picFig_002
        '
        Me.picFig_002.AutoRedraw = True
        Me.picFig_002.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_002.BackColor = System.Drawing.Color.White
        Me.picFig_002.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_002.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_002.ForeColor = System.Drawing.Color.Black
        Me.picFig_002.Location = New System.Drawing.Point(217, 179)
        Me.picFig_002.Name = "picFig_002"
        Me.picFig_002.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_002.Size = New System.Drawing.Size(102, 89)
        Me.picFig_002.TabIndex = 7
        '
        'picFig_001
        '
        Me.picFig_001.AutoRedraw = True
        Me.picFig_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_001.BackColor = System.Drawing.Color.White
        Me.picFig_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_001.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_001.ForeColor = System.Drawing.Color.Black
        Me.picFig_001.Location = New System.Drawing.Point(111, 179)
        Me.picFig_001.Name = "picFig_001"
        Me.picFig_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_001.Size = New System.Drawing.Size(102, 89)
        Me.picFig_001.TabIndex = 6
        '
        'picFig_000
        '
        Me.picFig_000.AutoRedraw = True
        Me.picFig_000.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_000.BackColor = System.Drawing.Color.White
        Me.picFig_000.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFig_000.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_000.ForeColor = System.Drawing.Color.Black
        Me.picFig_000.Location = New System.Drawing.Point(9, 178)
        Me.picFig_000.Name = "picFig_000"
        Me.picFig_000.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_000.Size = New System.Drawing.Size(102, 89)
        Me.picFig_000.TabIndex = 5
        '
        'mskAno
        '
        Me.mskAno.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskAno.Caption = "Ano:"
        Me.mskAno.ConsiderNullAsZero = False
        Me.mskAno.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAno.HelpButton = True
        Me.mskAno.Location = New System.Drawing.Point(189, 102)
        Me.mskAno.Mask = "###0"
        Me.mskAno.Name = "mskAno"
        Me.mskAno.Scrollbars = SUControls.SUMaskScrollbars.maNone
        Me.mskAno.Size = New System.Drawing.Size(88, 19)
        Me.mskAno.TabIndex = 2
        Me.mskAno.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton11)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(624, 39)
        Me.sbbButtonBar.TabIndex = 17
        SUButtonBarButton8.AccessKey = "G"
        SUButtonBarButton8.CausesValidation = True
        SUButtonBarButton8.[Default] = True
        SUButtonBarButton8.Enabled = False
        SUButtonBarButton8.Name = "sbbButtonBar_B01"
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Grava"
        SUButtonBarButton8.Visible = True
        SUButtonBarButton9.AccessKey = "E"
        SUButtonBarButton9.CausesValidation = False
        SUButtonBarButton9.[Default] = True
        SUButtonBarButton9.Enabled = False
        SUButtonBarButton9.Name = "sbbButtonBar_B02"
        SUButtonBarButton9.SeparatorAfter = False
        SUButtonBarButton9.Tag = ""
        SUButtonBarButton9.Text = "Exclui"
        SUButtonBarButton9.Visible = True
        SUButtonBarButton10.AccessKey = "I"
        SUButtonBarButton10.CausesValidation = True
        SUButtonBarButton10.[Default] = True
        SUButtonBarButton10.Enabled = True
        SUButtonBarButton10.Name = "sbbButtonBar_B03"
        SUButtonBarButton10.SeparatorAfter = False
        SUButtonBarButton10.Tag = ""
        SUButtonBarButton10.Text = "Imprime"
        SUButtonBarButton10.Visible = True
        SUButtonBarButton11.AccessKey = "L"
        SUButtonBarButton11.CausesValidation = False
        SUButtonBarButton11.[Default] = True
        SUButtonBarButton11.Enabled = True
        SUButtonBarButton11.Name = "sbbButtonBar_B04"
        SUButtonBarButton11.SeparatorAfter = False
        SUButtonBarButton11.Tag = ""
        SUButtonBarButton11.Text = "Limpa"
        SUButtonBarButton11.Visible = True
        '
        'mskSequenciaIndicadorFuncional
        '
        Me.mskSequenciaIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.maLeft
        Me.mskSequenciaIndicadorFuncional.Caption = "Sequência do Indicador Funcional:"
        Me.mskSequenciaIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskSequenciaIndicadorFuncional.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskSequenciaIndicadorFuncional.DescriptionLength = CType(30, Short)
        Me.mskSequenciaIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequenciaIndicadorFuncional.HelpButton = True
        Me.mskSequenciaIndicadorFuncional.Location = New System.Drawing.Point(45, 76)
        Me.mskSequenciaIndicadorFuncional.Mask = "###0"
        Me.mskSequenciaIndicadorFuncional.Name = "mskSequenciaIndicadorFuncional"
        Me.mskSequenciaIndicadorFuncional.Size = New System.Drawing.Size(570, 19)
        Me.mskSequenciaIndicadorFuncional.TabIndex = 1
        Me.mskSequenciaIndicadorFuncional.Text = ""
        '
        'imagem1
        '
        Me.imagem1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imagem1.Location = New System.Drawing.Point(275, 122)
        Me.imagem1.Name = "imagem1"
        Me.imagem1.Picture = CType(resources.GetObject("imagem1.Picture"), System.Drawing.Image)
        Me.imagem1.Size = New System.Drawing.Size(80, 21)
        Me.imagem1.Stretch = True
        Me.imagem1.Visible = False
        '
        'lblnmMesDia_011
        '
        Me.lblnmMesDia_011.AutoSize = False
        Me.lblnmMesDia_011.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_011.Location = New System.Drawing.Point(533, 272)
        Me.lblnmMesDia_011.Name = "lblnmMesDia_011"
        Me.lblnmMesDia_011.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_011.TabIndex = 23
        Me.lblnmMesDia_011.Text = "      Dezembro         D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_010
        '
        Me.lblnmMesDia_010.AutoSize = False
        Me.lblnmMesDia_010.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_010.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_010.Location = New System.Drawing.Point(426, 272)
        Me.lblnmMesDia_010.Name = "lblnmMesDia_010"
        Me.lblnmMesDia_010.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_010.TabIndex = 24
        Me.lblnmMesDia_010.Text = "      Novembro         D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_009
        '
        Me.lblnmMesDia_009.AutoSize = False
        Me.lblnmMesDia_009.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_009.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_009.Location = New System.Drawing.Point(320, 272)
        Me.lblnmMesDia_009.Name = "lblnmMesDia_009"
        Me.lblnmMesDia_009.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_009.TabIndex = 25
        Me.lblnmMesDia_009.Text = "        Outubro           D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_008
        '
        Me.lblnmMesDia_008.AutoSize = False
        Me.lblnmMesDia_008.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_008.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_008.Location = New System.Drawing.Point(215, 272)
        Me.lblnmMesDia_008.Name = "lblnmMesDia_008"
        Me.lblnmMesDia_008.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_008.TabIndex = 26
        Me.lblnmMesDia_008.Text = "      Setembro          D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_007
        '
        Me.lblnmMesDia_007.AutoSize = False
        Me.lblnmMesDia_007.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_007.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_007.Location = New System.Drawing.Point(111, 272)
        Me.lblnmMesDia_007.Name = "lblnmMesDia_007"
        Me.lblnmMesDia_007.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_007.TabIndex = 27
        Me.lblnmMesDia_007.Text = "         Agosto            D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_006
        '
        Me.lblnmMesDia_006.AutoSize = False
        Me.lblnmMesDia_006.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_006.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_006.Location = New System.Drawing.Point(8, 272)
        Me.lblnmMesDia_006.Name = "lblnmMesDia_006"
        Me.lblnmMesDia_006.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_006.TabIndex = 28
        Me.lblnmMesDia_006.Text = "           Julho             D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_005
        '
        Me.lblnmMesDia_005.AutoSize = False
        Me.lblnmMesDia_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_005.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_005.Location = New System.Drawing.Point(532, 148)
        Me.lblnmMesDia_005.Name = "lblnmMesDia_005"
        Me.lblnmMesDia_005.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_005.TabIndex = 29
        Me.lblnmMesDia_005.Text = "          Junho             D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_004
        '
        Me.lblnmMesDia_004.AutoSize = False
        Me.lblnmMesDia_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_004.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_004.Location = New System.Drawing.Point(425, 148)
        Me.lblnmMesDia_004.Name = "lblnmMesDia_004"
        Me.lblnmMesDia_004.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_004.TabIndex = 18
        Me.lblnmMesDia_004.Text = "            Maio              D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_003
        '
        Me.lblnmMesDia_003.AutoSize = False
        Me.lblnmMesDia_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_003.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_003.Location = New System.Drawing.Point(319, 148)
        Me.lblnmMesDia_003.Name = "lblnmMesDia_003"
        Me.lblnmMesDia_003.Size = New System.Drawing.Size(103, 31)
        Me.lblnmMesDia_003.TabIndex = 19
        Me.lblnmMesDia_003.Text = "             Abril             D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_002
        '
        Me.lblnmMesDia_002.AutoSize = False
        Me.lblnmMesDia_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_002.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_002.Location = New System.Drawing.Point(217, 148)
        Me.lblnmMesDia_002.Name = "lblnmMesDia_002"
        Me.lblnmMesDia_002.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_002.TabIndex = 20
        Me.lblnmMesDia_002.Text = "           Março            D  S  T  Q  Q  S  S"
        '
        'lblnmMesDia_001
        '
        Me.lblnmMesDia_001.AutoSize = False
        Me.lblnmMesDia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_001.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_001.Location = New System.Drawing.Point(115, 148)
        Me.lblnmMesDia_001.Name = "lblnmMesDia_001"
        Me.lblnmMesDia_001.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_001.TabIndex = 21
        Me.lblnmMesDia_001.Text = "        Fevereiro         D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_000
        '
        Me.lblnmMesDia_000.AutoSize = False
        Me.lblnmMesDia_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmMesDia_000.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_000.Location = New System.Drawing.Point(10, 148)
        Me.lblnmMesDia_000.Name = "lblnmMesDia_000"
        Me.lblnmMesDia_000.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_000.TabIndex = 22
        Me.lblnmMesDia_000.Text = "         Janeiro            D  S  T  Q  Q   S  S"
        '
        'frmFeriado
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(624, 401)
        Me.HelpContextID = 99494
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(111, 145)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmFeriado"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Calendário de Feriados"
        Me.Controls.Add(Me.cmdAnoAnterior)
        Me.Controls.Add(Me.picImprime)
        Me.Controls.Add(Me.cmdProximoAno)
        Me.Controls.Add(Me.mskCdFilial)
        Me.Controls.Add(Me.picFig_011)
        Me.Controls.Add(Me.picFig_010)
        Me.Controls.Add(Me.picFig_009)
        Me.Controls.Add(Me.picFig_008)
        Me.Controls.Add(Me.picFig_007)
        Me.Controls.Add(Me.picFig_006)
        Me.Controls.Add(Me.picFig_005)
        Me.Controls.Add(Me.picFig_004)
        Me.Controls.Add(Me.picFig_003)
        Me.Controls.Add(Me.picFig_002)
        Me.Controls.Add(Me.picFig_001)
        Me.Controls.Add(Me.picFig_000)
        Me.Controls.Add(Me.mskAno)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSequenciaIndicadorFuncional)
        Me.Controls.Add(Me.imagem1)
        Me.Controls.Add(Me.lblnmMesDia_011)
        Me.Controls.Add(Me.lblnmMesDia_010)
        Me.Controls.Add(Me.lblnmMesDia_009)
        Me.Controls.Add(Me.lblnmMesDia_008)
        Me.Controls.Add(Me.lblnmMesDia_007)
        Me.Controls.Add(Me.lblnmMesDia_006)
        Me.Controls.Add(Me.lblnmMesDia_005)
        Me.Controls.Add(Me.lblnmMesDia_004)
        Me.Controls.Add(Me.lblnmMesDia_003)
        Me.Controls.Add(Me.lblnmMesDia_002)
        Me.Controls.Add(Me.lblnmMesDia_001)
        Me.Controls.Add(Me.lblnmMesDia_000)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.picImprime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFig_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskSequenciaIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imagem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdAnoAnterior As SUControls.SUFocusButton
    Public WithEvents picImprime As SUControls.SUPictureBox
    Public WithEvents cmdProximoAno As SUControls.SUFocusButton
    Public WithEvents mskCdFilial As SUControls.SUMask
    Public WithEvents picFig_011 As SUControls.SUPictureBox
    Public WithEvents picFig_010 As SUControls.SUPictureBox
    Public WithEvents picFig_009 As SUControls.SUPictureBox
    Public WithEvents picFig_008 As SUControls.SUPictureBox
    Public WithEvents picFig_007 As SUControls.SUPictureBox
    Public WithEvents picFig_006 As SUControls.SUPictureBox
    Public WithEvents picFig_005 As SUControls.SUPictureBox
    Public WithEvents picFig_004 As SUControls.SUPictureBox
    Public WithEvents picFig_003 As SUControls.SUPictureBox
    Public WithEvents picFig_002 As SUControls.SUPictureBox
    Public WithEvents picFig_001 As SUControls.SUPictureBox
    Public WithEvents picFig_000 As SUControls.SUPictureBox
    Public WithEvents mskAno As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskSequenciaIndicadorFuncional As SUControls.SUMask
    Public WithEvents imagem1 As SUControls.SUImage
    Public WithEvents lblnmMesDia_011 As SUControls.SULabel
    Public WithEvents lblnmMesDia_010 As SUControls.SULabel
    Public WithEvents lblnmMesDia_009 As SUControls.SULabel
    Public WithEvents lblnmMesDia_008 As SUControls.SULabel
    Public WithEvents lblnmMesDia_007 As SUControls.SULabel
    Public WithEvents lblnmMesDia_006 As SUControls.SULabel
    Public WithEvents lblnmMesDia_005 As SUControls.SULabel
    Public WithEvents lblnmMesDia_004 As SUControls.SULabel
    Public WithEvents lblnmMesDia_003 As SUControls.SULabel
    Public WithEvents lblnmMesDia_002 As SUControls.SULabel
    Public WithEvents lblnmMesDia_001 As SUControls.SULabel
    Public WithEvents lblnmMesDia_000 As SUControls.SULabel
End Class
