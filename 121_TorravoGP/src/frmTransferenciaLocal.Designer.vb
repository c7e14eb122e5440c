<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransferenciaLocal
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TgrTranferenciaVinculoLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrTranferenciaCargoLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TgrTranferenciaMatriculaLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.OptMatricula = New SUControls.SUOptionButton()
        Me.OptCargo = New SUControls.SUOptionButton()
        Me.OptVinculo = New SUControls.SUOptionButton()
        Me.picTransferenciaVinculo = New SUControls.SUPictureBox()
        Me.frameOrigemVinculo = New SUControls.SUFrame()
        Me.frameDestinoVinculo = New SUControls.SUFrame()
        Me.TgrTranferenciaVinculo = New SUControls.SUGrid()
        Me.picTransferenciaCargo = New SUControls.SUPictureBox()
        Me.frameOrigemCargo = New SUControls.SUFrame()
        Me.frameDestinoCargo = New SUControls.SUFrame()
        Me.TgrTranferenciaCargo = New SUControls.SUGrid()
        Me.picTransferenciaMatricula = New SUControls.SUPictureBox()
        Me.frameOrigemMatricula = New SUControls.SUFrame()
        Me.frameDestinoMatricula = New SUControls.SUFrame()
        Me.TgrTranferenciaMatricula = New SUControls.SUGrid()
        Me.lblDsVinculo = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2.SuspendLayout()
        CType(Me.picTransferenciaVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTransferenciaVinculo.SuspendLayout()
        CType(Me.TgrTranferenciaVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTransferenciaCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTransferenciaCargo.SuspendLayout()
        CType(Me.TgrTranferenciaCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTransferenciaMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTransferenciaMatricula.SuspendLayout()
        CType(Me.TgrTranferenciaMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.OptMatricula)
        Me.Frame3D2.Controls.Add(Me.OptCargo)
        Me.Frame3D2.Controls.Add(Me.OptVinculo)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(28, 48)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(675, 48)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Seleção:"
        '
        'OptMatricula
        '
        Me.OptMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.OptMatricula.Checked = True
        Me.OptMatricula.Enabled = False
        Me.OptMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMatricula.Location = New System.Drawing.Point(56, 16)
        Me.OptMatricula.Name = "OptMatricula"
        Me.OptMatricula.Size = New System.Drawing.Size(109, 21)
        Me.OptMatricula.TabIndex = 1
        Me.OptMatricula.TabStop = True
        Me.OptMatricula.Text = "&Matrícula"
        Me.OptMatricula.UseVisualStyleBackColor = False
        '
        'OptCargo
        '
        Me.OptCargo.BackColor = System.Drawing.SystemColors.Control
        Me.OptCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCargo.Location = New System.Drawing.Point(276, 16)
        Me.OptCargo.Name = "OptCargo"
        Me.OptCargo.Size = New System.Drawing.Size(107, 21)
        Me.OptCargo.TabIndex = 3
        Me.OptCargo.TabStop = True
        Me.OptCargo.Text = "&Cargo"
        Me.OptCargo.UseVisualStyleBackColor = False
        '
        'OptVinculo
        '
        Me.OptVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.OptVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptVinculo.Location = New System.Drawing.Point(496, 17)
        Me.OptVinculo.Name = "OptVinculo"
        Me.OptVinculo.Size = New System.Drawing.Size(107, 21)
        Me.OptVinculo.TabIndex = 5
        Me.OptVinculo.TabStop = True
        Me.OptVinculo.Text = "&Vínculo"
        Me.OptVinculo.UseVisualStyleBackColor = False
        '
        'picTransferenciaVinculo
        '
        Me.picTransferenciaVinculo.Appearance = Global.VBLibrary.VB6AppearanceConstants.vbFlat
        Me.picTransferenciaVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.picTransferenciaVinculo.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picTransferenciaVinculo.Controls.Add(Me.frameOrigemVinculo)
        Me.picTransferenciaVinculo.Controls.Add(Me.frameDestinoVinculo)
        Me.picTransferenciaVinculo.Controls.Add(Me.TgrTranferenciaVinculo)
        Me.picTransferenciaVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTransferenciaVinculo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picTransferenciaVinculo.Location = New System.Drawing.Point(344, 320)
        Me.picTransferenciaVinculo.Name = "picTransferenciaVinculo"
        Me.picTransferenciaVinculo.ScaleHeight = 5161.741!
        Me.picTransferenciaVinculo.ScaleMode = Global.VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picTransferenciaVinculo.ScaleWidth = 11736.86!
        Me.picTransferenciaVinculo.Size = New System.Drawing.Size(779, 324)
        Me.picTransferenciaVinculo.TabIndex = 6
        Me.picTransferenciaVinculo.TabStop = False
        '
        'frameOrigemVinculo
        '
        Me.frameOrigemVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.frameOrigemVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameOrigemVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameOrigemVinculo.Location = New System.Drawing.Point(16, 4)
        Me.frameOrigemVinculo.Name = "frameOrigemVinculo"
        Me.frameOrigemVinculo.Size = New System.Drawing.Size(458, 20)
        Me.frameOrigemVinculo.TabIndex = 17
        Me.frameOrigemVinculo.TabStop = False
        Me.frameOrigemVinculo.Text = "Origem"
        '
        'frameDestinoVinculo
        '
        Me.frameDestinoVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.frameDestinoVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameDestinoVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameDestinoVinculo.Location = New System.Drawing.Point(476, 4)
        Me.frameDestinoVinculo.Name = "frameDestinoVinculo"
        Me.frameDestinoVinculo.Size = New System.Drawing.Size(290, 20)
        Me.frameDestinoVinculo.TabIndex = 16
        Me.frameDestinoVinculo.TabStop = False
        Me.frameDestinoVinculo.Text = "Destino"
        '
        'TgrTranferenciaVinculo
        '
        Me.TgrTranferenciaVinculo.AutoRedraw = True
        Me.TgrTranferenciaVinculo.Editable = True
        Me.TgrTranferenciaVinculo.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrTranferenciaVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrTranferenciaVinculo.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.TgrTranferenciaVinculo.KeyPreview = True
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn13.Editable = True
        SUGridColumn13.Field = "cdVerba"
        SUGridColumn13.Header = "Vínculo"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn13.HelpButton = True
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "###"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 7
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn14.Length = 18
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 30
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Local"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn3.HelpButton = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 7
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.Header = "Descrição"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.Length = 18
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 30
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Local"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn9.HelpButton = True
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "###"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 7
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn12.Header = "Descrição"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn12.Length = 30
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 30
        SUGridColumn12.ZeroIsValid = False
        TgrTranferenciaVinculoLayout1.Columns.Add(SUGridColumn13)
        TgrTranferenciaVinculoLayout1.Columns.Add(SUGridColumn14)
        TgrTranferenciaVinculoLayout1.Columns.Add(SUGridColumn3)
        TgrTranferenciaVinculoLayout1.Columns.Add(SUGridColumn7)
        TgrTranferenciaVinculoLayout1.Columns.Add(SUGridColumn9)
        TgrTranferenciaVinculoLayout1.Columns.Add(SUGridColumn12)
        Me.TgrTranferenciaVinculo.Layouts.Add(TgrTranferenciaVinculoLayout1)
        Me.TgrTranferenciaVinculo.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.TgrTranferenciaVinculo.Location = New System.Drawing.Point(16, 24)
        Me.TgrTranferenciaVinculo.Name = "TgrTranferenciaVinculo"
        Me.TgrTranferenciaVinculo.Size = New System.Drawing.Size(749, 268)
        Me.TgrTranferenciaVinculo.TabIndex = 6
        '
        'picTransferenciaCargo
        '
        Me.picTransferenciaCargo.Appearance = Global.VBLibrary.VB6AppearanceConstants.vbFlat
        Me.picTransferenciaCargo.BackColor = System.Drawing.SystemColors.Control
        Me.picTransferenciaCargo.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picTransferenciaCargo.Controls.Add(Me.frameOrigemCargo)
        Me.picTransferenciaCargo.Controls.Add(Me.frameDestinoCargo)
        Me.picTransferenciaCargo.Controls.Add(Me.TgrTranferenciaCargo)
        Me.picTransferenciaCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTransferenciaCargo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picTransferenciaCargo.Location = New System.Drawing.Point(42, 309)
        Me.picTransferenciaCargo.Name = "picTransferenciaCargo"
        Me.picTransferenciaCargo.ScaleHeight = 5161.741!
        Me.picTransferenciaCargo.ScaleMode = Global.VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picTransferenciaCargo.ScaleWidth = 11736.86!
        Me.picTransferenciaCargo.Size = New System.Drawing.Size(779, 324)
        Me.picTransferenciaCargo.TabIndex = 4
        Me.picTransferenciaCargo.TabStop = False
        '
        'frameOrigemCargo
        '
        Me.frameOrigemCargo.BackColor = System.Drawing.SystemColors.Control
        Me.frameOrigemCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameOrigemCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameOrigemCargo.Location = New System.Drawing.Point(16, 4)
        Me.frameOrigemCargo.Name = "frameOrigemCargo"
        Me.frameOrigemCargo.Size = New System.Drawing.Size(478, 20)
        Me.frameOrigemCargo.TabIndex = 14
        Me.frameOrigemCargo.TabStop = False
        Me.frameOrigemCargo.Text = "Origem"
        '
        'frameDestinoCargo
        '
        Me.frameDestinoCargo.BackColor = System.Drawing.SystemColors.Control
        Me.frameDestinoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameDestinoCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameDestinoCargo.Location = New System.Drawing.Point(495, 3)
        Me.frameDestinoCargo.Name = "frameDestinoCargo"
        Me.frameDestinoCargo.Size = New System.Drawing.Size(270, 20)
        Me.frameDestinoCargo.TabIndex = 13
        Me.frameDestinoCargo.TabStop = False
        Me.frameDestinoCargo.Text = "Destino"
        '
        'TgrTranferenciaCargo
        '
        Me.TgrTranferenciaCargo.AutoRedraw = True
        Me.TgrTranferenciaCargo.Editable = True
        Me.TgrTranferenciaCargo.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrTranferenciaCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrTranferenciaCargo.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.TgrTranferenciaCargo.KeyPreview = True
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn15.Editable = True
        SUGridColumn15.Field = "cdVerba"
        SUGridColumn15.Header = "Cargo"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn15.HelpButton = True
        SUGridColumn15.LeaveIfEmpty = True
        SUGridColumn15.LeaveIfZero = True
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "####"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 7
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn16.Field = "dsVerba"
        SUGridColumn16.Header = "Descrição"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn16.Length = 18
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 30
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Local"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn17.HelpButton = True
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "###"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 10
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn18.Length = 20
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 30
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Local"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn19.HelpButton = True
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "###"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 10
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn20.Header = "Descrição"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn20.Length = 30
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 30
        SUGridColumn20.ZeroIsValid = False
        TgrTranferenciaCargoLayout1.Columns.Add(SUGridColumn15)
        TgrTranferenciaCargoLayout1.Columns.Add(SUGridColumn16)
        TgrTranferenciaCargoLayout1.Columns.Add(SUGridColumn17)
        TgrTranferenciaCargoLayout1.Columns.Add(SUGridColumn18)
        TgrTranferenciaCargoLayout1.Columns.Add(SUGridColumn19)
        TgrTranferenciaCargoLayout1.Columns.Add(SUGridColumn20)
        Me.TgrTranferenciaCargo.Layouts.Add(TgrTranferenciaCargoLayout1)
        Me.TgrTranferenciaCargo.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.TgrTranferenciaCargo.Location = New System.Drawing.Point(16, 24)
        Me.TgrTranferenciaCargo.Name = "TgrTranferenciaCargo"
        Me.TgrTranferenciaCargo.Size = New System.Drawing.Size(749, 268)
        Me.TgrTranferenciaCargo.TabIndex = 4
        '
        'picTransferenciaMatricula
        '
        Me.picTransferenciaMatricula.Appearance = Global.VBLibrary.VB6AppearanceConstants.vbFlat
        Me.picTransferenciaMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.picTransferenciaMatricula.BorderStyle = Global.VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picTransferenciaMatricula.Controls.Add(Me.frameOrigemMatricula)
        Me.picTransferenciaMatricula.Controls.Add(Me.frameDestinoMatricula)
        Me.picTransferenciaMatricula.Controls.Add(Me.TgrTranferenciaMatricula)
        Me.picTransferenciaMatricula.Controls.Add(Me.lblDsVinculo)
        Me.picTransferenciaMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTransferenciaMatricula.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picTransferenciaMatricula.Location = New System.Drawing.Point(28, 116)
        Me.picTransferenciaMatricula.Name = "picTransferenciaMatricula"
        Me.picTransferenciaMatricula.ScaleHeight = 5161.74!
        Me.picTransferenciaMatricula.ScaleMode = Global.VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picTransferenciaMatricula.ScaleWidth = 11993.72!
        Me.picTransferenciaMatricula.Size = New System.Drawing.Size(796, 324)
        Me.picTransferenciaMatricula.TabIndex = 2
        Me.picTransferenciaMatricula.TabStop = False
        '
        'frameOrigemMatricula
        '
        Me.frameOrigemMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.frameOrigemMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameOrigemMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameOrigemMatricula.Location = New System.Drawing.Point(16, 4)
        Me.frameOrigemMatricula.Name = "frameOrigemMatricula"
        Me.frameOrigemMatricula.Size = New System.Drawing.Size(418, 20)
        Me.frameOrigemMatricula.TabIndex = 10
        Me.frameOrigemMatricula.TabStop = False
        Me.frameOrigemMatricula.Text = "Origem"
        '
        'frameDestinoMatricula
        '
        Me.frameDestinoMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.frameDestinoMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameDestinoMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameDestinoMatricula.Location = New System.Drawing.Point(435, 4)
        Me.frameDestinoMatricula.Name = "frameDestinoMatricula"
        Me.frameDestinoMatricula.Size = New System.Drawing.Size(342, 20)
        Me.frameDestinoMatricula.TabIndex = 9
        Me.frameDestinoMatricula.TabStop = False
        Me.frameDestinoMatricula.Text = "Destino"
        '
        'TgrTranferenciaMatricula
        '
        Me.TgrTranferenciaMatricula.AutoRedraw = True
        Me.TgrTranferenciaMatricula.Editable = True
        Me.TgrTranferenciaMatricula.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrTranferenciaMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrTranferenciaMatricula.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.TgrTranferenciaMatricula.KeyPreview = True
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn21.Editable = True
        SUGridColumn21.Field = "cdVerba"
        SUGridColumn21.Header = "Matrícula"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn21.HelpButton = True
        SUGridColumn21.LeaveIfEmpty = True
        SUGridColumn21.LeaveIfZero = True
        SUGridColumn21.Length = 0
        SUGridColumn21.Mask = "#######"
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn21.ValidateWithClick = True
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 12
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn22.Editable = True
        SUGridColumn22.Field = "dsVerba"
        SUGridColumn22.Header = "Contrato"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn22.HelpButton = True
        SUGridColumn22.Length = 0
        SUGridColumn22.Mask = "#"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 8
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn23.Header = "Local"
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn23.Length = 0
        SUGridColumn23.Mask = "###"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 7
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn24.Header = "Descrição"
        SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn24.Length = 30
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 40
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.Middle
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.AutoRelacionamento
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "Local"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.Middle
        SUGridColumn25.HelpButton = True
        SUGridColumn25.Length = 0
        SUGridColumn25.Mask = "###"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.Width = 7
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn26.Header = "Descrição"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn26.Length = 30
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn26.VListStyle = 0
        SUGridColumn26.ZeroIsValid = False
        TgrTranferenciaMatriculaLayout1.Columns.Add(SUGridColumn21)
        TgrTranferenciaMatriculaLayout1.Columns.Add(SUGridColumn22)
        TgrTranferenciaMatriculaLayout1.Columns.Add(SUGridColumn23)
        TgrTranferenciaMatriculaLayout1.Columns.Add(SUGridColumn24)
        TgrTranferenciaMatriculaLayout1.Columns.Add(SUGridColumn25)
        TgrTranferenciaMatriculaLayout1.Columns.Add(SUGridColumn26)
        Me.TgrTranferenciaMatricula.Layouts.Add(TgrTranferenciaMatriculaLayout1)
        Me.TgrTranferenciaMatricula.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.TgrTranferenciaMatricula.Location = New System.Drawing.Point(16, 24)
        Me.TgrTranferenciaMatricula.Name = "TgrTranferenciaMatricula"
        Me.TgrTranferenciaMatricula.Size = New System.Drawing.Size(761, 268)
        Me.TgrTranferenciaMatricula.TabIndex = 2
        '
        'lblDsVinculo
        '
        Me.lblDsVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsVinculo.Location = New System.Drawing.Point(202, 59)
        Me.lblDsVinculo.Name = "lblDsVinculo"
        Me.lblDsVinculo.Size = New System.Drawing.Size(311, 24)
        Me.lblDsVinculo.TabIndex = 11
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(838, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmTransferenciaLocal
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(838, 446)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.picTransferenciaVinculo)
        Me.Controls.Add(Me.picTransferenciaCargo)
        Me.Controls.Add(Me.picTransferenciaMatricula)
        Me.HelpContextID = 416000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(81, 214)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTransferenciaLocal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Transferência entre Locais"
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.picTransferenciaVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTransferenciaVinculo.ResumeLayout(False)
        CType(Me.TgrTranferenciaVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTransferenciaCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTransferenciaCargo.ResumeLayout(False)
        CType(Me.TgrTranferenciaCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTransferenciaMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTransferenciaMatricula.ResumeLayout(False)
        CType(Me.TgrTranferenciaMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents OptMatricula As SUControls.SUOptionButton
    Public WithEvents OptCargo As SUControls.SUOptionButton
    Public WithEvents OptVinculo As SUControls.SUOptionButton
    Public WithEvents picTransferenciaVinculo As SUControls.SUPictureBox
    Public WithEvents frameOrigemVinculo As SUControls.SUFrame
    Public WithEvents frameDestinoVinculo As SUControls.SUFrame
    Public WithEvents TgrTranferenciaVinculo As SUControls.SUGrid
    Public WithEvents picTransferenciaCargo As SUControls.SUPictureBox
    Public WithEvents frameOrigemCargo As SUControls.SUFrame
    Public WithEvents frameDestinoCargo As SUControls.SUFrame
    Public WithEvents TgrTranferenciaCargo As SUControls.SUGrid
    Public WithEvents picTransferenciaMatricula As SUControls.SUPictureBox
    Public WithEvents frameOrigemMatricula As SUControls.SUFrame
    Public WithEvents frameDestinoMatricula As SUControls.SUFrame
    Public WithEvents TgrTranferenciaMatricula As SUControls.SUGrid
    Public WithEvents lblDsVinculo As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
