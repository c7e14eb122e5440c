<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoCalendario
    Inherits Torravo.GP.frmBase

    '''<summary>
    '''Required designer variable.
    '''</summary>
    Private components As System.ComponentModel.IContainer

    Public picFig As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
    Public lblnmMesDia As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents cmdAnoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoAno As SUControls.SUFocusButton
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
    Public WithEvents lblCalculaData As SUControls.SULabel
    Public WithEvents lblFuncionario As SUControls.SULabel
    Public WithEvents imagem1 As SUControls.SUImage
    Public WithEvents lblAnoImprime As SUControls.SULabel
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

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvaliacaoCalendario))
        Me.cmdAnoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoAno = New SUControls.SUFocusButton()
        Me.picFig_011 = New SUControls.SUPictureBox()
        Me.picFig_010 = New SUControls.SUPictureBox()
        Me.picFig_009 = New SUControls.SUPictureBox()
        Me.picFig_008 = New SUControls.SUPictureBox()
        Me.picFig_007 = New SUControls.SUPictureBox()
        Me.picFig_006 = New SUControls.SUPictureBox()
        Me.picFig_005 = New SUControls.SUPictureBox()
        Me.picFig_004 = New SUControls.SUPictureBox()
        Me.picFig_003 = New SUControls.SUPictureBox()
        Me.picFig_002 = New SUControls.SUPictureBox()
        Me.picFig_001 = New SUControls.SUPictureBox()
        Me.picFig_000 = New SUControls.SUPictureBox()
        Me.mskAno = New SUControls.SUMask()
        Me.lblCalculaData = New SUControls.SULabel()
        Me.lblFuncionario = New SUControls.SULabel()
        Me.imagem1 = New SUControls.SUImage()
        Me.lblAnoImprime = New SUControls.SULabel()
        Me.lblnmMesDia_011 = New SUControls.SULabel()
        Me.lblnmMesDia_010 = New SUControls.SULabel()
        Me.lblnmMesDia_009 = New SUControls.SULabel()
        Me.lblnmMesDia_008 = New SUControls.SULabel()
        Me.lblnmMesDia_007 = New SUControls.SULabel()
        Me.lblnmMesDia_006 = New SUControls.SULabel()
        Me.lblnmMesDia_005 = New SUControls.SULabel()
        Me.lblnmMesDia_004 = New SUControls.SULabel()
        Me.lblnmMesDia_003 = New SUControls.SULabel()
        Me.lblnmMesDia_002 = New SUControls.SULabel()
        Me.lblnmMesDia_001 = New SUControls.SULabel()
        Me.lblnmMesDia_000 = New SUControls.SULabel()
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
        CType(Me.imagem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAnoAnterior
        '
        Me.cmdAnoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnoAnterior.HelpContextID = 4
        Me.cmdAnoAnterior.Location = New System.Drawing.Point(87, 5)
        Me.cmdAnoAnterior.Name = "cmdAnoAnterior"
        Me.cmdAnoAnterior.Picture = CType(resources.GetObject("cmdAnoAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnoAnterior.TabIndex = 28
        Me.cmdAnoAnterior.TabStop = False
        '
        'cmdProximoAno
        '
        Me.cmdProximoAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoAno.HelpContextID = 5
        Me.cmdProximoAno.Location = New System.Drawing.Point(104, 5)
        Me.cmdProximoAno.Name = "cmdProximoAno"
        Me.cmdProximoAno.Picture = CType(resources.GetObject("cmdProximoAno.Picture"), System.Drawing.Image)
        Me.cmdProximoAno.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoAno.TabIndex = 14
        Me.cmdProximoAno.TabStop = False
        '
        'picFig_011
        '
        Me.picFig_011.AutoRedraw = True
        Me.picFig_011.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_011.BackColor = System.Drawing.Color.White
        Me.picFig_011.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_011.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_011.Location = New System.Drawing.Point(523, 181)
        Me.picFig_011.Name = "picFig_011"
        Me.picFig_011.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_011.Size = New System.Drawing.Size(102, 89)
        Me.picFig_011.TabIndex = 12
        '
        'picFig_010
        '
        Me.picFig_010.AutoRedraw = True
        Me.picFig_010.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_010.BackColor = System.Drawing.Color.White
        Me.picFig_010.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_010.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_010.Location = New System.Drawing.Point(417, 181)
        Me.picFig_010.Name = "picFig_010"
        Me.picFig_010.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_010.Size = New System.Drawing.Size(102, 89)
        Me.picFig_010.TabIndex = 11
        '
        'picFig_009
        '
        Me.picFig_009.AutoRedraw = True
        Me.picFig_009.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_009.BackColor = System.Drawing.Color.White
        Me.picFig_009.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_009.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_009.Location = New System.Drawing.Point(311, 181)
        Me.picFig_009.Name = "picFig_009"
        Me.picFig_009.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_009.Size = New System.Drawing.Size(102, 89)
        Me.picFig_009.TabIndex = 10
        '
        'picFig_008
        '
        Me.picFig_008.AutoRedraw = True
        Me.picFig_008.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_008.BackColor = System.Drawing.Color.White
        Me.picFig_008.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_008.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_008.Location = New System.Drawing.Point(206, 181)
        Me.picFig_008.Name = "picFig_008"
        Me.picFig_008.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_008.Size = New System.Drawing.Size(102, 89)
        Me.picFig_008.TabIndex = 9
        '
        'picFig_007
        '
        Me.picFig_007.AutoRedraw = True
        Me.picFig_007.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_007.BackColor = System.Drawing.Color.White
        Me.picFig_007.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_007.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_007.Location = New System.Drawing.Point(101, 181)
        Me.picFig_007.Name = "picFig_007"
        Me.picFig_007.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_007.Size = New System.Drawing.Size(102, 89)
        Me.picFig_007.TabIndex = 8
        '
        'picFig_006
        '
        Me.picFig_006.AutoRedraw = True
        Me.picFig_006.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_006.BackColor = System.Drawing.Color.White
        Me.picFig_006.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_006.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_006.Location = New System.Drawing.Point(0, 181)
        Me.picFig_006.Name = "picFig_006"
        Me.picFig_006.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_006.Size = New System.Drawing.Size(102, 89)
        Me.picFig_006.TabIndex = 7
        '
        'picFig_005
        '
        Me.picFig_005.AutoRedraw = True
        Me.picFig_005.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_005.BackColor = System.Drawing.Color.White
        Me.picFig_005.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_005.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_005.Location = New System.Drawing.Point(518, 60)
        Me.picFig_005.Name = "picFig_005"
        Me.picFig_005.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_005.Size = New System.Drawing.Size(102, 89)
        Me.picFig_005.TabIndex = 6
        '
        'picFig_004
        '
        Me.picFig_004.AutoRedraw = True
        Me.picFig_004.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_004.BackColor = System.Drawing.Color.White
        Me.picFig_004.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_004.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_004.Location = New System.Drawing.Point(412, 60)
        Me.picFig_004.Name = "picFig_004"
        Me.picFig_004.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_004.Size = New System.Drawing.Size(102, 89)
        Me.picFig_004.TabIndex = 5
        '
        'picFig_003
        '
        Me.picFig_003.AutoRedraw = True
        Me.picFig_003.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_003.BackColor = System.Drawing.Color.White
        Me.picFig_003.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_003.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_003.Location = New System.Drawing.Point(308, 60)
        Me.picFig_003.Name = "picFig_003"
        Me.picFig_003.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_003.Size = New System.Drawing.Size(102, 89)
        Me.picFig_003.TabIndex = 4
        '
        'picFig_002
        '
        Me.picFig_002.AutoRedraw = True
        Me.picFig_002.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_002.BackColor = System.Drawing.Color.White
        Me.picFig_002.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_002.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_002.Location = New System.Drawing.Point(205, 60)
        Me.picFig_002.Name = "picFig_002"
        Me.picFig_002.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_002.Size = New System.Drawing.Size(102, 89)
        Me.picFig_002.TabIndex = 3
        '
        'picFig_001
        '
        Me.picFig_001.AutoRedraw = True
        Me.picFig_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_001.BackColor = System.Drawing.Color.White
        Me.picFig_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_001.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_001.Location = New System.Drawing.Point(102, 60)
        Me.picFig_001.Name = "picFig_001"
        Me.picFig_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_001.Size = New System.Drawing.Size(102, 89)
        Me.picFig_001.TabIndex = 2
        '
        'picFig_000
        '
        Me.picFig_000.AutoRedraw = True
        Me.picFig_000.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picFig_000.BackColor = System.Drawing.Color.White
        Me.picFig_000.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFig_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.picFig_000.Font = New System.Drawing.Font("Arial", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFig_000.Location = New System.Drawing.Point(-1, 60)
        Me.picFig_000.Name = "picFig_000"
        Me.picFig_000.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbPixels
        Me.picFig_000.Size = New System.Drawing.Size(102, 89)
        Me.picFig_000.TabIndex = 1
        '
        'mskAno
        '
        Me.mskAno.Caption = "Ano:"
        Me.mskAno.ConsiderNullAsZero = False
        Me.mskAno.DataType = SUControls.SUMaskDataType.suNum
        Me.mskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAno.HelpContextID = 99087
        Me.mskAno.Location = New System.Drawing.Point(17, 5)
        Me.mskAno.Mask = "####"
        Me.mskAno.Name = "mskAno"
        Me.mskAno.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskAno.Size = New System.Drawing.Size(69, 19)
        Me.mskAno.TabIndex = 0
        Me.mskAno.Text = ""
        '
        'lblCalculaData
        '
        Me.lblCalculaData.AutoSize = False
        Me.lblCalculaData.BackColor = System.Drawing.SystemColors.Control
        Me.lblCalculaData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalculaData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCalculaData.Location = New System.Drawing.Point(8, 275)
        Me.lblCalculaData.Name = "lblCalculaData"
        Me.lblCalculaData.Size = New System.Drawing.Size(600, 19)
        Me.lblCalculaData.TabIndex = 29
        '
        'lblFuncionario
        '
        Me.lblFuncionario.AutoSize = False
        Me.lblFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFuncionario.Location = New System.Drawing.Point(144, 9)
        Me.lblFuncionario.Name = "lblFuncionario"
        Me.lblFuncionario.Size = New System.Drawing.Size(470, 15)
        Me.lblFuncionario.TabIndex = 27
        Me.lblFuncionario.Text = "Funcionário"
        '
        'imagem1
        '
        Me.imagem1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imagem1.Location = New System.Drawing.Point(7, 365)
        Me.imagem1.Name = "imagem1"
        Me.imagem1.Picture = CType(resources.GetObject("imagem1.Picture"), System.Drawing.Image)
        Me.imagem1.Size = New System.Drawing.Size(78, 19)
        Me.imagem1.Stretch = True
        Me.imagem1.Visible = False
        '
        'lblAnoImprime
        '
        Me.lblAnoImprime.AutoSize = False
        Me.lblAnoImprime.BackColor = System.Drawing.SystemColors.Control
        Me.lblAnoImprime.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblAnoImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnoImprime.ForeColor = VBLibrary.VB6Support.FromOleColor6(255)
        Me.lblAnoImprime.Location = New System.Drawing.Point(274, 1)
        Me.lblAnoImprime.Name = "lblAnoImprime"
        Me.lblAnoImprime.Size = New System.Drawing.Size(56, 27)
        Me.lblAnoImprime.TabIndex = 13
        Me.lblAnoImprime.Text = "2003"
        Me.lblAnoImprime.Visible = False
        '
        'lblnmMesDia_011
        '
        Me.lblnmMesDia_011.AutoSize = False
        Me.lblnmMesDia_011.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_011.Location = New System.Drawing.Point(523, 150)
        Me.lblnmMesDia_011.Name = "lblnmMesDia_011"
        Me.lblnmMesDia_011.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_011.TabIndex = 20
        Me.lblnmMesDia_011.Text = "       Dezembro          D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_010
        '
        Me.lblnmMesDia_010.AutoSize = False
        Me.lblnmMesDia_010.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_010.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_010.Location = New System.Drawing.Point(417, 150)
        Me.lblnmMesDia_010.Name = "lblnmMesDia_010"
        Me.lblnmMesDia_010.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_010.TabIndex = 21
        Me.lblnmMesDia_010.Text = "       Novembro          D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_009
        '
        Me.lblnmMesDia_009.AutoSize = False
        Me.lblnmMesDia_009.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_009.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_009.Location = New System.Drawing.Point(311, 150)
        Me.lblnmMesDia_009.Name = "lblnmMesDia_009"
        Me.lblnmMesDia_009.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_009.TabIndex = 22
        Me.lblnmMesDia_009.Text = "         Outubro            D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_008
        '
        Me.lblnmMesDia_008.AutoSize = False
        Me.lblnmMesDia_008.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_008.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_008.Location = New System.Drawing.Point(206, 150)
        Me.lblnmMesDia_008.Name = "lblnmMesDia_008"
        Me.lblnmMesDia_008.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_008.TabIndex = 23
        Me.lblnmMesDia_008.Text = "       Setembro           D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_007
        '
        Me.lblnmMesDia_007.AutoSize = False
        Me.lblnmMesDia_007.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_007.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_007.Location = New System.Drawing.Point(102, 153)
        Me.lblnmMesDia_007.Name = "lblnmMesDia_007"
        Me.lblnmMesDia_007.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_007.TabIndex = 24
        Me.lblnmMesDia_007.Text = "          Agosto             D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_006
        '
        Me.lblnmMesDia_006.AutoSize = False
        Me.lblnmMesDia_006.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_006.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_006.Location = New System.Drawing.Point(0, 150)
        Me.lblnmMesDia_006.Name = "lblnmMesDia_006"
        Me.lblnmMesDia_006.Size = New System.Drawing.Size(102, 31)
        Me.lblnmMesDia_006.TabIndex = 25
        Me.lblnmMesDia_006.Text = "            Julho              D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_005
        '
        Me.lblnmMesDia_005.AutoSize = False
        Me.lblnmMesDia_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_005.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_005.Location = New System.Drawing.Point(518, 30)
        Me.lblnmMesDia_005.Name = "lblnmMesDia_005"
        Me.lblnmMesDia_005.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_005.TabIndex = 26
        Me.lblnmMesDia_005.Text = "           Junho              D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_004
        '
        Me.lblnmMesDia_004.AutoSize = False
        Me.lblnmMesDia_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_004.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_004.Location = New System.Drawing.Point(411, 30)
        Me.lblnmMesDia_004.Name = "lblnmMesDia_004"
        Me.lblnmMesDia_004.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_004.TabIndex = 15
        Me.lblnmMesDia_004.Text = "            Maio               D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_003
        '
        Me.lblnmMesDia_003.AutoSize = False
        Me.lblnmMesDia_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_003.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_003.Location = New System.Drawing.Point(305, 30)
        Me.lblnmMesDia_003.Name = "lblnmMesDia_003"
        Me.lblnmMesDia_003.Size = New System.Drawing.Size(103, 29)
        Me.lblnmMesDia_003.TabIndex = 16
        Me.lblnmMesDia_003.Text = "             Abril              D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_002
        '
        Me.lblnmMesDia_002.AutoSize = False
        Me.lblnmMesDia_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_002.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_002.Location = New System.Drawing.Point(203, 30)
        Me.lblnmMesDia_002.Name = "lblnmMesDia_002"
        Me.lblnmMesDia_002.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_002.TabIndex = 17
        Me.lblnmMesDia_002.Text = "           Março              D  S  T  Q  Q  S  S"
        '
        'lblnmMesDia_001
        '
        Me.lblnmMesDia_001.AutoSize = False
        Me.lblnmMesDia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_001.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_001.Location = New System.Drawing.Point(104, 31)
        Me.lblnmMesDia_001.Name = "lblnmMesDia_001"
        Me.lblnmMesDia_001.Size = New System.Drawing.Size(102, 28)
        Me.lblnmMesDia_001.TabIndex = 18
        Me.lblnmMesDia_001.Text = "         Fevereiro         D  S  T  Q  Q   S  S"
        '
        'lblnmMesDia_000
        '
        Me.lblnmMesDia_000.AutoSize = False
        Me.lblnmMesDia_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmMesDia_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbFixedSingle
        Me.lblnmMesDia_000.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmMesDia_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmMesDia_000.Location = New System.Drawing.Point(0, 30)
        Me.lblnmMesDia_000.Name = "lblnmMesDia_000"
        Me.lblnmMesDia_000.Size = New System.Drawing.Size(102, 30)
        Me.lblnmMesDia_000.TabIndex = 19
        Me.lblnmMesDia_000.Text = "         Janeiro             D  S  T  Q  Q   S  S"
        '
        'frmAvaliacaoCalendario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(622, 297)
        Me.HelpContextID = 99085
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(49, 119)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmAvaliacaoCalendario"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuCalendario"
        Me.Text = "Calendário da Avaliação"
        Me.Controls.Add(Me.cmdAnoAnterior)
        Me.Controls.Add(Me.cmdProximoAno)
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
        Me.Controls.Add(Me.lblCalculaData)
        Me.Controls.Add(Me.lblFuncionario)
        Me.Controls.Add(Me.imagem1)
        Me.Controls.Add(Me.lblAnoImprime)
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
        CType(Me.imagem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
