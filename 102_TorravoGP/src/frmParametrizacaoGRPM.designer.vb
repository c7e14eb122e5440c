<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoGRPM
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrizacaoGRPM))
        Dim SuGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout14 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn69 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn70 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn78 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout22 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn181 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn182 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn183 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn184 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn185 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn186 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem46 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem47 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn187 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem48 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem49 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tabParametrizacao = New SUControls.SUTab()
        Me.tabParametrizacao_TabPage0 = New System.Windows.Forms.TabPage()
        Me.PicGeral = New SUControls.SUFrameNoBorder()
        Me.chkNaoCalcularRateioRPPS = New SUControls.SUCheckBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.tabParametrizacao_TabPage1 = New System.Windows.Forms.TabPage()
        Me.fraSalContribuicao = New SUControls.SUFrameNoBorder()
        Me.TgrSalario = New SUControls.SUGrid()
        Me.picSalario = New SUControls.SUFrameNoBorder()
        Me.tabParametrizacao_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picContribuicao = New SUControls.SUFrame()
        Me.tgrContribuicao = New SUControls.SUGrid()
        Me.tabParametrizacao_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picEmpregado = New SUControls.SUFrameNoBorder()
        Me.tgrEmpregado = New SUControls.SUGrid()
        Me.tabParametrizacao_TabPage4 = New System.Windows.Forms.TabPage()
        Me.picDeducao = New SUControls.SUFrame()
        Me.tgrdeducao = New SUControls.SUGrid()
        Me.tabParametrizacao_TabPage5 = New System.Windows.Forms.TabPage()
        Me.picContrSuplem = New SUControls.SUFrame()
        Me.trgContrSuplem = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tabParametrizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizacao.SuspendLayout()
        Me.tabParametrizacao_TabPage0.SuspendLayout()
        Me.PicGeral.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametrizacao_TabPage1.SuspendLayout()
        Me.fraSalContribuicao.SuspendLayout()
        CType(Me.TgrSalario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TgrSalario.SuspendLayout()
        Me.tabParametrizacao_TabPage2.SuspendLayout()
        Me.picContribuicao.SuspendLayout()
        CType(Me.tgrContribuicao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrContribuicao.SuspendLayout()
        Me.tabParametrizacao_TabPage3.SuspendLayout()
        Me.picEmpregado.SuspendLayout()
        CType(Me.tgrEmpregado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrEmpregado.SuspendLayout()
        Me.tabParametrizacao_TabPage4.SuspendLayout()
        Me.picDeducao.SuspendLayout()
        CType(Me.tgrdeducao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrdeducao.SuspendLayout()
        Me.tabParametrizacao_TabPage5.SuspendLayout()
        Me.picContrSuplem.SuspendLayout()
        CType(Me.trgContrSuplem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgContrSuplem.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabParametrizacao
        '
        Me.tabParametrizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao.Location = New System.Drawing.Point(4, 42)
        Me.tabParametrizacao.Multiline = True
        Me.tabParametrizacao.Name = "tabParametrizacao"
        Me.tabParametrizacao.ShowToolTips = True
        Me.tabParametrizacao.Size = New System.Drawing.Size(751, 383)
        Me.tabParametrizacao.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabParametrizacao.Tab = 4
        Me.tabParametrizacao.TabIndex = 12
        Me.tabParametrizacao.TabStop = False
        Me.tabParametrizacao.ItemSize = New System.Drawing.Size(62, 22)
        '
        'tabParametrizacao_TabPage0
        '
        Me.tabParametrizacao_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizacao_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao_TabPage0.Name = "tabParametrizacao_TabPage0"
        Me.tabParametrizacao_TabPage0.Text = "Dados Gerais"
        '
        'PicGeral
        '
        Me.PicGeral.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PicGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicGeral.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PicGeral.Location = New System.Drawing.Point(34, 24)
        Me.PicGeral.Name = "PicGeral"
        Me.PicGeral.Size = New System.Drawing.Size(698, 287)
        Me.PicGeral.TabIndex = 0
        '
        'chkNaoCalcularRateioRPPS
        '
        Me.chkNaoCalcularRateioRPPS.BackColor = System.Drawing.SystemColors.Control
        Me.chkNaoCalcularRateioRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNaoCalcularRateioRPPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNaoCalcularRateioRPPS.Location = New System.Drawing.Point(8, 4)
        Me.chkNaoCalcularRateioRPPS.Name = "chkNaoCalcularRateioRPPS"
        Me.chkNaoCalcularRateioRPPS.Size = New System.Drawing.Size(179, 33)
        Me.chkNaoCalcularRateioRPPS.TabIndex = 14
        Me.chkNaoCalcularRateioRPPS.Text = "Não Calcular Rateio do RPPS"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 35)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(679, 239)
        Me.Frame1.TabIndex = 2
        Me.Frame1.Text = "Emissão por:"
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Caption = "Lo&tação"
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(15, 140)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(69, 19)
        Me.optLotacao.TabIndex = 2
        Me.optLotacao.TabStop = True
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.Caption = "E&mpresa"
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.Location = New System.Drawing.Point(15, 60)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(76, 18)
        Me.optEmpresa.TabIndex = 1
        Me.optEmpresa.TabStop = False
        Me.optEmpresa.Value = True
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdNivel.DescriptionLength = 30
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.Location = New System.Drawing.Point(87, 174)
        Me.mskCdNivel.Mask = "##"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdNivel.Size = New System.Drawing.Size(421, 19)
        Me.mskCdNivel.TabIndex = 3
        Me.mskCdNivel.Text = ""
        Me.mskCdNivel.Visible = False
        '
        'tabParametrizacao_TabPage1
        '
        Me.tabParametrizacao_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizacao_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao_TabPage1.Name = "tabParametrizacao_TabPage1"
        Me.tabParametrizacao_TabPage1.Text = "Verba Sal. Contribuição"
        '
        'fraSalContribuicao
        '
        Me.fraSalContribuicao.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
        Me.fraSalContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSalContribuicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSalContribuicao.Location = New System.Drawing.Point(50, 30)
        Me.fraSalContribuicao.Name = "fraSalContribuicao"
        Me.fraSalContribuicao.Size = New System.Drawing.Size(687, 289)
        Me.fraSalContribuicao.TabIndex = 4
        '
        'TgrSalario
        '
        Me.TgrSalario.Editable = True
        Me.TgrSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrSalario.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.TgrSalario.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.TgrSalario.Layouts.Add(SuGridLayout5)
        Me.TgrSalario.LineInsertType = SUControls.SUGridLineInsertType.Next
        Me.TgrSalario.Location = New System.Drawing.Point(6, 0)
        Me.TgrSalario.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRectangleCellBorder
        Me.TgrSalario.Name = "TgrSalario"
        Me.TgrSalario.RemoveEmptyRowOnExit = True
        Me.TgrSalario.Size = New System.Drawing.Size(671, 268)
        Me.TgrSalario.TabIndex = 4
        '
        'SuGridLayout5
        '
        SuGridLayout5.Columns.Add(SuGridColumn11)
        SuGridLayout5.Columns.Add(SuGridColumn12)
        SuGridLayout5.Columns.Add(SuGridColumn13)
        SuGridLayout5.Columns.Add(SuGridColumn14)
        SuGridLayout5.Columns.Add(SuGridColumn15)
        SuGridLayout5.Columns.Add(SuGridColumn16)
        SuGridLayout5.Columns.Add(SuGridColumn17)
        SuGridColumn16.VList.Add(SuGridVListItem1)
        SuGridColumn16.VList.Add(SuGridVListItem2)
        SuGridColumn17.VList.Add(SuGridVListItem3)
        SuGridColumn17.VList.Add(SuGridVListItem4)
        SuGridColumn17.VList.Add(SuGridVListItem5)
        '
        'SuGridColumn11
        '
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn11.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn11.Editable = True
        SuGridColumn11.FetchAttributes = False
        SuGridColumn11.Field = "CdFundoPrevidencia"
        SuGridColumn11.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn11.Header = "Fundo"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn11.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn11.HelpButton = False
        SuGridColumn11.HelpContextID = 0
        SuGridColumn11.LeaveIfEmpty = True
        SuGridColumn11.LeaveIfZero = True
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "####"
        SuGridColumn11.Required = True
        SuGridColumn11.VListType = SUControls.SUGridVListType.None
        SuGridColumn11.ValidateWithClick = True
        SuGridColumn11.Visible = True
        SuGridColumn11.Width = 9
        '
        'SuGridColumn12
        '
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn12.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn12.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn12.Editable = False
        SuGridColumn12.FetchAttributes = False
        SuGridColumn12.Field = "dsFundoPrevidencia"
        SuGridColumn12.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn12.Header = "Descrição"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn12.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn12.HelpButton = False
        SuGridColumn12.HelpContextID = 0
        SuGridColumn12.LeaveIfEmpty = False
        SuGridColumn12.LeaveIfZero = False
        SuGridColumn12.Length = 0
        SuGridColumn12.Mask = ""
        SuGridColumn12.Required = False
        SuGridColumn12.VListType = SUControls.SUGridVListType.None
        SuGridColumn12.Visible = True
        SuGridColumn12.Width = 23
        '
        'SuGridColumn13
        '
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn13.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn13.Editable = True
        SuGridColumn13.FetchAttributes = False
        SuGridColumn13.Field = "cdVerba"
        SuGridColumn13.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn13.Header = "Verba"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn13.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn13.HelpButton = False
        SuGridColumn13.HelpContextID = 0
        SuGridColumn13.LeaveIfEmpty = True
        SuGridColumn13.LeaveIfZero = True
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "####"
        SuGridColumn13.Required = False
        SuGridColumn13.VListType = SUControls.SUGridVListType.None
        SuGridColumn13.Visible = True
        SuGridColumn13.Width = 8
        '
        'SuGridColumn14
        '
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn14.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn14.Editable = False
        SuGridColumn14.FetchAttributes = False
        SuGridColumn14.Field = "dsVerba"
        SuGridColumn14.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn14.Header = "Descrição"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn14.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn14.HelpButton = False
        SuGridColumn14.HelpContextID = 0
        SuGridColumn14.LeaveIfEmpty = False
        SuGridColumn14.LeaveIfZero = False
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = ""
        SuGridColumn14.Required = False
        SuGridColumn14.VListType = SUControls.SUGridVListType.None
        SuGridColumn14.Visible = True
        SuGridColumn14.Width = 23
        '
        'SuGridColumn15
        '
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.alCenter
        SuGridColumn15.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn15.Editable = True
        SuGridColumn15.FetchAttributes = False
        SuGridColumn15.Field = ""
        SuGridColumn15.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn15.Header = "(+/-)"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.alCenter
        SuGridColumn15.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn15.HelpButton = False
        SuGridColumn15.HelpContextID = 0
        SuGridColumn15.LeaveIfEmpty = False
        SuGridColumn15.LeaveIfZero = False
        SuGridColumn15.Length = 1
        SuGridColumn15.Mask = ""
        SuGridColumn15.Required = False
        SuGridColumn15.VListType = SUControls.SUGridVListType.None
        SuGridColumn15.Visible = True
        SuGridColumn15.Width = 5
        '
        'SuGridColumn16
        '
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn16.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn16.Editable = True
        SuGridColumn16.FetchAttributes = False
        SuGridColumn16.Field = ""
        SuGridColumn16.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn16.Header = "Valor Mensal/Integral"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn16.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn16.HelpButton = False
        SuGridColumn16.HelpContextID = 0
        SuGridColumn16.LeaveIfEmpty = False
        SuGridColumn16.LeaveIfZero = False
        SuGridColumn16.Length = 0
        SuGridColumn16.Mask = ""
        SuGridColumn16.Required = False
        SuGridColumn16.VListDefault = 1
        SuGridColumn16.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn16.Visible = True
        SuGridColumn16.Width = 22
        '
        'SuGridVListItem1
        '
        SuGridVListItem1.Data = "Integral"
        SuGridVListItem1.Text = ""
        '
        'SuGridVListItem2
        '
        SuGridVListItem2.Data = "Mensal"
        SuGridVListItem2.Text = ""
        '
        'SuGridColumn17
        '
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn17.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn17.Editable = True
        SuGridColumn17.FetchAttributes = False
        SuGridColumn17.Field = ""
        SuGridColumn17.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn17.Header = "Tipo da Verba"
        SuGridColumn17.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn17.HelpButton = False
        SuGridColumn17.HelpContextID = 0
        SuGridColumn17.LeaveIfEmpty = False
        SuGridColumn17.LeaveIfZero = False
        SuGridColumn17.Length = 5
        SuGridColumn17.Mask = "&&&&&"
        SuGridColumn17.Required = False
        SuGridColumn17.VListTranslate = True
        SuGridColumn17.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn17.Visible = True
        SuGridColumn17.Width = 14
        '
        'SuGridVListItem3
        '
        SuGridVListItem3.Data = "1"
        SuGridVListItem3.Text = "Folha"
        '
        'SuGridVListItem4
        '
        SuGridVListItem4.Data = "2"
        SuGridVListItem4.Text = "Férias"
        '
        'SuGridVListItem5
        '
        SuGridVListItem5.Data = "3"
        SuGridVListItem5.Text = "13º Salário"
        '
        'picSalario
        '
        Me.picSalario.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.picSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSalario.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picSalario.Location = New System.Drawing.Point(52, 26)
        Me.picSalario.Name = "picSalario"
        Me.picSalario.Size = New System.Drawing.Size(692, 286)
        Me.picSalario.TabIndex = 9
        '
        'tabParametrizacao_TabPage2
        '
        Me.tabParametrizacao_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizacao_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao_TabPage2.Name = "tabParametrizacao_TabPage2"
        Me.tabParametrizacao_TabPage2.Text = "Verba Contr.Empregador"
        '
        'picContribuicao
        '
        Me.picContribuicao.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.picContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picContribuicao.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picContribuicao.Location = New System.Drawing.Point(50, 26)
        Me.picContribuicao.Name = "picContribuicao"
        Me.picContribuicao.Size = New System.Drawing.Size(686, 283)
        Me.picContribuicao.TabIndex = 5
        '
        'tgrContribuicao
        '
        Me.tgrContribuicao.Editable = True
        Me.tgrContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrContribuicao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrContribuicao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrContribuicao.Layouts.Add(SuGridLayout8)
        Me.tgrContribuicao.LineInsertType = SUControls.SUGridLineInsertType.Next
        Me.tgrContribuicao.Location = New System.Drawing.Point(5, 5)
        Me.tgrContribuicao.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRectangleCellBorder
        Me.tgrContribuicao.Name = "tgrContribuicao"
        Me.tgrContribuicao.RemoveEmptyRowOnExit = True
        Me.tgrContribuicao.Size = New System.Drawing.Size(673, 268)
        Me.tgrContribuicao.TabIndex = 5
        '
        'SuGridLayout8
        '
        SuGridLayout8.Columns.Add(SuGridColumn31)
        SuGridLayout8.Columns.Add(SuGridColumn32)
        SuGridLayout8.Columns.Add(SuGridColumn33)
        SuGridLayout8.Columns.Add(SuGridColumn34)
        SuGridLayout8.Columns.Add(SuGridColumn35)
        SuGridLayout8.Columns.Add(SuGridColumn36)
        SuGridLayout8.Columns.Add(SuGridColumn37)
        SuGridColumn36.VList.Add(SuGridVListItem21)
        SuGridColumn36.VList.Add(SuGridVListItem22)
        SuGridColumn37.VList.Add(SuGridVListItem23)
        SuGridColumn37.VList.Add(SuGridVListItem24)
        SuGridColumn37.VList.Add(SuGridVListItem25)
        '
        'SuGridColumn31
        '
        SuGridColumn31.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn31.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn31.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn31.Editable = True
        SuGridColumn31.FetchAttributes = False
        SuGridColumn31.Field = "CdFundoPrevidencia"
        SuGridColumn31.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn31.Header = "Fundo"
        SuGridColumn31.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn31.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn31.HelpButton = False
        SuGridColumn31.HelpContextID = 0
        SuGridColumn31.LeaveIfEmpty = True
        SuGridColumn31.LeaveIfZero = True
        SuGridColumn31.Length = 0
        SuGridColumn31.Mask = "####"
        SuGridColumn31.Required = True
        SuGridColumn31.VListType = SUControls.SUGridVListType.None
        SuGridColumn31.ValidateWithClick = True
        SuGridColumn31.Visible = True
        SuGridColumn31.Width = 9
        '
        'SuGridColumn32
        '
        SuGridColumn32.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn32.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn32.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn32.Editable = False
        SuGridColumn32.FetchAttributes = False
        SuGridColumn32.Field = "dsFundoPrevidencia"
        SuGridColumn32.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn32.Header = "Descrição"
        SuGridColumn32.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn32.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn32.HelpButton = False
        SuGridColumn32.HelpContextID = 0
        SuGridColumn32.LeaveIfEmpty = False
        SuGridColumn32.LeaveIfZero = False
        SuGridColumn32.Length = 0
        SuGridColumn32.Mask = ""
        SuGridColumn32.Required = False
        SuGridColumn32.VListType = SUControls.SUGridVListType.None
        SuGridColumn32.Visible = True
        SuGridColumn32.Width = 23
        '
        'SuGridColumn33
        '
        SuGridColumn33.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn33.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn33.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn33.Editable = True
        SuGridColumn33.FetchAttributes = False
        SuGridColumn33.Field = "cdVerba"
        SuGridColumn33.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn33.Header = "Verba"
        SuGridColumn33.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn33.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn33.HelpButton = False
        SuGridColumn33.HelpContextID = 0
        SuGridColumn33.LeaveIfEmpty = True
        SuGridColumn33.LeaveIfZero = True
        SuGridColumn33.Length = 0
        SuGridColumn33.Mask = "####"
        SuGridColumn33.Required = False
        SuGridColumn33.VListType = SUControls.SUGridVListType.None
        SuGridColumn33.ValidateWithClick = True
        SuGridColumn33.Visible = True
        SuGridColumn33.Width = 8
        '
        'SuGridColumn34
        '
        SuGridColumn34.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn34.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn34.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn34.Editable = False
        SuGridColumn34.FetchAttributes = False
        SuGridColumn34.Field = "dsVerba"
        SuGridColumn34.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn34.Header = "Descrição"
        SuGridColumn34.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn34.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn34.HelpButton = False
        SuGridColumn34.HelpContextID = 0
        SuGridColumn34.LeaveIfEmpty = False
        SuGridColumn34.LeaveIfZero = False
        SuGridColumn34.Length = 0
        SuGridColumn34.Mask = ""
        SuGridColumn34.Required = False
        SuGridColumn34.VListType = SUControls.SUGridVListType.None
        SuGridColumn34.Visible = True
        SuGridColumn34.Width = 23
        '
        'SuGridColumn35
        '
        SuGridColumn35.Alignment = SUControls.SUGridAlignment.alCenter
        SuGridColumn35.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn35.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn35.Editable = True
        SuGridColumn35.FetchAttributes = False
        SuGridColumn35.Field = ""
        SuGridColumn35.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn35.Header = "(+/-)"
        SuGridColumn35.HeaderAlign = SUControls.SUGridAlignment.alCenter
        SuGridColumn35.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn35.HelpButton = False
        SuGridColumn35.HelpContextID = 0
        SuGridColumn35.LeaveIfEmpty = False
        SuGridColumn35.LeaveIfZero = False
        SuGridColumn35.Length = 1
        SuGridColumn35.Mask = ""
        SuGridColumn35.Required = False
        SuGridColumn35.VListType = SUControls.SUGridVListType.None
        SuGridColumn35.Visible = True
        SuGridColumn35.Width = 5
        '
        'SuGridColumn36
        '
        SuGridColumn36.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn36.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn36.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn36.Editable = True
        SuGridColumn36.FetchAttributes = False
        SuGridColumn36.Field = ""
        SuGridColumn36.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn36.Header = "Valor Mensal/Integral"
        SuGridColumn36.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn36.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn36.HelpButton = False
        SuGridColumn36.HelpContextID = 0
        SuGridColumn36.LeaveIfEmpty = False
        SuGridColumn36.LeaveIfZero = False
        SuGridColumn36.Length = 0
        SuGridColumn36.Mask = ""
        SuGridColumn36.Required = False
        SuGridColumn36.VListDefault = 1
        SuGridColumn36.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn36.Visible = True
        SuGridColumn36.Width = 22
        '
        'SuGridVListItem21
        '
        SuGridVListItem21.Data = "Integral"
        SuGridVListItem21.Text = ""
        '
        'SuGridVListItem22
        '
        SuGridVListItem22.Data = "Mensal"
        SuGridVListItem22.Text = ""
        '
        'SuGridColumn37
        '
        SuGridColumn37.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn37.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn37.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn37.Editable = True
        SuGridColumn37.FetchAttributes = False
        SuGridColumn37.Field = ""
        SuGridColumn37.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn37.Header = "Tipo da Verba"
        SuGridColumn37.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn37.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn37.HelpButton = False
        SuGridColumn37.HelpContextID = 0
        SuGridColumn37.LeaveIfEmpty = False
        SuGridColumn37.LeaveIfZero = False
        SuGridColumn37.Length = 5
        SuGridColumn37.Mask = "&&&&&"
        SuGridColumn37.Required = False
        SuGridColumn37.VListTranslate = True
        SuGridColumn37.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn37.Visible = True
        SuGridColumn37.Width = 14
        '
        'SuGridVListItem23
        '
        SuGridVListItem23.Data = "1"
        SuGridVListItem23.Text = "Folha"
        '
        'SuGridVListItem24
        '
        SuGridVListItem24.Data = "2"
        SuGridVListItem24.Text = "Férias"
        '
        'SuGridVListItem25
        '
        SuGridVListItem25.Data = "3"
        SuGridVListItem25.Text = "13º Salário"
        '
        'tabParametrizacao_TabPage3
        '
        Me.tabParametrizacao_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizacao_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao_TabPage3.Name = "tabParametrizacao_TabPage3"
        Me.tabParametrizacao_TabPage3.Text = "Verba Contr.Empregado"
        '
        'picEmpregado
        '
        Me.picEmpregado.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.picEmpregado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEmpregado.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picEmpregado.Location = New System.Drawing.Point(50, 26)
        Me.picEmpregado.Name = "picEmpregado"
        Me.picEmpregado.Size = New System.Drawing.Size(682, 287)
        Me.picEmpregado.TabIndex = 6
        '
        'tgrEmpregado
        '
        Me.tgrEmpregado.Editable = True
        Me.tgrEmpregado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrEmpregado.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrEmpregado.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrEmpregado.Layouts.Add(SuGridLayout14)
        Me.tgrEmpregado.LineInsertType = SUControls.SUGridLineInsertType.Next
        Me.tgrEmpregado.Location = New System.Drawing.Point(4, 5)
        Me.tgrEmpregado.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRectangleCellBorder
        Me.tgrEmpregado.Name = "tgrEmpregado"
        Me.tgrEmpregado.RemoveEmptyRowOnExit = True
        Me.tgrEmpregado.Size = New System.Drawing.Size(671, 268)
        Me.tgrEmpregado.TabIndex = 6
        '
        'SuGridLayout14
        '
        SuGridLayout14.Columns.Add(SuGridColumn41)
        SuGridLayout14.Columns.Add(SuGridColumn42)
        SuGridLayout14.Columns.Add(SuGridColumn43)
        SuGridLayout14.Columns.Add(SuGridColumn44)
        SuGridLayout14.Columns.Add(SuGridColumn69)
        SuGridLayout14.Columns.Add(SuGridColumn70)
        SuGridLayout14.Columns.Add(SuGridColumn78)
        SuGridColumn70.VList.Add(SuGridVListItem30)
        SuGridColumn70.VList.Add(SuGridVListItem31)
        SuGridColumn78.VList.Add(SuGridVListItem32)
        SuGridColumn78.VList.Add(SuGridVListItem33)
        SuGridColumn78.VList.Add(SuGridVListItem34)
        '
        'SuGridColumn41
        '
        SuGridColumn41.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn41.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn41.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn41.Editable = True
        SuGridColumn41.FetchAttributes = False
        SuGridColumn41.Field = "CdFundoPrevidencia"
        SuGridColumn41.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn41.Header = "Fundo"
        SuGridColumn41.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn41.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn41.HelpButton = False
        SuGridColumn41.HelpContextID = 0
        SuGridColumn41.LeaveIfEmpty = True
        SuGridColumn41.LeaveIfZero = True
        SuGridColumn41.Length = 0
        SuGridColumn41.Mask = "####"
        SuGridColumn41.Required = True
        SuGridColumn41.VListType = SUControls.SUGridVListType.None
        SuGridColumn41.ValidateWithClick = True
        SuGridColumn41.Visible = True
        SuGridColumn41.Width = 9
        '
        'SuGridColumn42
        '
        SuGridColumn42.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn42.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn42.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn42.Editable = False
        SuGridColumn42.FetchAttributes = False
        SuGridColumn42.Field = "dsFundoPrevidencia"
        SuGridColumn42.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn42.Header = "Descrição"
        SuGridColumn42.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn42.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn42.HelpButton = False
        SuGridColumn42.HelpContextID = 0
        SuGridColumn42.LeaveIfEmpty = False
        SuGridColumn42.LeaveIfZero = False
        SuGridColumn42.Length = 0
        SuGridColumn42.Mask = ""
        SuGridColumn42.Required = False
        SuGridColumn42.VListType = SUControls.SUGridVListType.None
        SuGridColumn42.Visible = True
        SuGridColumn42.Width = 23
        '
        'SuGridColumn43
        '
        SuGridColumn43.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn43.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn43.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn43.Editable = True
        SuGridColumn43.FetchAttributes = False
        SuGridColumn43.Field = "cdVerba"
        SuGridColumn43.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn43.Header = "Verba"
        SuGridColumn43.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn43.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn43.HelpButton = False
        SuGridColumn43.HelpContextID = 0
        SuGridColumn43.LeaveIfEmpty = True
        SuGridColumn43.LeaveIfZero = True
        SuGridColumn43.Length = 0
        SuGridColumn43.Mask = "####"
        SuGridColumn43.Required = False
        SuGridColumn43.VListType = SUControls.SUGridVListType.None
        SuGridColumn43.ValidateWithClick = True
        SuGridColumn43.Visible = True
        SuGridColumn43.Width = 8
        '
        'SuGridColumn44
        '
        SuGridColumn44.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn44.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn44.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn44.Editable = False
        SuGridColumn44.FetchAttributes = False
        SuGridColumn44.Field = "dsVerba"
        SuGridColumn44.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn44.Header = "Descrição"
        SuGridColumn44.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn44.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn44.HelpButton = False
        SuGridColumn44.HelpContextID = 0
        SuGridColumn44.LeaveIfEmpty = False
        SuGridColumn44.LeaveIfZero = False
        SuGridColumn44.Length = 0
        SuGridColumn44.Mask = ""
        SuGridColumn44.Required = False
        SuGridColumn44.VListType = SUControls.SUGridVListType.None
        SuGridColumn44.Visible = True
        SuGridColumn44.Width = 23
        '
        'SuGridColumn69
        '
        SuGridColumn69.Alignment = SUControls.SUGridAlignment.alCenter
        SuGridColumn69.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn69.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn69.Editable = True
        SuGridColumn69.FetchAttributes = False
        SuGridColumn69.Field = ""
        SuGridColumn69.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn69.Header = "(+/-)"
        SuGridColumn69.HeaderAlign = SUControls.SUGridAlignment.alCenter
        SuGridColumn69.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn69.HelpButton = False
        SuGridColumn69.HelpContextID = 0
        SuGridColumn69.LeaveIfEmpty = False
        SuGridColumn69.LeaveIfZero = False
        SuGridColumn69.Length = 1
        SuGridColumn69.Mask = ""
        SuGridColumn69.Required = False
        SuGridColumn69.VListType = SUControls.SUGridVListType.None
        SuGridColumn69.Visible = True
        SuGridColumn69.Width = 5
        '
        'SuGridColumn70
        '
        SuGridColumn70.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn70.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn70.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn70.Editable = True
        SuGridColumn70.FetchAttributes = False
        SuGridColumn70.Field = ""
        SuGridColumn70.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn70.Header = "Valor Mensal/Integral"
        SuGridColumn70.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn70.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn70.HelpButton = False
        SuGridColumn70.HelpContextID = 0
        SuGridColumn70.LeaveIfEmpty = False
        SuGridColumn70.LeaveIfZero = False
        SuGridColumn70.Length = 0
        SuGridColumn70.Mask = ""
        SuGridColumn70.Required = False
        SuGridColumn70.VListDefault = 1
        SuGridColumn70.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn70.Visible = True
        SuGridColumn70.Width = 22
        '
        'SuGridVListItem30
        '
        SuGridVListItem30.Data = "Integral"
        SuGridVListItem30.Text = ""
        '
        'SuGridVListItem31
        '
        SuGridVListItem31.Data = "Mensal"
        SuGridVListItem31.Text = ""
        '
        'SuGridColumn78
        '
        SuGridColumn78.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn78.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn78.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn78.Editable = True
        SuGridColumn78.FetchAttributes = False
        SuGridColumn78.Field = ""
        SuGridColumn78.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn78.Header = "Tipo da Verba"
        SuGridColumn78.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn78.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn78.HelpButton = False
        SuGridColumn78.HelpContextID = 0
        SuGridColumn78.LeaveIfEmpty = False
        SuGridColumn78.LeaveIfZero = False
        SuGridColumn78.Length = 5
        SuGridColumn78.Mask = "&&&&&"
        SuGridColumn78.Required = False
        SuGridColumn78.VListTranslate = True
        SuGridColumn78.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn78.Visible = True
        SuGridColumn78.Width = 15
        '
        'SuGridVListItem32
        '
        SuGridVListItem32.Data = "1"
        SuGridVListItem32.Text = "Folha"
        '
        'SuGridVListItem33
        '
        SuGridVListItem33.Data = "2"
        SuGridVListItem33.Text = "Férias"
        '
        'SuGridVListItem34
        '
        SuGridVListItem34.Data = "3"
        SuGridVListItem34.Text = "13º Salário"
        '
        'tabParametrizacao_TabPage4
        '
        Me.tabParametrizacao_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizacao_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao_TabPage4.Name = "tabParametrizacao_TabPage4"
        Me.tabParametrizacao_TabPage4.Text = "Verba Dedução"
        '
        'picDeducao
        '
        Me.picDeducao.BackColor = System.Drawing.SystemColors.ControlDark
        Me.picDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDeducao.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picDeducao.Location = New System.Drawing.Point(50, 28)
        Me.picDeducao.Name = "picDeducao"
        Me.picDeducao.Size = New System.Drawing.Size(688, 273)
        Me.picDeducao.TabIndex = 15
        '
        'tgrdeducao
        '
        Me.tgrdeducao.Editable = True
        Me.tgrdeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrdeducao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrdeducao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrdeducao.Layouts.Add(SuGridLayout1)
        Me.tgrdeducao.LineInsertType = SUControls.SUGridLineInsertType.Next
        Me.tgrdeducao.Location = New System.Drawing.Point(4, 4)
        Me.tgrdeducao.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRectangleCellBorder
        Me.tgrdeducao.Name = "tgrdeducao"
        Me.tgrdeducao.RemoveEmptyRowOnExit = True
        Me.tgrdeducao.Size = New System.Drawing.Size(593, 268)
        Me.tgrdeducao.TabIndex = 16
        '
        'SuGridLayout1
        '
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridColumn6.VList.Add(SuGridVListItem8)
        SuGridColumn6.VList.Add(SuGridVListItem9)
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Editable = True
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn1.Header = "Fundo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.VListType = SUControls.SUGridVListType.None
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 9
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn2.Editable = False
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = False
        SuGridColumn2.VListType = SUControls.SUGridVListType.None
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 23
        '
        'SuGridColumn3
        '
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Editable = True
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = "cdVerba"
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn3.Header = "Verba"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "####"
        SuGridColumn3.Required = False
        SuGridColumn3.VListType = SUControls.SUGridVListType.None
        SuGridColumn3.ValidateWithClick = True
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 8
        '
        'SuGridColumn4
        '
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn4.Editable = False
        SuGridColumn4.FetchAttributes = False
        SuGridColumn4.Field = "dsVerba"
        SuGridColumn4.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn4.HelpButton = False
        SuGridColumn4.HelpContextID = 0
        SuGridColumn4.LeaveIfEmpty = False
        SuGridColumn4.LeaveIfZero = False
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = ""
        SuGridColumn4.Required = False
        SuGridColumn4.VListType = SUControls.SUGridVListType.None
        SuGridColumn4.Visible = True
        SuGridColumn4.Width = 23
        '
        'SuGridColumn5
        '
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.alCenter
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn5.Editable = True
        SuGridColumn5.FetchAttributes = False
        SuGridColumn5.Field = ""
        SuGridColumn5.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn5.Header = "(+/-)"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.alCenter
        SuGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn5.HelpButton = False
        SuGridColumn5.HelpContextID = 0
        SuGridColumn5.LeaveIfEmpty = False
        SuGridColumn5.LeaveIfZero = False
        SuGridColumn5.Length = 1
        SuGridColumn5.Mask = ""
        SuGridColumn5.Required = False
        SuGridColumn5.VListType = SUControls.SUGridVListType.None
        SuGridColumn5.Visible = True
        SuGridColumn5.Width = 5
        '
        'SuGridColumn6
        '
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn6.Editable = True
        SuGridColumn6.FetchAttributes = False
        SuGridColumn6.Field = ""
        SuGridColumn6.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn6.Header = "Valor Mensal/Integral"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn6.HelpButton = False
        SuGridColumn6.HelpContextID = 0
        SuGridColumn6.LeaveIfEmpty = False
        SuGridColumn6.LeaveIfZero = False
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = ""
        SuGridColumn6.Required = False
        SuGridColumn6.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn6.Visible = True
        SuGridColumn6.Width = 5
        '
        'SuGridVListItem8
        '
        SuGridVListItem8.Data = "Integral"
        SuGridVListItem8.Text = ""
        '
        'SuGridVListItem9
        '
        SuGridVListItem9.Data = "Mensal"
        SuGridVListItem9.Text = ""
        '
        'tabParametrizacao_TabPage5
        '
        Me.tabParametrizacao_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametrizacao_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametrizacao_TabPage5.Name = "tabParametrizacao_TabPage5"
        Me.tabParametrizacao_TabPage5.Text = "Contr.Suplementar"
        '
        'picContrSuplem
        '
        Me.picContrSuplem.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.picContrSuplem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picContrSuplem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picContrSuplem.Location = New System.Drawing.Point(24, 22)
        Me.picContrSuplem.Name = "picContrSuplem"
        Me.picContrSuplem.Size = New System.Drawing.Size(686, 283)
        Me.picContrSuplem.TabIndex = 17
        '
        'trgContrSuplem
        '
        Me.trgContrSuplem.Editable = True
        Me.trgContrSuplem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgContrSuplem.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgContrSuplem.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgContrSuplem.Layouts.Add(SuGridLayout22)
        Me.trgContrSuplem.LineInsertType = SUControls.SUGridLineInsertType.Next
        Me.trgContrSuplem.Location = New System.Drawing.Point(8, 6)
        Me.trgContrSuplem.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRectangleCellBorder
        Me.trgContrSuplem.Name = "trgContrSuplem"
        Me.trgContrSuplem.RemoveEmptyRowOnExit = True
        Me.trgContrSuplem.Size = New System.Drawing.Size(673, 268)
        Me.trgContrSuplem.TabIndex = 18
        '
        'SuGridLayout22
        '
        SuGridLayout22.Columns.Add(SuGridColumn181)
        SuGridLayout22.Columns.Add(SuGridColumn182)
        SuGridLayout22.Columns.Add(SuGridColumn183)
        SuGridLayout22.Columns.Add(SuGridColumn184)
        SuGridLayout22.Columns.Add(SuGridColumn185)
        SuGridLayout22.Columns.Add(SuGridColumn186)
        SuGridLayout22.Columns.Add(SuGridColumn187)
        SuGridColumn186.VList.Add(SuGridVListItem46)
        SuGridColumn186.VList.Add(SuGridVListItem47)
        SuGridColumn187.VList.Add(SuGridVListItem48)
        SuGridColumn187.VList.Add(SuGridVListItem49)
        '
        'SuGridColumn181
        '
        SuGridColumn181.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn181.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn181.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn181.Editable = True
        SuGridColumn181.FetchAttributes = False
        SuGridColumn181.Field = "CdFundoPrevidencia"
        SuGridColumn181.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn181.Header = "Fundo"
        SuGridColumn181.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn181.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn181.HelpButton = True
        SuGridColumn181.HelpContextID = 0
        SuGridColumn181.LeaveIfEmpty = True
        SuGridColumn181.LeaveIfZero = True
        SuGridColumn181.Length = 0
        SuGridColumn181.Mask = "####"
        SuGridColumn181.Required = True
        SuGridColumn181.VListType = SUControls.SUGridVListType.None
        SuGridColumn181.ValidateWithClick = True
        SuGridColumn181.Visible = True
        SuGridColumn181.Width = 9
        '
        'SuGridColumn182
        '
        SuGridColumn182.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn182.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn182.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn182.Editable = False
        SuGridColumn182.FetchAttributes = False
        SuGridColumn182.Field = "dsFundoPrevidencia"
        SuGridColumn182.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn182.Header = "Descrição"
        SuGridColumn182.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn182.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn182.HelpButton = False
        SuGridColumn182.HelpContextID = 0
        SuGridColumn182.LeaveIfEmpty = False
        SuGridColumn182.LeaveIfZero = False
        SuGridColumn182.Length = 0
        SuGridColumn182.Mask = ""
        SuGridColumn182.Required = False
        SuGridColumn182.VListType = SUControls.SUGridVListType.None
        SuGridColumn182.Visible = True
        SuGridColumn182.Width = 23
        '
        'SuGridColumn183
        '
        SuGridColumn183.Alignment = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn183.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn183.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn183.Editable = True
        SuGridColumn183.FetchAttributes = False
        SuGridColumn183.Field = "cdVerba"
        SuGridColumn183.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn183.Header = "Verba"
        SuGridColumn183.HeaderAlign = SUControls.SUGridAlignment.alRightJustify
        SuGridColumn183.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn183.HelpButton = False
        SuGridColumn183.HelpContextID = 0
        SuGridColumn183.LeaveIfEmpty = True
        SuGridColumn183.LeaveIfZero = True
        SuGridColumn183.Length = 0
        SuGridColumn183.Mask = "####"
        SuGridColumn183.Required = False
        SuGridColumn183.VListType = SUControls.SUGridVListType.None
        SuGridColumn183.ValidateWithClick = True
        SuGridColumn183.Visible = True
        SuGridColumn183.Width = 8
        '
        'SuGridColumn184
        '
        SuGridColumn184.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn184.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn184.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn184.Editable = False
        SuGridColumn184.FetchAttributes = False
        SuGridColumn184.Field = "dsVerba"
        SuGridColumn184.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn184.Header = "Descrição"
        SuGridColumn184.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn184.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn184.HelpButton = False
        SuGridColumn184.HelpContextID = 0
        SuGridColumn184.LeaveIfEmpty = False
        SuGridColumn184.LeaveIfZero = False
        SuGridColumn184.Length = 0
        SuGridColumn184.Mask = ""
        SuGridColumn184.Required = False
        SuGridColumn184.VListType = SUControls.SUGridVListType.None
        SuGridColumn184.Visible = True
        SuGridColumn184.Width = 23
        '
        'SuGridColumn185
        '
        SuGridColumn185.Alignment = SUControls.SUGridAlignment.alCenter
        SuGridColumn185.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn185.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn185.Editable = True
        SuGridColumn185.FetchAttributes = False
        SuGridColumn185.Field = ""
        SuGridColumn185.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn185.Header = "(+/-)"
        SuGridColumn185.HeaderAlign = SUControls.SUGridAlignment.alCenter
        SuGridColumn185.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn185.HelpButton = False
        SuGridColumn185.HelpContextID = 0
        SuGridColumn185.LeaveIfEmpty = False
        SuGridColumn185.LeaveIfZero = False
        SuGridColumn185.Length = 1
        SuGridColumn185.Mask = ""
        SuGridColumn185.Required = False
        SuGridColumn185.VListType = SUControls.SUGridVListType.None
        SuGridColumn185.Visible = True
        SuGridColumn185.Width = 5
        '
        'SuGridColumn186
        '
        SuGridColumn186.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn186.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn186.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn186.Editable = True
        SuGridColumn186.FetchAttributes = False
        SuGridColumn186.Field = ""
        SuGridColumn186.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn186.Header = "Valor Mensal/Integral"
        SuGridColumn186.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn186.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn186.HelpButton = False
        SuGridColumn186.HelpContextID = 0
        SuGridColumn186.LeaveIfEmpty = False
        SuGridColumn186.LeaveIfZero = False
        SuGridColumn186.Length = 0
        SuGridColumn186.Mask = ""
        SuGridColumn186.Required = False
        SuGridColumn186.VListDefault = 1
        SuGridColumn186.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn186.Visible = True
        SuGridColumn186.Width = 22
        '
        'SuGridVListItem46
        '
        SuGridVListItem46.Data = "Integral"
        SuGridVListItem46.Text = ""
        '
        'SuGridVListItem47
        '
        SuGridVListItem47.Data = "Mensal"
        SuGridVListItem47.Text = ""
        '
        'SuGridColumn187
        '
        SuGridColumn187.Alignment = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn187.ColumnType = SUControls.SUGridColumnType.ColumnText
        SuGridColumn187.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn187.Editable = True
        SuGridColumn187.FetchAttributes = False
        SuGridColumn187.Field = ""
        SuGridColumn187.FontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn187.Header = "Tipo da Verba"
        SuGridColumn187.HeaderAlign = SUControls.SUGridAlignment.alLeftJustify
        SuGridColumn187.HeaderFontStyle = SUControls.SUGridFontStyle.[Default]
        SuGridColumn187.HelpButton = False
        SuGridColumn187.HelpContextID = 0
        SuGridColumn187.LeaveIfEmpty = False
        SuGridColumn187.LeaveIfZero = False
        SuGridColumn187.Length = 5
        SuGridColumn187.Mask = "&&&&&"
        SuGridColumn187.Required = False
        SuGridColumn187.VListTranslate = True
        SuGridColumn187.VListType = SUControls.SUGridVListType.Fixed
        SuGridColumn187.Visible = True
        SuGridColumn187.Width = 14
        '
        'SuGridVListItem48
        '
        SuGridVListItem48.Data = "1"
        SuGridVListItem48.Text = "Folha+Férias"
        '
        'SuGridVListItem49
        '
        SuGridVListItem49.Data = "3"
        SuGridVListItem49.Text = "13º Salário"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(755, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmParametrizacaoGRPM
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(755, 430)
        Me.HelpContextID = 278000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(129, 268)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametrizacaoGRPM"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização"
        Me.Controls.Add(Me.tabParametrizacao)
        Me.tabParametrizacao.Controls.Add(Me.tabParametrizacao_TabPage0)
        Me.tabParametrizacao_TabPage0.Controls.Add(Me.PicGeral)
        Me.PicGeral.Controls.Add(Me.chkNaoCalcularRateioRPPS)
        Me.PicGeral.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.optLotacao)
        Me.Frame1.Controls.Add(Me.optEmpresa)
        Me.Frame1.Controls.Add(Me.mskCdNivel)
        Me.tabParametrizacao.Controls.Add(Me.tabParametrizacao_TabPage1)
        Me.tabParametrizacao_TabPage1.Controls.Add(Me.fraSalContribuicao)
        Me.fraSalContribuicao.Controls.Add(Me.TgrSalario)
        Me.tabParametrizacao_TabPage1.Controls.Add(Me.picSalario)
        Me.tabParametrizacao.Controls.Add(Me.tabParametrizacao_TabPage2)
        Me.tabParametrizacao_TabPage2.Controls.Add(Me.picContribuicao)
        Me.picContribuicao.Controls.Add(Me.tgrContribuicao)
        Me.tabParametrizacao.Controls.Add(Me.tabParametrizacao_TabPage3)
        Me.tabParametrizacao_TabPage3.Controls.Add(Me.picEmpregado)
        Me.picEmpregado.Controls.Add(Me.tgrEmpregado)
        Me.tabParametrizacao.Controls.Add(Me.tabParametrizacao_TabPage4)
        Me.tabParametrizacao_TabPage4.Controls.Add(Me.picDeducao)
        Me.picDeducao.Controls.Add(Me.tgrdeducao)
        Me.tabParametrizacao.Controls.Add(Me.tabParametrizacao_TabPage5)
        Me.tabParametrizacao_TabPage5.Controls.Add(Me.picContrSuplem)
        Me.picContrSuplem.Controls.Add(Me.trgContrSuplem)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.tabParametrizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizacao.ResumeLayout(False)
        Me.tabParametrizacao_TabPage0.ResumeLayout(False)
        Me.PicGeral.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametrizacao_TabPage1.ResumeLayout(False)
        Me.fraSalContribuicao.ResumeLayout(False)
        CType(Me.TgrSalario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TgrSalario.ResumeLayout(False)
        Me.tabParametrizacao_TabPage2.ResumeLayout(False)
        Me.picContribuicao.ResumeLayout(False)
        CType(Me.tgrContribuicao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrContribuicao.ResumeLayout(False)
        Me.tabParametrizacao_TabPage3.ResumeLayout(False)
        Me.picEmpregado.ResumeLayout(False)
        CType(Me.tgrEmpregado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrEmpregado.ResumeLayout(False)
        Me.tabParametrizacao_TabPage4.ResumeLayout(False)
        Me.picDeducao.ResumeLayout(False)
        CType(Me.tgrdeducao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrdeducao.ResumeLayout(False)
        Me.tabParametrizacao_TabPage5.ResumeLayout(False)
        Me.picContrSuplem.ResumeLayout(False)
        CType(Me.trgContrSuplem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgContrSuplem.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents tabParametrizacao As SUControls.SUTab
    Public WithEvents tabParametrizacao_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents PicGeral As SUControls.SUFrameNoBorder
    Public WithEvents chkNaoCalcularRateioRPPS As SUControls.SUCheckBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents optEmpresa As SUControls.SUOptionButton
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents tabParametrizacao_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fraSalContribuicao As SUControls.SUFrameNoBorder
    Public WithEvents TgrSalario As SUControls.SUGrid
    Public WithEvents picSalario As SUControls.SUFrameNoBorder
    Public WithEvents tabParametrizacao_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picContribuicao As SUControls.SUFrame
    Public WithEvents tgrContribuicao As SUControls.SUGrid
    Public WithEvents tabParametrizacao_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picEmpregado As SUControls.SUFrameNoBorder
    Public WithEvents tgrEmpregado As SUControls.SUGrid
    Public WithEvents tabParametrizacao_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picDeducao As SUControls.SUFrame
    Public WithEvents tgrdeducao As SUControls.SUGrid
    Public WithEvents tabParametrizacao_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents picContrSuplem As SUControls.SUFrame
    Public WithEvents trgContrSuplem As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
