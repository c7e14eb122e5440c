<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvisoDispensa
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvisoDispensa))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.OptDomiciliar = New SUControls.SUOptionButton()
        Me.OptComDispensa = New SUControls.SUOptionButton()
        Me.OptSemDispensa = New SUControls.SUOptionButton()
        Me.FraSelecao = New SUControls.SUFrame()
        Me.txtCdLotacao = New SUControls.SUMask()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.trgmatricula = New SUControls.SUGrid()
        Me.Frame3D5 = New SUControls.SUFrame()
        Me.OptLotacao = New SUControls.SUOptionButton()
        Me.OptEspecifico = New SUControls.SUOptionButton()
        Me.mskNrVias = New SUControls.SUMask()
        Me.mskDtRescisao = New SUControls.SUMask()
        Me.mskDtAvisoPrevio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_002 = New SUControls.SULabel()
        Me.Label_000 = New SUControls.SULabel()
        Me.Label_004 = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        Me.FraSelecao.SuspendLayout()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgmatricula.SuspendLayout()
        Me.Frame3D5.SuspendLayout()
        CType(Me.mskNrVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAvisoPrevio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(18, 144)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(502, 61)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.Text = "Aviso Prévio"
        '
        'OptDomiciliar
        '
        Me.OptDomiciliar.BackColor = System.Drawing.SystemColors.Control
        Me.OptDomiciliar.Caption = "&Domiciliar"
        Me.OptDomiciliar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDomiciliar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDomiciliar.Location = New System.Drawing.Point(390, 27)
        Me.OptDomiciliar.Name = "OptDomiciliar"
        Me.OptDomiciliar.Size = New System.Drawing.Size(83, 18)
        Me.OptDomiciliar.TabIndex = 5
        Me.OptDomiciliar.TabStop = True
        Me.OptDomiciliar.Value = True
        '
        'OptComDispensa
        '
        Me.OptComDispensa.BackColor = System.Drawing.SystemColors.Control
        Me.OptComDispensa.Caption = "C&om Dispensa"
        Me.OptComDispensa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptComDispensa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptComDispensa.Location = New System.Drawing.Point(48, 27)
        Me.OptComDispensa.Name = "OptComDispensa"
        Me.OptComDispensa.Size = New System.Drawing.Size(105, 18)
        Me.OptComDispensa.TabIndex = 3
        Me.OptComDispensa.TabStop = True
        '
        'OptSemDispensa
        '
        Me.OptSemDispensa.BackColor = System.Drawing.SystemColors.Control
        Me.OptSemDispensa.Caption = "Se&m Dispensa"
        Me.OptSemDispensa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSemDispensa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSemDispensa.Location = New System.Drawing.Point(213, 27)
        Me.OptSemDispensa.Name = "OptSemDispensa"
        Me.OptSemDispensa.Size = New System.Drawing.Size(110, 18)
        Me.OptSemDispensa.TabIndex = 4
        Me.OptSemDispensa.TabStop = True
        '
        'FraSelecao
        '
        Me.FraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.FraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraSelecao.Location = New System.Drawing.Point(-3, 264)
        Me.FraSelecao.Name = "FraSelecao"
        Me.FraSelecao.Size = New System.Drawing.Size(499, 79)
        Me.FraSelecao.TabIndex = 8
        Me.FraSelecao.Text = "Lotação"
        '
        'txtCdLotacao
        '
        Me.txtCdLotacao.Caption = "Lotação:"
        Me.txtCdLotacao.ConsiderNullAsZero = False
        Me.txtCdLotacao.DescriptionLength = 21
        Me.txtCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLotacao.HelpButton = True
        Me.txtCdLotacao.Location = New System.Drawing.Point(32, 48)
        Me.txtCdLotacao.MaxLength = 47
        Me.txtCdLotacao.Name = "txtCdLotacao"
        Me.txtCdLotacao.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.txtCdLotacao.Size = New System.Drawing.Size(463, 19)
        Me.txtCdLotacao.TabIndex = 9
        Me.txtCdLotacao.Text = ""
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdOrganograma.DescriptionLength = 32
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(8, 24)
        Me.mskcdOrganograma.Mask = "#0"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdOrganograma.Size = New System.Drawing.Size(484, 19)
        Me.mskcdOrganograma.TabIndex = 8
        Me.mskcdOrganograma.Text = ""
        '
        'trgmatricula
        '
        Me.trgmatricula.Editable = True
        Me.trgmatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgmatricula.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgmatricula.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgmatricula.Layouts.Add(SUGridLayout1)
        Me.trgmatricula.LineInsertType = SUControls.SUGridLineInsertType.suAlways
        Me.trgmatricula.Location = New System.Drawing.Point(18, 270)
        Me.trgmatricula.MarqueeStyle = SUControls.SUGridMarqueeStyle.suDottedCellBorder
        Me.trgmatricula.Name = "trgmatricula"
        Me.trgmatricula.RemoveEmptyRowOnExit = True
        Me.trgmatricula.Size = New System.Drawing.Size(499, 70)
        Me.trgmatricula.TabIndex = 10
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.suEdit
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.suNone
        SUGridColumn1.Header = "Matrícula"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.suNone
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 8
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.suAlways
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 14
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.suEdit
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.suNone
        SUGridColumn2.Header = "Contrato"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.suNone
        SUGridColumn2.HelpButton = True
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#0"
        SUGridColumn2.Required = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.suAlways
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 8
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.suEdit
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suChar
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.suNone
        SUGridColumn3.Header = "Nome"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.suNone
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 30
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.suAlways
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 5
        '
        'trgmatricula.Layouts
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        '
        'Frame3D5
        '
        Me.Frame3D5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D5.Location = New System.Drawing.Point(18, 209)
        Me.Frame3D5.Name = "Frame3D5"
        Me.Frame3D5.Size = New System.Drawing.Size(502, 55)
        Me.Frame3D5.TabIndex = 6
        Me.Frame3D5.Text = "Seleção"
        '
        'OptLotacao
        '
        Me.OptLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.OptLotacao.Caption = "Lo&tação"
        Me.OptLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptLotacao.Location = New System.Drawing.Point(318, 24)
        Me.OptLotacao.Name = "OptLotacao"
        Me.OptLotacao.Size = New System.Drawing.Size(74, 18)
        Me.OptLotacao.TabIndex = 7
        Me.OptLotacao.TabStop = True
        Me.OptLotacao.Value = True
        '
        'OptEspecifico
        '
        Me.OptEspecifico.BackColor = System.Drawing.SystemColors.Control
        Me.OptEspecifico.Caption = "E&specífico"
        Me.OptEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptEspecifico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptEspecifico.Location = New System.Drawing.Point(96, 25)
        Me.OptEspecifico.Name = "OptEspecifico"
        Me.OptEspecifico.Size = New System.Drawing.Size(93, 18)
        Me.OptEspecifico.TabIndex = 6
        Me.OptEspecifico.TabStop = True
        '
        'mskNrVias
        '
        Me.mskNrVias.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskNrVias.Caption = "Número de Vias:"
        Me.mskNrVias.ConsiderNullAsZero = False
        Me.mskNrVias.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskNrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVias.Location = New System.Drawing.Point(43, 55)
        Me.mskNrVias.Mask = "#0"
        Me.mskNrVias.Name = "mskNrVias"
        Me.mskNrVias.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskNrVias.Size = New System.Drawing.Size(109, 19)
        Me.mskNrVias.TabIndex = 0
        Me.mskNrVias.Text = ""
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.Caption = "Data do Desligamento:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.HelpButton = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(15, 111)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtRescisao.Size = New System.Drawing.Size(218, 19)
        Me.mskDtRescisao.TabIndex = 2
        Me.mskDtRescisao.Text = ""
        Me.mskDtRescisao.Version = SUControls.SUMaskButton.suDropDown
        '
        'mskDtAvisoPrevio
        '
        Me.mskDtAvisoPrevio.Caption = "Data do Aviso Prévio:"
        Me.mskDtAvisoPrevio.ConsiderNullAsZero = False
        Me.mskDtAvisoPrevio.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAvisoPrevio.HelpButton = True
        Me.mskDtAvisoPrevio.Location = New System.Drawing.Point(19, 83)
        Me.mskDtAvisoPrevio.Mask = "DD/MM/YYYY"
        Me.mskDtAvisoPrevio.Name = "mskDtAvisoPrevio"
        Me.mskDtAvisoPrevio.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskDtAvisoPrevio.Size = New System.Drawing.Size(214, 19)
        Me.mskDtAvisoPrevio.TabIndex = 1
        Me.mskDtAvisoPrevio.Text = ""
        Me.mskDtAvisoPrevio.Version = SUControls.SUMaskButton.suDropDown
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(532, 39)
        Me.sbbButtonBar.TabIndex = 14
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'Label_002
        '
        Me.Label_002.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label_002.AutoSize = False
        Me.Label_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label_002.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_002.Location = New System.Drawing.Point(35, 57)
        Me.Label_002.Name = "Label_002"
        Me.Label_002.Size = New System.Drawing.Size(95, 13)
        Me.Label_002.TabIndex = 15
        '
        'Label_000
        '
        Me.Label_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label_000.AutoSize = False
        Me.Label_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_000.Location = New System.Drawing.Point(13, 114)
        Me.Label_000.Name = "Label_000"
        Me.Label_000.Size = New System.Drawing.Size(117, 17)
        Me.Label_000.TabIndex = 17
        '
        'Label_004
        '
        Me.Label_004.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label_004.AutoSize = False
        Me.Label_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label_004.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_004.Location = New System.Drawing.Point(13, 86)
        Me.Label_004.Name = "Label_004"
        Me.Label_004.Size = New System.Drawing.Size(117, 18)
        Me.Label_004.TabIndex = 16
        Me.Label_004.Text = ":"
        '
        'frmAvisoDispensa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(532, 347)
        Me.HelpContextID = 11340
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(342, 288)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAvisoDispensa"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Aviso de Dispensa"
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.OptDomiciliar)
        Me.Frame3D1.Controls.Add(Me.OptComDispensa)
        Me.Frame3D1.Controls.Add(Me.OptSemDispensa)
        Me.Controls.Add(Me.FraSelecao)
        Me.FraSelecao.Controls.Add(Me.txtCdLotacao)
        Me.FraSelecao.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.trgmatricula)
        Me.Controls.Add(Me.Frame3D5)
        Me.Frame3D5.Controls.Add(Me.OptLotacao)
        Me.Frame3D5.Controls.Add(Me.OptEspecifico)
        Me.Controls.Add(Me.mskNrVias)
        Me.Controls.Add(Me.mskDtRescisao)
        Me.Controls.Add(Me.mskDtAvisoPrevio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label_002)
        Me.Controls.Add(Me.Label_000)
        Me.Controls.Add(Me.Label_004)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D1.ResumeLayout(False)
        Me.FraSelecao.ResumeLayout(False)
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgmatricula.ResumeLayout(False)
        Me.Frame3D5.ResumeLayout(False)
        CType(Me.mskNrVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAvisoPrevio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents OptDomiciliar As SUControls.SUOptionButton
    Public WithEvents OptComDispensa As SUControls.SUOptionButton
    Public WithEvents OptSemDispensa As SUControls.SUOptionButton
    Public WithEvents FraSelecao As SUControls.SUFrame
    Public WithEvents txtCdLotacao As SUControls.SUMask
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents trgmatricula As SUControls.SUGrid
    Public WithEvents Frame3D5 As SUControls.SUFrame
    Public WithEvents OptLotacao As SUControls.SUOptionButton
    Public WithEvents OptEspecifico As SUControls.SUOptionButton
    Public WithEvents mskNrVias As SUControls.SUMask
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskDtAvisoPrevio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_002 As SUControls.SULabel
    Public WithEvents Label_000 As SUControls.SULabel
    Public WithEvents Label_004 As SUControls.SULabel
End Class
