<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtratoFaltasAfastamentos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtratoFaltasAfastamentos))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Picture1 = New SUControls.SUPictureBox()
        Me.Picture2 = New SUControls.SUPictureBox()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.trgPeriodosTempoServico = New SUControls.SUGrid()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Picture3 = New SUControls.SUPictureBox()
        Me.Picture4 = New SUControls.SUPictureBox()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.trgPeriodosFerias = New SUControls.SUGrid()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.Picture5 = New SUControls.SUPictureBox()
        Me.Picture6 = New SUControls.SUPictureBox()
        Me.trgPeriodosDecimo = New SUControls.SUGrid()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPeriodosTempoServico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPeriodosFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage2.SuspendLayout()
        CType(Me.Picture5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPeriodosDecimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(40, 112)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(623, 345)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 9
        Me.SSTab1.TabMaxWidth = 0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Picture1)
        Me.SSTab1_TabPage0.Controls.Add(Me.Picture2)
        Me.SSTab1_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.SSTab1_TabPage0.Controls.Add(Me.trgPeriodosTempoServico)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(615, 317)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Benefícios por Tempo de Serviço"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BackgroundImage = CType(resources.GetObject("Picture1.BackgroundImage"), System.Drawing.Image)
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture1.Location = New System.Drawing.Point(71, 33)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(15, 17)
        Me.Picture1.TabIndex = 18
        Me.Picture1.TabStop = False
        Me.Picture1.Visible = False
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.BackgroundImage = CType(resources.GetObject("Picture2.BackgroundImage"), System.Drawing.Image)
        Me.Picture2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture2.Location = New System.Drawing.Point(71, 32)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(15, 17)
        Me.Picture2.TabIndex = 19
        Me.Picture2.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(520, 288)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(58, 13)
        Me.ocxTabAssist1.TabIndex = 5
        Me.ocxTabAssist1.TabObject = "SSTab1"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'trgPeriodosTempoServico
        '
        Me.trgPeriodosTempoServico.AutoRedraw = True
        Me.trgPeriodosTempoServico.Editable = True
        Me.trgPeriodosTempoServico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPeriodosTempoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPeriodosTempoServico.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "1"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SUGridColumn1.VList.Add(SuGridVListItem1)
        SUGridColumn1.VList.Add(SuGridVListItem2)
        SUGridColumn1.VListCycle = True
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = CType(80, Short)
        SUGridColumn1.VListTranslate = True
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Header = "Faixa de Tempo"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.Width = 25
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Header = "Início do Período"
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.GridToolTip
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.Width = 25
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Header = "Fim do Período"
        SUGridColumn4.Length = 30
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.ToolTipType = SUControls.SUGridToolTipType.GridToolTip
        SUGridColumn4.VListStyle = CType(0, Short)
        SUGridColumn4.Width = 20
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgPeriodosTempoServico.Layouts.Add(SUGridLayout1)
        Me.trgPeriodosTempoServico.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.trgPeriodosTempoServico.Location = New System.Drawing.Point(46, 32)
        Me.trgPeriodosTempoServico.Name = "trgPeriodosTempoServico"
        Me.trgPeriodosTempoServico.Size = New System.Drawing.Size(515, 250)
        Me.trgPeriodosTempoServico.TabIndex = 4
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Picture3)
        Me.SSTab1_TabPage1.Controls.Add(Me.Picture4)
        Me.SSTab1_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.SSTab1_TabPage1.Controls.Add(Me.trgPeriodosFerias)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(615, 317)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Férias"
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.SystemColors.Control
        Me.Picture3.BackgroundImage = CType(resources.GetObject("Picture3.BackgroundImage"), System.Drawing.Image)
        Me.Picture3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture3.Location = New System.Drawing.Point(64, 33)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.Size = New System.Drawing.Size(15, 17)
        Me.Picture3.TabIndex = 8
        Me.Picture3.TabStop = False
        Me.Picture3.Visible = False
        '
        'Picture4
        '
        Me.Picture4.BackColor = System.Drawing.SystemColors.Control
        Me.Picture4.BackgroundImage = CType(resources.GetObject("Picture4.BackgroundImage"), System.Drawing.Image)
        Me.Picture4.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture4.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture4.Location = New System.Drawing.Point(64, 32)
        Me.Picture4.Name = "Picture4"
        Me.Picture4.Size = New System.Drawing.Size(15, 17)
        Me.Picture4.TabIndex = 9
        Me.Picture4.TabStop = False
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(512, 288)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(58, 13)
        Me.ocxTabAssist2.TabIndex = 7
        Me.ocxTabAssist2.TabObject = "SSTab1"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'trgPeriodosFerias
        '
        Me.trgPeriodosFerias.AutoRedraw = True
        Me.trgPeriodosFerias.Editable = True
        Me.trgPeriodosFerias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPeriodosFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPeriodosFerias.KeyPreview = True
        SUGridColumn7.Editable = True
        SUGridColumn7.Mask = "&&&&&"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem3.Data = "0"
        SuGridVListItem3.Picture = CType(resources.GetObject("SuGridVListItem3.Picture"), System.Drawing.Image)
        SuGridVListItem3.Text = ""
        SuGridVListItem4.Data = "1"
        SuGridVListItem4.Picture = CType(resources.GetObject("SuGridVListItem4.Picture"), System.Drawing.Image)
        SuGridVListItem4.Text = ""
        SUGridColumn7.VList.Add(SuGridVListItem3)
        SUGridColumn7.VList.Add(SuGridVListItem4)
        SUGridColumn7.VListCycle = True
        SUGridColumn7.VListStyle = CType(80, Short)
        SUGridColumn7.VListTranslate = True
        SUGridColumn7.Width = 10
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Header = "Início do Período"
        SUGridColumn8.LeaveIfEmpty = True
        SUGridColumn8.LeaveIfZero = True
        SUGridColumn8.Length = 0
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.ToolTipType = SUControls.SUGridToolTipType.GridToolTip
        SUGridColumn8.VListStyle = CType(0, Short)
        SUGridColumn8.Width = 35
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Header = "Fim do Período"
        SUGridColumn9.Length = 30
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.ToolTipType = SUControls.SUGridToolTipType.GridToolTip
        SUGridColumn9.VListStyle = CType(0, Short)
        SUGridColumn9.Width = 30
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        Me.trgPeriodosFerias.Layouts.Add(SUGridLayout2)
        Me.trgPeriodosFerias.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.trgPeriodosFerias.Location = New System.Drawing.Point(38, 32)
        Me.trgPeriodosFerias.Name = "trgPeriodosFerias"
        Me.trgPeriodosFerias.Size = New System.Drawing.Size(516, 250)
        Me.trgPeriodosFerias.TabIndex = 6
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.Picture5)
        Me.SSTab1_TabPage2.Controls.Add(Me.Picture6)
        Me.SSTab1_TabPage2.Controls.Add(Me.trgPeriodosDecimo)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(615, 317)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Décimo Terceiro Salário"
        '
        'Picture5
        '
        Me.Picture5.BackColor = System.Drawing.SystemColors.Control
        Me.Picture5.BackgroundImage = CType(resources.GetObject("Picture5.BackgroundImage"), System.Drawing.Image)
        Me.Picture5.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture5.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture5.Location = New System.Drawing.Point(68, 32)
        Me.Picture5.Name = "Picture5"
        Me.Picture5.Size = New System.Drawing.Size(15, 17)
        Me.Picture5.TabIndex = 22
        Me.Picture5.TabStop = False
        Me.Picture5.Visible = False
        '
        'Picture6
        '
        Me.Picture6.BackColor = System.Drawing.SystemColors.Control
        Me.Picture6.BackgroundImage = CType(resources.GetObject("Picture6.BackgroundImage"), System.Drawing.Image)
        Me.Picture6.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Picture6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture6.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture6.Location = New System.Drawing.Point(71, 32)
        Me.Picture6.Name = "Picture6"
        Me.Picture6.Size = New System.Drawing.Size(15, 17)
        Me.Picture6.TabIndex = 23
        Me.Picture6.TabStop = False
        '
        'trgPeriodosDecimo
        '
        Me.trgPeriodosDecimo.AutoRedraw = True
        Me.trgPeriodosDecimo.BackColor = System.Drawing.SystemColors.HighlightText
        Me.trgPeriodosDecimo.Editable = True
        Me.trgPeriodosDecimo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPeriodosDecimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPeriodosDecimo.KeyPreview = True
        SUGridColumn10.Editable = True
        SUGridColumn10.Mask = "&&&&&"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem5.Data = "0"
        SuGridVListItem5.Picture = CType(resources.GetObject("SuGridVListItem5.Picture"), System.Drawing.Image)
        SuGridVListItem5.Text = ""
        SuGridVListItem6.Data = "1"
        SuGridVListItem6.Picture = CType(resources.GetObject("SuGridVListItem6.Picture"), System.Drawing.Image)
        SuGridVListItem6.Text = ""
        SUGridColumn10.VList.Add(SuGridVListItem5)
        SUGridColumn10.VList.Add(SuGridVListItem6)
        SUGridColumn10.VListCycle = True
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = CType(80, Short)
        SUGridColumn10.VListTranslate = True
        SUGridColumn10.Width = 10
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Header = "Início do Período"
        SUGridColumn11.LeaveIfEmpty = True
        SUGridColumn11.LeaveIfZero = True
        SUGridColumn11.Length = 0
        SUGridColumn11.Required = True
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.ToolTipType = SUControls.SUGridToolTipType.GridToolTip
        SUGridColumn11.VListStyle = CType(0, Short)
        SUGridColumn11.Width = 35
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Header = "Fim do Período"
        SUGridColumn12.Length = 30
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.ToolTipType = SUControls.SUGridToolTipType.GridToolTip
        SUGridColumn12.VListStyle = CType(0, Short)
        SUGridColumn12.Width = 30
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn10)
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        Me.trgPeriodosDecimo.Layouts.Add(SUGridLayout3)
        Me.trgPeriodosDecimo.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.trgPeriodosDecimo.Location = New System.Drawing.Point(44, 32)
        Me.trgPeriodosDecimo.Name = "trgPeriodosDecimo"
        Me.trgPeriodosDecimo.Size = New System.Drawing.Size(516, 250)
        Me.trgPeriodosDecimo.Sorted = True
        Me.trgPeriodosDecimo.TabIndex = 8
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Variant
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(208, 66)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(60, 40)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(52, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(137, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(688, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'frmExtratoFaltasAfastamentos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(688, 480)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 689000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Movimento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(221, 156)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExtratoFaltasAfastamentos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuContratosC"
        Me.Text = "Extrato de Faltas e Afastamentos"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPeriodosTempoServico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPeriodosFerias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.Picture5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPeriodosDecimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgPeriodosTempoServico As SUControls.SUGrid
    Public WithEvents Picture1 As SUControls.SUPictureBox
    Public WithEvents Picture2 As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgPeriodosFerias As SUControls.SUGrid
    Public WithEvents Picture3 As SUControls.SUPictureBox
    Public WithEvents Picture4 As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgPeriodosDecimo As SUControls.SUGrid
    Public WithEvents Picture5 As SUControls.SUPictureBox
    Public WithEvents Picture6 As SUControls.SUPictureBox
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
