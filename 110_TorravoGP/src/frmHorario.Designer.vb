<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHorario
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHorario))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboJornada = New SUControls.SUComboBox()
        Me.cboHrFlexivel = New SUControls.SUComboBox()
        Me.optDecimal = New SUControls.SUOptionButton()
        Me.optRelogio = New SUControls.SUOptionButton()
        Me.txtdsHorario = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskCdTurno = New SUControls.SUMask()
        Me.txtHrTotal = New SUControls.SUMask()
        Me.txtHrNoturna = New SUControls.SUMask()
        Me.txtHrDiurnaExcede = New SUControls.SUMask()
        Me.txtHrNoturnaExcede = New SUControls.SUMask()
        Me.lblDsTurno = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskHrEntrada = New SUControls.SUMask()
        Me.mskHrSaida = New SUControls.SUMask()
        Me.mskHrInicioIntervalo = New SUControls.SUMask()
        Me.mskHrFimIntervalo = New SUControls.SUMask()
        Me.mskCdHorario = New SUControls.SUMask()
        Me.cmdUltimoHorario = New SUControls.SUFocusButton()
        Me.cmdPrimeiroHorario = New SUControls.SUFocusButton()
        Me.cmdHorarioAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoHorario = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblIntervaloDeJornada = New SUControls.SULabel()
        Me.lblHorarioFlexivel = New SUControls.SULabel()
        CType(Me.txtdsHorario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskCdTurno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrNoturna, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrDiurnaExcede, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrNoturnaExcede, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskHrEntrada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHrSaida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHrInicioIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskHrFimIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdHorario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboJornada
        '
        Me.cboJornada.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboJornada.Location = New System.Drawing.Point(302, 299)
        Me.cboJornada.Name = "cboJornada"
        Me.cboJornada.Size = New System.Drawing.Size(165, 21)
        Me.cboJornada.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboJornada.TabIndex = 24
        '
        'cboHrFlexivel
        '
        Me.cboHrFlexivel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHrFlexivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHrFlexivel.Location = New System.Drawing.Point(98, 299)
        Me.cboHrFlexivel.Name = "cboHrFlexivel"
        Me.cboHrFlexivel.Size = New System.Drawing.Size(66, 21)
        Me.cboHrFlexivel.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboHrFlexivel.TabIndex = 22
        '
        'optDecimal
        '
        Me.optDecimal.BackColor = System.Drawing.SystemColors.Control
        Me.optDecimal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDecimal.Checked = True
        Me.optDecimal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDecimal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDecimal.Location = New System.Drawing.Point(328, 41)
        Me.optDecimal.Name = "optDecimal"
        Me.optDecimal.Size = New System.Drawing.Size(81, 19)
        Me.optDecimal.TabIndex = 2
        Me.optDecimal.TabStop = True
        Me.optDecimal.Text = "&Decimal"
        Me.optDecimal.UseVisualStyleBackColor = False
        Me.optDecimal.Visible = False
        '
        'optRelogio
        '
        Me.optRelogio.BackColor = System.Drawing.SystemColors.Control
        Me.optRelogio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optRelogio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelogio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelogio.Location = New System.Drawing.Point(416, 41)
        Me.optRelogio.Name = "optRelogio"
        Me.optRelogio.Size = New System.Drawing.Size(81, 18)
        Me.optRelogio.TabIndex = 3
        Me.optRelogio.Text = "&Relógio"
        Me.optRelogio.UseVisualStyleBackColor = False
        Me.optRelogio.Visible = False
        '
        'txtdsHorario
        '
        Me.txtdsHorario.Caption = "Descrição:"
        Me.txtdsHorario.ConsiderNullAsZero = False
        Me.txtdsHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsHorario.KeyPreview = True
        Me.txtdsHorario.Location = New System.Drawing.Point(14, 65)
        Me.txtdsHorario.MaxLength = 50
        Me.txtdsHorario.Name = "txtdsHorario"
        Me.txtdsHorario.Size = New System.Drawing.Size(475, 20)
        Me.txtdsHorario.TabIndex = 1
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskCdTurno)
        Me.Frame3D2.Controls.Add(Me.txtHrTotal)
        Me.Frame3D2.Controls.Add(Me.txtHrNoturna)
        Me.Frame3D2.Controls.Add(Me.txtHrDiurnaExcede)
        Me.Frame3D2.Controls.Add(Me.txtHrNoturnaExcede)
        Me.Frame3D2.Controls.Add(Me.lblDsTurno)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(216, 89)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(273, 193)
        Me.Frame3D2.TabIndex = 8
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Informar Horas de Dia em Decimal:"
        '
        'mskCdTurno
        '
        Me.mskCdTurno.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.mskCdTurno.Caption = "Turno:"
        Me.mskCdTurno.ConsiderNullAsZero = False
        Me.mskCdTurno.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTurno.HelpButton = True
        Me.mskCdTurno.KeyPreview = True
        Me.mskCdTurno.Location = New System.Drawing.Point(10, 142)
        Me.mskCdTurno.Mask = "#0"
        Me.mskCdTurno.Name = "mskCdTurno"
        Me.mskCdTurno.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdTurno.Size = New System.Drawing.Size(89, 20)
        Me.mskCdTurno.TabIndex = 12
        '
        'txtHrTotal
        '
        Me.txtHrTotal.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.txtHrTotal.Caption = "Horas Trabalhadas:"
        Me.txtHrTotal.ConsiderNullAsZero = False
        Me.txtHrTotal.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrTotal.KeyPreview = True
        Me.txtHrTotal.Location = New System.Drawing.Point(68, 25)
        Me.txtHrTotal.Mask = "#0,0000"
        Me.txtHrTotal.Name = "txtHrTotal"
        Me.txtHrTotal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtHrTotal.Size = New System.Drawing.Size(169, 20)
        Me.txtHrTotal.TabIndex = 8
        '
        'txtHrNoturna
        '
        Me.txtHrNoturna.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.txtHrNoturna.Caption = "Horas de Adicional Noturno:"
        Me.txtHrNoturna.ConsiderNullAsZero = False
        Me.txtHrNoturna.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrNoturna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrNoturna.KeyPreview = True
        Me.txtHrNoturna.Location = New System.Drawing.Point(28, 56)
        Me.txtHrNoturna.Mask = "#0,0000"
        Me.txtHrNoturna.Name = "txtHrNoturna"
        Me.txtHrNoturna.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtHrNoturna.Size = New System.Drawing.Size(209, 20)
        Me.txtHrNoturna.TabIndex = 9
        '
        'txtHrDiurnaExcede
        '
        Me.txtHrDiurnaExcede.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.txtHrDiurnaExcede.Caption = "Horas Excedentes Diurnas:"
        Me.txtHrDiurnaExcede.ConsiderNullAsZero = False
        Me.txtHrDiurnaExcede.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrDiurnaExcede.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrDiurnaExcede.KeyPreview = True
        Me.txtHrDiurnaExcede.Location = New System.Drawing.Point(32, 83)
        Me.txtHrDiurnaExcede.Mask = "#0,0000"
        Me.txtHrDiurnaExcede.Name = "txtHrDiurnaExcede"
        Me.txtHrDiurnaExcede.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtHrDiurnaExcede.Size = New System.Drawing.Size(205, 20)
        Me.txtHrDiurnaExcede.TabIndex = 10
        '
        'txtHrNoturnaExcede
        '
        Me.txtHrNoturnaExcede.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.txtHrNoturnaExcede.Caption = "Horas Excedentes Noturnas:"
        Me.txtHrNoturnaExcede.ConsiderNullAsZero = False
        Me.txtHrNoturnaExcede.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtHrNoturnaExcede.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrNoturnaExcede.KeyPreview = True
        Me.txtHrNoturnaExcede.Location = New System.Drawing.Point(28, 113)
        Me.txtHrNoturnaExcede.Mask = "#0,0000"
        Me.txtHrNoturnaExcede.Name = "txtHrNoturnaExcede"
        Me.txtHrNoturnaExcede.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.txtHrNoturnaExcede.Size = New System.Drawing.Size(209, 20)
        Me.txtHrNoturnaExcede.TabIndex = 11
        '
        'lblDsTurno
        '
        Me.lblDsTurno.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsTurno.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDsTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsTurno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsTurno.Location = New System.Drawing.Point(101, 144)
        Me.lblDsTurno.Name = "lblDsTurno"
        Me.lblDsTurno.Size = New System.Drawing.Size(169, 15)
        Me.lblDsTurno.TabIndex = 14
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskHrEntrada)
        Me.Frame3D1.Controls.Add(Me.mskHrSaida)
        Me.Frame3D1.Controls.Add(Me.mskHrInicioIntervalo)
        Me.Frame3D1.Controls.Add(Me.mskHrFimIntervalo)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(2, 89)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(211, 193)
        Me.Frame3D1.TabIndex = 4
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Informar Horário:"
        '
        'mskHrEntrada
        '
        Me.mskHrEntrada.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.mskHrEntrada.Caption = "Entrada:"
        Me.mskHrEntrada.ConsiderNullAsZero = False
        Me.mskHrEntrada.DataType = SUControls.SUMaskDataType.Time
        Me.mskHrEntrada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHrEntrada.KeyPreview = True
        Me.mskHrEntrada.Location = New System.Drawing.Point(48, 30)
        Me.mskHrEntrada.Mask = "HH:MM"
        Me.mskHrEntrada.Name = "mskHrEntrada"
        Me.mskHrEntrada.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskHrEntrada.Size = New System.Drawing.Size(89, 20)
        Me.mskHrEntrada.TabIndex = 4
        '
        'mskHrSaida
        '
        Me.mskHrSaida.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.mskHrSaida.Caption = "Saída:"
        Me.mskHrSaida.ConsiderNullAsZero = False
        Me.mskHrSaida.DataType = SUControls.SUMaskDataType.Time
        Me.mskHrSaida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHrSaida.KeyPreview = True
        Me.mskHrSaida.Location = New System.Drawing.Point(56, 131)
        Me.mskHrSaida.Mask = "HH:MM"
        Me.mskHrSaida.Name = "mskHrSaida"
        Me.mskHrSaida.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskHrSaida.Size = New System.Drawing.Size(81, 20)
        Me.mskHrSaida.TabIndex = 7
        '
        'mskHrInicioIntervalo
        '
        Me.mskHrInicioIntervalo.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.mskHrInicioIntervalo.Caption = "Intervalo de:"
        Me.mskHrInicioIntervalo.ConsiderNullAsZero = False
        Me.mskHrInicioIntervalo.DataType = SUControls.SUMaskDataType.Time
        Me.mskHrInicioIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHrInicioIntervalo.KeyPreview = True
        Me.mskHrInicioIntervalo.Location = New System.Drawing.Point(28, 66)
        Me.mskHrInicioIntervalo.Mask = "HH:MM"
        Me.mskHrInicioIntervalo.Name = "mskHrInicioIntervalo"
        Me.mskHrInicioIntervalo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskHrInicioIntervalo.Size = New System.Drawing.Size(110, 20)
        Me.mskHrInicioIntervalo.TabIndex = 5
        '
        'mskHrFimIntervalo
        '
        Me.mskHrFimIntervalo.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.mskHrFimIntervalo.Caption = "Até:"
        Me.mskHrFimIntervalo.ConsiderNullAsZero = False
        Me.mskHrFimIntervalo.DataType = SUControls.SUMaskDataType.Time
        Me.mskHrFimIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHrFimIntervalo.KeyPreview = True
        Me.mskHrFimIntervalo.Location = New System.Drawing.Point(68, 100)
        Me.mskHrFimIntervalo.Mask = "HH:MM"
        Me.mskHrFimIntervalo.Name = "mskHrFimIntervalo"
        Me.mskHrFimIntervalo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskHrFimIntervalo.Size = New System.Drawing.Size(70, 20)
        Me.mskHrFimIntervalo.TabIndex = 6
        '
        'mskCdHorario
        '
        Me.mskCdHorario.Alignment = SUControls.SUMaskAlignment.Jusfied
        Me.mskCdHorario.Caption = "Código:"
        Me.mskCdHorario.ConsiderNullAsZero = False
        Me.mskCdHorario.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdHorario.HelpButton = True
        Me.mskCdHorario.KeyPreview = True
        Me.mskCdHorario.Location = New System.Drawing.Point(30, 40)
        Me.mskCdHorario.Mask = "##0"
        Me.mskCdHorario.Name = "mskCdHorario"
        Me.mskCdHorario.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdHorario.Size = New System.Drawing.Size(94, 20)
        Me.mskCdHorario.TabIndex = 0
        '
        'cmdUltimoHorario
        '
        Me.cmdUltimoHorario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoHorario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoHorario.HelpContextID = 6
        Me.cmdUltimoHorario.Image = CType(resources.GetObject("cmdUltimoHorario.Image"), System.Drawing.Image)
        Me.cmdUltimoHorario.Location = New System.Drawing.Point(175, 40)
        Me.cmdUltimoHorario.Name = "cmdUltimoHorario"
        Me.cmdUltimoHorario.Picture = CType(resources.GetObject("cmdUltimoHorario.Picture"), System.Drawing.Image)
        Me.cmdUltimoHorario.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoHorario.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoHorario.TabIndex = 16
        Me.cmdUltimoHorario.TabStop = False
        Me.cmdUltimoHorario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoHorario.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroHorario
        '
        Me.cmdPrimeiroHorario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroHorario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroHorario.HelpContextID = 3
        Me.cmdPrimeiroHorario.Image = CType(resources.GetObject("cmdPrimeiroHorario.Image"), System.Drawing.Image)
        Me.cmdPrimeiroHorario.Location = New System.Drawing.Point(124, 40)
        Me.cmdPrimeiroHorario.Name = "cmdPrimeiroHorario"
        Me.cmdPrimeiroHorario.Picture = CType(resources.GetObject("cmdPrimeiroHorario.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroHorario.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroHorario.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroHorario.TabIndex = 20
        Me.cmdPrimeiroHorario.TabStop = False
        Me.cmdPrimeiroHorario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroHorario.UseVisualStyleBackColor = False
        '
        'cmdHorarioAnterior
        '
        Me.cmdHorarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdHorarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdHorarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHorarioAnterior.HelpContextID = 4
        Me.cmdHorarioAnterior.Image = CType(resources.GetObject("cmdHorarioAnterior.Image"), System.Drawing.Image)
        Me.cmdHorarioAnterior.Location = New System.Drawing.Point(141, 40)
        Me.cmdHorarioAnterior.Name = "cmdHorarioAnterior"
        Me.cmdHorarioAnterior.Picture = CType(resources.GetObject("cmdHorarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdHorarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdHorarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdHorarioAnterior.TabIndex = 17
        Me.cmdHorarioAnterior.TabStop = False
        Me.cmdHorarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdHorarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoHorario
        '
        Me.cmdProximoHorario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoHorario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoHorario.HelpContextID = 5
        Me.cmdProximoHorario.Image = CType(resources.GetObject("cmdProximoHorario.Image"), System.Drawing.Image)
        Me.cmdProximoHorario.Location = New System.Drawing.Point(158, 40)
        Me.cmdProximoHorario.Name = "cmdProximoHorario"
        Me.cmdProximoHorario.Picture = CType(resources.GetObject("cmdProximoHorario.Picture"), System.Drawing.Image)
        Me.cmdProximoHorario.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoHorario.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoHorario.TabIndex = 18
        Me.cmdProximoHorario.TabStop = False
        Me.cmdProximoHorario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoHorario.UseVisualStyleBackColor = False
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
        SUButtonBarButton2.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(490, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'lblIntervaloDeJornada
        '
        Me.lblIntervaloDeJornada.BackColor = System.Drawing.SystemColors.Control
        Me.lblIntervaloDeJornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntervaloDeJornada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIntervaloDeJornada.Location = New System.Drawing.Point(197, 304)
        Me.lblIntervaloDeJornada.Name = "lblIntervaloDeJornada"
        Me.lblIntervaloDeJornada.Size = New System.Drawing.Size(107, 16)
        Me.lblIntervaloDeJornada.TabIndex = 23
        Me.lblIntervaloDeJornada.Text = "Intervalo de Jornada:"
        '
        'lblHorarioFlexivel
        '
        Me.lblHorarioFlexivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblHorarioFlexivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHorarioFlexivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHorarioFlexivel.Location = New System.Drawing.Point(14, 304)
        Me.lblHorarioFlexivel.Name = "lblHorarioFlexivel"
        Me.lblHorarioFlexivel.Size = New System.Drawing.Size(84, 13)
        Me.lblHorarioFlexivel.TabIndex = 21
        Me.lblHorarioFlexivel.Text = "Horário Flexível:"
        '
        'frmHorario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(490, 331)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboJornada)
        Me.Controls.Add(Me.cboHrFlexivel)
        Me.Controls.Add(Me.optDecimal)
        Me.Controls.Add(Me.optRelogio)
        Me.Controls.Add(Me.txtdsHorario)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.mskCdHorario)
        Me.Controls.Add(Me.cmdUltimoHorario)
        Me.Controls.Add(Me.cmdPrimeiroHorario)
        Me.Controls.Add(Me.cmdHorarioAnterior)
        Me.Controls.Add(Me.cmdProximoHorario)
        Me.Controls.Add(Me.lblIntervaloDeJornada)
        Me.Controls.Add(Me.lblHorarioFlexivel)
        Me.HelpContextID = 11000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(305, 116)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmHorario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Horário"
        CType(Me.txtdsHorario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskCdTurno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrNoturna, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrDiurnaExcede, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrNoturnaExcede, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskHrEntrada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHrSaida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHrInicioIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskHrFimIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdHorario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboJornada As SUControls.SUComboBox
    Public WithEvents cboHrFlexivel As SUControls.SUComboBox
    Public WithEvents optDecimal As SUControls.SUOptionButton
    Public WithEvents optRelogio As SUControls.SUOptionButton
    Public WithEvents txtdsHorario As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskCdTurno As SUControls.SUMask
    Public WithEvents txtHrTotal As SUControls.SUMask
    Public WithEvents txtHrNoturna As SUControls.SUMask
    Public WithEvents txtHrDiurnaExcede As SUControls.SUMask
    Public WithEvents txtHrNoturnaExcede As SUControls.SUMask
    Public WithEvents lblDsTurno As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskHrEntrada As SUControls.SUMask
    Public WithEvents mskHrSaida As SUControls.SUMask
    Public WithEvents mskHrInicioIntervalo As SUControls.SUMask
    Public WithEvents mskHrFimIntervalo As SUControls.SUMask
    Public WithEvents mskCdHorario As SUControls.SUMask
    Public WithEvents cmdUltimoHorario As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroHorario As SUControls.SUFocusButton
    Public WithEvents cmdHorarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoHorario As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblIntervaloDeJornada As SUControls.SULabel
    Public WithEvents lblHorarioFlexivel As SUControls.SULabel
End Class
