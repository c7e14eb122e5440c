<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeriadoAno
    Inherits SUControls.SUForm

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.SpndtAno = New VBLibrary.VB6UpDown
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
        CType(Me.SpndtAno, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SuspendLayout()
        '
        'SpndtAno
        '
        Me.SpndtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtAno.Location = New System.Drawing.Point(89, 48)
        Me.SpndtAno.Name = "SpndtAno"
        Me.SpndtAno.Size = New System.Drawing.Size(17, 21)
        Me.SpndtAno.TabIndex = 1
        '
        'picFig_011
        '
        Me.picFig_011.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_011.AutoRedraw = True
        Me.picFig_011.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_011.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_011.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_011.Location = New System.Drawing.Point(527, 244)
        Me.picFig_011.Name = "picFig_011"
        Me.picFig_011.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_011.Size = New System.Drawing.Size(102, 89)
        Me.picFig_011.TabIndex = 13
        '
        'picFig_010
        '
        Me.picFig_010.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_010.AutoRedraw = True
        Me.picFig_010.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_010.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_010.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_010.Location = New System.Drawing.Point(421, 244)
        Me.picFig_010.Name = "picFig_010"
        Me.picFig_010.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_010.Size = New System.Drawing.Size(102, 89)
        Me.picFig_010.TabIndex = 12
        '
        'picFig_009
        '
        Me.picFig_009.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_009.AutoRedraw = True
        Me.picFig_009.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_009.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_009.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_009.Location = New System.Drawing.Point(315, 244)
        Me.picFig_009.Name = "picFig_009"
        Me.picFig_009.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_009.Size = New System.Drawing.Size(102, 89)
        Me.picFig_009.TabIndex = 11
        '
        'picFig_008
        '
        Me.picFig_008.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_008.AutoRedraw = True
        Me.picFig_008.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_008.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_008.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_008.Location = New System.Drawing.Point(210, 244)
        Me.picFig_008.Name = "picFig_008"
        Me.picFig_008.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_008.Size = New System.Drawing.Size(102, 89)
        Me.picFig_008.TabIndex = 10
        '
        'picFig_007
        '
        Me.picFig_007.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_007.AutoRedraw = True
        Me.picFig_007.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_007.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_007.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_007.Location = New System.Drawing.Point(105, 244)
        Me.picFig_007.Name = "picFig_007"
        Me.picFig_007.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_007.Size = New System.Drawing.Size(102, 89)
        Me.picFig_007.TabIndex = 9
        '
        'picFig_006
        '
        Me.picFig_006.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_006.AutoRedraw = True
        Me.picFig_006.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_006.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_006.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_006.Location = New System.Drawing.Point(4, 243)
        Me.picFig_006.Name = "picFig_006"
        Me.picFig_006.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_006.Size = New System.Drawing.Size(102, 89)
        Me.picFig_006.TabIndex = 8
        '
        'picFig_005
        '
        Me.picFig_005.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_005.AutoRedraw = True
        Me.picFig_005.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_005.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_005.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_005.Location = New System.Drawing.Point(527, 112)
        Me.picFig_005.Name = "picFig_005"
        Me.picFig_005.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_005.Size = New System.Drawing.Size(102, 89)
        Me.picFig_005.TabIndex = 7
        '
        'picFig_004
        '
        Me.picFig_004.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_004.AutoRedraw = True
        Me.picFig_004.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_004.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_004.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_004.Location = New System.Drawing.Point(421, 112)
        Me.picFig_004.Name = "picFig_004"
        Me.picFig_004.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_004.Size = New System.Drawing.Size(102, 89)
        Me.picFig_004.TabIndex = 6
        '
        'picFig_003
        '
        Me.picFig_003.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_003.AutoRedraw = True
        Me.picFig_003.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_003.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_003.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_003.Location = New System.Drawing.Point(315, 111)
        Me.picFig_003.Name = "picFig_003"
        Me.picFig_003.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_003.Size = New System.Drawing.Size(102, 89)
        Me.picFig_003.TabIndex = 5
        '
        'picFig_002
        '
        Me.picFig_002.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_002.AutoRedraw = True
        Me.picFig_002.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_002.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_002.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_002.Location = New System.Drawing.Point(212, 111)
        Me.picFig_002.Name = "picFig_002"
        Me.picFig_002.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_002.Size = New System.Drawing.Size(102, 89)
        Me.picFig_002.TabIndex = 4
        '
        'picFig_001
        '
        Me.picFig_001.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_001.AutoRedraw = True
        Me.picFig_001.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_001.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_001.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_001.Location = New System.Drawing.Point(104, 111)
        Me.picFig_001.Name = "picFig_001"
        Me.picFig_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_001.Size = New System.Drawing.Size(102, 89)
        Me.picFig_001.TabIndex = 3
        '
        'picFig_000
        '
        Me.picFig_000.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picFig_000.AutoRedraw = True
        Me.picFig_000.BackColor = System.Drawing.SystemColors.Window
        Me.picFig_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picFig_000.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_000.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFig_000.Location = New System.Drawing.Point(4, 111)
        Me.picFig_000.Name = "picFig_000"
        Me.picFig_000.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vb6Pixels
        Me.picFig_000.Size = New System.Drawing.Size(102, 89)
        Me.picFig_000.TabIndex = 2
        '
        'mskAno
        '
        Me.mskAno.Caption = "Ano:"
        Me.mskAno.ConsiderNullAsZero = False
        Me.mskAno.ConsiderNumberAsString = True
        Me.mskAno.DataType = SUControls.SUMaskDataType.Number
        Me.mskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAno.KeyPreview = True
        Me.mskAno.Location = New System.Drawing.Point(20, 48)
        Me.mskAno.Mask = "####"
        Me.mskAno.Name = "mskAno"
        Me.mskAno.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskAno.Size = New System.Drawing.Size(69, 21)
        Me.mskAno.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vb6AlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(621, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'lblnmMesDia_011
        '
        Me.lblnmMesDia_011.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_011.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_011.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_011.Location = New System.Drawing.Point(527, 216)
        Me.lblnmMesDia_011.Name = "lblnmMesDia_011"
        Me.lblnmMesDia_011.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_011.TabIndex = 17
        Me.lblnmMesDia_011.Text = "       Dezembro            D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_010
        '
        Me.lblnmMesDia_010.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_010.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_010.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_010.Location = New System.Drawing.Point(421, 216)
        Me.lblnmMesDia_010.Name = "lblnmMesDia_010"
        Me.lblnmMesDia_010.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_010.TabIndex = 18
        Me.lblnmMesDia_010.Text = "       Novembro            D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_009
        '
        Me.lblnmMesDia_009.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_009.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_009.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_009.Location = New System.Drawing.Point(315, 216)
        Me.lblnmMesDia_009.Name = "lblnmMesDia_009"
        Me.lblnmMesDia_009.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_009.TabIndex = 19
        Me.lblnmMesDia_009.Text = "         Outubro             D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_008
        '
        Me.lblnmMesDia_008.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_008.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_008.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_008.Location = New System.Drawing.Point(210, 216)
        Me.lblnmMesDia_008.Name = "lblnmMesDia_008"
        Me.lblnmMesDia_008.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_008.TabIndex = 20
        Me.lblnmMesDia_008.Text = "       Setembro             D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_007
        '
        Me.lblnmMesDia_007.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_007.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_007.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_007.Location = New System.Drawing.Point(105, 216)
        Me.lblnmMesDia_007.Name = "lblnmMesDia_007"
        Me.lblnmMesDia_007.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_007.TabIndex = 21
        Me.lblnmMesDia_007.Text = "          Agosto              D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_006
        '
        Me.lblnmMesDia_006.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_006.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_006.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_006.Location = New System.Drawing.Point(4, 216)
        Me.lblnmMesDia_006.Name = "lblnmMesDia_006"
        Me.lblnmMesDia_006.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_006.TabIndex = 22
        Me.lblnmMesDia_006.Text = "            Julho               D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_005
        '
        Me.lblnmMesDia_005.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_005.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_005.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_005.Location = New System.Drawing.Point(527, 83)
        Me.lblnmMesDia_005.Name = "lblnmMesDia_005"
        Me.lblnmMesDia_005.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_005.TabIndex = 23
        Me.lblnmMesDia_005.Text = "           Junho               D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_004
        '
        Me.lblnmMesDia_004.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_004.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_004.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_004.Location = New System.Drawing.Point(420, 83)
        Me.lblnmMesDia_004.Name = "lblnmMesDia_004"
        Me.lblnmMesDia_004.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_004.TabIndex = 24
        Me.lblnmMesDia_004.Text = "            Maio               D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_003
        '
        Me.lblnmMesDia_003.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_003.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_003.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_003.Location = New System.Drawing.Point(312, 83)
        Me.lblnmMesDia_003.Name = "lblnmMesDia_003"
        Me.lblnmMesDia_003.Size = New System.Drawing.Size(103, 30)
        Me.lblnmMesDia_003.TabIndex = 25
        Me.lblnmMesDia_003.Text = "             Abril                 D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_002
        '
        Me.lblnmMesDia_002.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_002.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_002.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_002.Location = New System.Drawing.Point(212, 83)
        Me.lblnmMesDia_002.Name = "lblnmMesDia_002"
        Me.lblnmMesDia_002.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_002.TabIndex = 26
        Me.lblnmMesDia_002.Text = "           Março               D  S  T  Q  Q  S  S"
        '
        'lblnmMesDia_001
        '
        Me.lblnmMesDia_001.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_001.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_001.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_001.Location = New System.Drawing.Point(110, 83)
        Me.lblnmMesDia_001.Name = "lblnmMesDia_001"
        Me.lblnmMesDia_001.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_001.TabIndex = 15
        Me.lblnmMesDia_001.Text = "         Fevereiro           D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_000
        '
        Me.lblnmMesDia_000.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.lblnmMesDia_000.BackColor = System.Drawing.SystemColors.Window
        Me.lblnmMesDia_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.lblnmMesDia_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_000.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblnmMesDia_000.Location = New System.Drawing.Point(5, 83)
        Me.lblnmMesDia_000.Name = "lblnmMesDia_000"
        Me.lblnmMesDia_000.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_000.TabIndex = 16
        Me.lblnmMesDia_000.Text = "         Janeiro               D  S  T  Q  Q   S  S"
        '
        'frmFeriadoAno
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(621, 337)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SpndtAno)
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
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(113, 78)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFeriadoAno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Calendário de Feriado"
        CType(Me.SpndtAno, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SpndtAno As VBLibrary.VB6UpDown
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
    Public picFig As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
    Public lblnmMesDia As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

End Class
