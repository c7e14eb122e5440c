Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoRescisao
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim grdDataControlNormal As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim cmnDataControl_0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim cmnDataControl_0_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim cmnDataControl_0_1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim cmnDataControl_0_2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim cmnDataControl_1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim cmnDataControl_1_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim cmnDataControl_2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim cmnDataControl_2_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim cmmDataControl_3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim cmmDataControl_4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim cmmDataControl_4_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim grdmatriculaNormal As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim CMNmatricula_0_0_0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim CMNmatricula_0_0_1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim CMNmatricula_0_0_1_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim CMNmatricula_0_0_1_1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim CMNmatricula_0_0_2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim CMNmatricula_0_0_2_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim CMNmatricula_0_0_3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim CMNmatricula_0_0_3_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim CMNmatricula_0_0_4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim CMNmatricula_0_0_4_0 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoRescisao))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.CboTipoCalculo = New SUControls.SUComboBox
        Me.chkCargo = New SUControls.SUCheckBox
        Me.mskCdTexto = New SUControls.SUMask
        Me.trgDataControl = New SUControls.SUGrid
        Me.chkCC = New SUControls.SUCheckBox
        Me.CmbModelo = New SUControls.SUComboBox
        Me.chkImprimeCarimbo = New SUControls.SUCheckBox
        Me.trgmatricula = New SUControls.SUGrid
        Me.mskNrVias = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblSequencia_001 = New SUControls.SULabel
        Me.Label1_001 = New SUControls.SULabel
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CboTipoCalculo
        '
        Me.CboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoCalculo.Location = New System.Drawing.Point(436, 41)
        Me.CboTipoCalculo.Name = "CboTipoCalculo"
        Me.CboTipoCalculo.Size = New System.Drawing.Size(177, 21)
        Me.CboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboTipoCalculo.TabIndex = 1
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.Location = New System.Drawing.Point(240, 71)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(118, 18)
        Me.chkCargo.TabIndex = 3
        Me.chkCargo.Text = "Imprime &Cargo:"
        Me.chkCargo.UseVisualStyleBackColor = False
        Me.chkCargo.Visible = False
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdTexto.Caption = "Texto:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTexto.DescriptionLength = 35
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(146, 98)
        Me.mskCdTexto.Mask = "#0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTexto.Size = New System.Drawing.Size(474, 20)
        Me.mskCdTexto.TabIndex = 6
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.Disconnected
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        cmnDataControl_0.Alignment = SUControls.SUGridAlignment.Center
        cmnDataControl_0.ColumnType = SUControls.SUGridColumnType.ListBox
        cmnDataControl_0.Field = "cdMatricula"
        cmnDataControl_0.Header = "Matrícula"
        cmnDataControl_0.Length = 8
        cmnDataControl_0.Mask = "&&&&&&-&"
        cmnDataControl_0.Scrollbar = SUControls.SUGridScrollBar.None
        cmnDataControl_0_0.Data = " "
        cmnDataControl_0_0.Text = "N"
        cmnDataControl_0_1.Data = " "
        cmnDataControl_0_1.Text = "O"
        cmnDataControl_0_2.Data = " "
        cmnDataControl_0_2.Text = "S"
        cmnDataControl_0.VList.Add(cmnDataControl_0_0)
        cmnDataControl_0.VList.Add(cmnDataControl_0_1)
        cmnDataControl_0.VList.Add(cmnDataControl_0_2)
        cmnDataControl_0.VListDefault = 1
        cmnDataControl_0.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        cmnDataControl_0.Width = 12
        cmnDataControl_0.ZeroIsValid = False
        cmnDataControl_1.Alignment = SUControls.SUGridAlignment.Center
        cmnDataControl_1.ColumnType = SUControls.SUGridColumnType.ListBox
        cmnDataControl_1.DataType = SUControls.SUGridColumnDataType.Numeric
        cmnDataControl_1.Field = "sqContrato"
        cmnDataControl_1.Header = "Cont."
        cmnDataControl_1.Length = 0
        cmnDataControl_1.Mask = "#0"
        cmnDataControl_1.Scrollbar = SUControls.SUGridScrollBar.None
        cmnDataControl_1_0.Data = " "
        cmnDataControl_1_0.Text = "N"
        cmnDataControl_1.VList.Add(cmnDataControl_1_0)
        cmnDataControl_1.VListDefault = 1
        cmnDataControl_1.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        cmnDataControl_1.Width = 5
        cmnDataControl_1.ZeroIsValid = False
        cmnDataControl_2.Alignment = SUControls.SUGridAlignment.Left
        cmnDataControl_2.ColumnType = SUControls.SUGridColumnType.ListBox
        cmnDataControl_2.Field = "nmFuncionario"
        cmnDataControl_2.Header = "Nome"
        cmnDataControl_2.HeaderAlign = SUControls.SUGridAlignment.Left
        cmnDataControl_2.Length = 10
        cmnDataControl_2.Scrollbar = SUControls.SUGridScrollBar.None
        cmnDataControl_2_0.Data = " "
        cmnDataControl_2_0.Text = "A"
        cmnDataControl_2.VList.Add(cmnDataControl_2_0)
        cmnDataControl_2.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        cmnDataControl_2.Width = 31
        cmnDataControl_2.ZeroIsValid = False
        cmmDataControl_3.ColumnType = SUControls.SUGridColumnType.ListBox
        cmmDataControl_3.Field = "dsSituacao"
        cmmDataControl_3.Header = "% P.A.FGTS"
        cmmDataControl_3.Length = 0
        cmmDataControl_3.Scrollbar = SUControls.SUGridScrollBar.None
        cmmDataControl_3.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        cmmDataControl_3.Width = 12
        cmmDataControl_3.ZeroIsValid = False
        cmmDataControl_4.ColumnType = SUControls.SUGridColumnType.ListBox
        cmmDataControl_4.Field = "dsCor"
        cmmDataControl_4.Header = "Observações"
        cmmDataControl_4.Length = 150
        cmmDataControl_4.Scrollbar = SUControls.SUGridScrollBar.None
        cmmDataControl_4_0.Data = " "
        cmmDataControl_4_0.Text = "A"
        cmmDataControl_4.VList.Add(cmmDataControl_4_0)
        cmmDataControl_4.VListDefault = 1
        cmmDataControl_4.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        cmmDataControl_4.Width = 20
        cmmDataControl_4.ZeroIsValid = False
        grdDataControlNormal.Columns.Add(cmnDataControl_0)
        grdDataControlNormal.Columns.Add(cmnDataControl_1)
        grdDataControlNormal.Columns.Add(cmnDataControl_2)
        grdDataControlNormal.Columns.Add(cmmDataControl_3)
        grdDataControlNormal.Columns.Add(cmmDataControl_4)
        Me.trgDataControl.Layouts.Add(grdDataControlNormal)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.AllLayouts
        Me.trgDataControl.Location = New System.Drawing.Point(4, 164)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.Size = New System.Drawing.Size(619, 160)
        Me.trgDataControl.TabIndex = 7
        Me.trgDataControl.Visible = False
        '
        'chkCC
        '
        Me.chkCC.BackColor = System.Drawing.SystemColors.Control
        Me.chkCC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCC.Location = New System.Drawing.Point(435, 71)
        Me.chkCC.Name = "chkCC"
        Me.chkCC.Size = New System.Drawing.Size(179, 18)
        Me.chkCC.TabIndex = 4
        Me.chkCC.Text = "I&mprime Dados do Funcionário:"
        Me.chkCC.UseVisualStyleBackColor = False
        Me.chkCC.Visible = False
        '
        'CmbModelo
        '
        Me.CmbModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbModelo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbModelo.Location = New System.Drawing.Point(115, 41)
        Me.CmbModelo.Name = "CmbModelo"
        Me.CmbModelo.Size = New System.Drawing.Size(175, 21)
        Me.CmbModelo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CmbModelo.TabIndex = 0
        '
        'chkImprimeCarimbo
        '
        Me.chkImprimeCarimbo.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeCarimbo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeCarimbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeCarimbo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeCarimbo.Location = New System.Drawing.Point(2, 71)
        Me.chkImprimeCarimbo.Name = "chkImprimeCarimbo"
        Me.chkImprimeCarimbo.Size = New System.Drawing.Size(128, 18)
        Me.chkImprimeCarimbo.TabIndex = 2
        Me.chkImprimeCarimbo.Text = "Imprime Carim&bo:"
        Me.chkImprimeCarimbo.UseVisualStyleBackColor = False
        '
        'trgmatricula
        '
        Me.trgmatricula.AutoRedraw = True
        Me.trgmatricula.Editable = True
        Me.trgmatricula.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgmatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgmatricula.KeyPreview = True
        CMNmatricula_0_0_0.Alignment = SUControls.SUGridAlignment.Center
        CMNmatricula_0_0_0.Editable = True
        CMNmatricula_0_0_0.Header = "Matrícula"
        CMNmatricula_0_0_0.HeaderAlign = SUControls.SUGridAlignment.Center
        CMNmatricula_0_0_0.LeaveIfEmpty = True
        CMNmatricula_0_0_0.LeaveIfZero = True
        CMNmatricula_0_0_0.Length = 8
        CMNmatricula_0_0_0.Scrollbar = SUControls.SUGridScrollBar.None
        CMNmatricula_0_0_0.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        CMNmatricula_0_0_0.Width = 12
        CMNmatricula_0_0_0.ZeroIsValid = False
        CMNmatricula_0_0_1.Alignment = SUControls.SUGridAlignment.Center
        CMNmatricula_0_0_1.DataType = SUControls.SUGridColumnDataType.Numeric
        CMNmatricula_0_0_1.Editable = True
        CMNmatricula_0_0_1.Header = "Cont."
        CMNmatricula_0_0_1.HeaderAlign = SUControls.SUGridAlignment.Center
        CMNmatricula_0_0_1.HelpButton = True
        CMNmatricula_0_0_1.Length = 0
        CMNmatricula_0_0_1.Mask = "#0"
        CMNmatricula_0_0_1.Required = True
        CMNmatricula_0_0_1.Scrollbar = SUControls.SUGridScrollBar.None
        CMNmatricula_0_0_1_0.Data = "N"
        CMNmatricula_0_0_1_0.Text = "O"
        CMNmatricula_0_0_1_1.Data = "O"
        CMNmatricula_0_0_1_1.Text = "N"
        CMNmatricula_0_0_1.VList.Add(CMNmatricula_0_0_1_0)
        CMNmatricula_0_0_1.VList.Add(CMNmatricula_0_0_1_1)
        CMNmatricula_0_0_1.VListDefault = 1
        CMNmatricula_0_0_1.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        CMNmatricula_0_0_1.Width = 5
        CMNmatricula_0_0_1.ZeroIsValid = False
        CMNmatricula_0_0_2.Alignment = SUControls.SUGridAlignment.Left
        CMNmatricula_0_0_2.Header = "Nome"
        CMNmatricula_0_0_2.HeaderAlign = SUControls.SUGridAlignment.Left
        CMNmatricula_0_0_2.Length = 0
        CMNmatricula_0_0_2.Scrollbar = SUControls.SUGridScrollBar.None
        CMNmatricula_0_0_2_0.Data = "A"
        CMNmatricula_0_0_2_0.Text = ""
        CMNmatricula_0_0_2.VList.Add(CMNmatricula_0_0_2_0)
        CMNmatricula_0_0_2.VListDefault = 1
        CMNmatricula_0_0_2.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        CMNmatricula_0_0_2.Width = 32
        CMNmatricula_0_0_2.ZeroIsValid = False
        CMNmatricula_0_0_3.Alignment = SUControls.SUGridAlignment.Center
        CMNmatricula_0_0_3.DataType = SUControls.SUGridColumnDataType.Numeric
        CMNmatricula_0_0_3.Editable = True
        CMNmatricula_0_0_3.Header = "% Pensão Alimentícia FGTS"
        CMNmatricula_0_0_3.HeaderAlign = SUControls.SUGridAlignment.Center
        CMNmatricula_0_0_3.Length = 0
        CMNmatricula_0_0_3.Mask = "#0.00"
        CMNmatricula_0_0_3.Scrollbar = SUControls.SUGridScrollBar.None
        CMNmatricula_0_0_3_0.Data = "N 2,2"
        CMNmatricula_0_0_3_0.Text = "N 2,2"
        CMNmatricula_0_0_3.VList.Add(CMNmatricula_0_0_3_0)
        CMNmatricula_0_0_3.VListDefault = 1
        CMNmatricula_0_0_3.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        CMNmatricula_0_0_3.Width = 23
        CMNmatricula_0_0_3.ZeroIsValid = False
        CMNmatricula_0_0_4.Alignment = SUControls.SUGridAlignment.Left
        CMNmatricula_0_0_4.Editable = True
        CMNmatricula_0_0_4.Header = "Observações"
        CMNmatricula_0_0_4.HeaderAlign = SUControls.SUGridAlignment.Left
        CMNmatricula_0_0_4.Length = 150
        CMNmatricula_0_0_4.Scrollbar = SUControls.SUGridScrollBar.None
        CMNmatricula_0_0_4_0.Data = "A"
        CMNmatricula_0_0_4_0.Text = "A"
        CMNmatricula_0_0_4.VList.Add(CMNmatricula_0_0_4_0)
        CMNmatricula_0_0_4.VListDefault = 1
        CMNmatricula_0_0_4.VListStyle = SUControls.SUGridVListStyle.AlwaysDropdown
        CMNmatricula_0_0_4.Width = 20
        CMNmatricula_0_0_4.ZeroIsValid = False
        grdmatriculaNormal.Columns.Add(CMNmatricula_0_0_0)
        grdmatriculaNormal.Columns.Add(CMNmatricula_0_0_1)
        grdmatriculaNormal.Columns.Add(CMNmatricula_0_0_2)
        grdmatriculaNormal.Columns.Add(CMNmatricula_0_0_3)
        grdmatriculaNormal.Columns.Add(CMNmatricula_0_0_4)
        Me.trgmatricula.Layouts.Add(grdmatriculaNormal)
        Me.trgmatricula.LineInsertType = SUControls.SUGridLineInsertType.AllLayouts
        Me.trgmatricula.Location = New System.Drawing.Point(3, 125)
        Me.trgmatricula.Name = "trgmatricula"
        Me.trgmatricula.RemoveEmptyRowOnExit = True
        Me.trgmatricula.Size = New System.Drawing.Size(613, 178)
        Me.trgmatricula.TabIndex = 8
        Me.trgmatricula.Visible = False
        '
        'mskNrVias
        '
        Me.mskNrVias.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrVias.Caption = "Número de Vias:"
        Me.mskNrVias.ConsiderNullAsZero = False
        Me.mskNrVias.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVias.KeyPreview = True
        Me.mskNrVias.Location = New System.Drawing.Point(27, 98)
        Me.mskNrVias.Mask = "#0"
        Me.mskNrVias.Name = "mskNrVias"
        Me.mskNrVias.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrVias.Size = New System.Drawing.Size(116, 20)
        Me.mskNrVias.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(625, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblSequencia_001
        '
        Me.lblSequencia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSequencia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia_001.Location = New System.Drawing.Point(334, 45)
        Me.lblSequencia_001.Name = "lblSequencia_001"
        Me.lblSequencia_001.Size = New System.Drawing.Size(99, 13)
        Me.lblSequencia_001.TabIndex = 11
        Me.lblSequencia_001.Text = "Tipo de Rescisão:"
        Me.lblSequencia_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = True
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(4, 45)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(107, 13)
        Me.Label1_001.TabIndex = 10
        Me.Label1_001.Text = "Modelo de Rescisão:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEmissaoRescisao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(625, 327)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CboTipoCalculo)
        Me.Controls.Add(Me.chkCargo)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.chkCC)
        Me.Controls.Add(Me.CmbModelo)
        Me.Controls.Add(Me.chkImprimeCarimbo)
        Me.Controls.Add(Me.trgmatricula)
        Me.Controls.Add(Me.mskNrVias)
        Me.Controls.Add(Me.lblSequencia_001)
        Me.Controls.Add(Me.Label1_001)
        Me.HelpContextID = 976000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(62, 207)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmissaoRescisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rescisão de Contrato"
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgmatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CboTipoCalculo As SUControls.SUComboBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents chkCC As SUControls.SUCheckBox
    Public WithEvents CmbModelo As SUControls.SUComboBox
    Public WithEvents chkImprimeCarimbo As SUControls.SUCheckBox
    Public WithEvents trgmatricula As SUControls.SUGrid
    Public WithEvents mskNrVias As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblSequencia_001 As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
End Class
