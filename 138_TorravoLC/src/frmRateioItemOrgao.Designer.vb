<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRateioItemOrgao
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
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRateioItemOrgao))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraOrgaos = New SUControls.SUFrame()
        Me.btnLimpa = New SUControls.SUCommandButton()
        Me.cboLocalizarOrgao = New SUControls.SUComboBox()
        Me.mskLocalizarOrgao = New SUControls.SUMask()
        Me.mskDtRateio = New SUControls.SUMask()
        Me.mskVlTotal = New SUControls.SUMask()
        Me.trgOrgaos = New SUControls.SUGrid()
        Me.lblOrgaos = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.cboLocalizar = New SUControls.SUComboBox()
        Me.cboTipoVisualizacao = New SUControls.SUComboBox()
        Me.btnExcluiRateioItem = New SUControls.SUCommandButton()
        Me.trgLoteItem = New SUControls.SUGrid()
        Me.mskLocalizar = New SUControls.SUMask()
        Me.lblItens = New SUControls.SULabel()
        Me.lblLocalizar = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.fraDataImpressao = New SUControls.SUFrame()
        Me.cmdImprime = New SUControls.SUCommandButton()
        Me.mskDtImpressao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ucPainelProcesso = New Torravo.AS.asPainelProcesso()
        Me.Shape2 = New SUControls.SUShape()
        Me.Shape1 = New SUControls.SUShape()
        Me.fraOrgaos.SuspendLayout()
        CType(Me.mskLocalizarOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRateio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgOrgaos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.trgLoteItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLocalizar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDataImpressao.SuspendLayout()
        CType(Me.mskDtImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Shape2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Shape1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOrgaos
        '
        Me.fraOrgaos.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaos.Controls.Add(Me.btnLimpa)
        Me.fraOrgaos.Controls.Add(Me.cboLocalizarOrgao)
        Me.fraOrgaos.Controls.Add(Me.mskLocalizarOrgao)
        Me.fraOrgaos.Controls.Add(Me.mskDtRateio)
        Me.fraOrgaos.Controls.Add(Me.mskVlTotal)
        Me.fraOrgaos.Controls.Add(Me.trgOrgaos)
        Me.fraOrgaos.Controls.Add(Me.lblOrgaos)
        Me.fraOrgaos.Controls.Add(Me.Label3)
        Me.fraOrgaos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaos.Location = New System.Drawing.Point(6, 300)
        Me.fraOrgaos.Name = "fraOrgaos"
        Me.fraOrgaos.Size = New System.Drawing.Size(748, 262)
        Me.fraOrgaos.TabIndex = 6
        Me.fraOrgaos.TabStop = False
        '
        'btnLimpa
        '
        Me.btnLimpa.BackColor = System.Drawing.SystemColors.Control
        Me.btnLimpa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLimpa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLimpa.Location = New System.Drawing.Point(6, 234)
        Me.btnLimpa.Name = "btnLimpa"
        Me.btnLimpa.Size = New System.Drawing.Size(115, 22)
        Me.btnLimpa.TabIndex = 10
        Me.btnLimpa.Text = "Limpa &Digitação"
        Me.btnLimpa.UseVisualStyleBackColor = False
        '
        'cboLocalizarOrgao
        '
        Me.cboLocalizarOrgao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalizarOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLocalizarOrgao.Location = New System.Drawing.Point(55, 18)
        Me.cboLocalizarOrgao.Name = "cboLocalizarOrgao"
        Me.cboLocalizarOrgao.Size = New System.Drawing.Size(141, 21)
        Me.cboLocalizarOrgao.Style = CType(2, Short)
        Me.cboLocalizarOrgao.TabIndex = 6
        '
        'mskLocalizarOrgao
        '
        Me.mskLocalizarOrgao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskLocalizarOrgao.ConsiderNullAsZero = False
        Me.mskLocalizarOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLocalizarOrgao.KeyPreview = True
        Me.mskLocalizarOrgao.Location = New System.Drawing.Point(201, 18)
        Me.mskLocalizarOrgao.MaxLength = 30
        Me.mskLocalizarOrgao.Name = "mskLocalizarOrgao"
        Me.mskLocalizarOrgao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskLocalizarOrgao.Size = New System.Drawing.Size(274, 21)
        Me.mskLocalizarOrgao.TabIndex = 7
        '
        'mskDtRateio
        '
        Me.mskDtRateio.Caption = "Data:"
        Me.mskDtRateio.ConsiderNullAsZero = False
        Me.mskDtRateio.DataType = SUControls.SUMaskDataType.TypeDate
        Me.mskDtRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRateio.KeyPreview = True
        Me.mskDtRateio.Location = New System.Drawing.Point(15, 45)
        Me.mskDtRateio.Mask = "DD/MM/YYYY"
        Me.mskDtRateio.Name = "mskDtRateio"
        Me.mskDtRateio.Size = New System.Drawing.Size(115, 20)
        Me.mskDtRateio.TabIndex = 8
        '
        'mskVlTotal
        '
        Me.mskVlTotal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskVlTotal.BackColor = System.Drawing.SystemColors.Control
        Me.mskVlTotal.Caption = "Valor total digitado:"
        Me.mskVlTotal.ConsiderNullAsZero = False
        Me.mskVlTotal.DataType = SUControls.SUMaskDataType.TypeNumeric
        Me.mskVlTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlTotal.KeyPreview = True
        Me.mskVlTotal.Location = New System.Drawing.Point(530, 237)
        Me.mskVlTotal.Locked6 = True
        Me.mskVlTotal.Mask = "0"
        Me.mskVlTotal.Name = "mskVlTotal"
        Me.mskVlTotal.Size = New System.Drawing.Size(212, 20)
        Me.mskVlTotal.TabIndex = 11
        Me.mskVlTotal.TabStop = False
        Me.mskVlTotal.ThousandDelimiter = True
        '
        'trgOrgaos
        '
        Me.trgOrgaos.AutoRedraw = True
        Me.trgOrgaos.Editable = True
        Me.trgOrgaos.ExitMode = SUControls.SUGridSelectionExitMode.SelectedCellSpecialGroup
        Me.trgOrgaos.FillStyle = 0
        Me.trgOrgaos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgaos.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        Me.trgOrgaos.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.FetchAttributes = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.FetchAttributes = True
        SuGridColumn2.Header = "Nome"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 78
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Editable = True
        SuGridColumn3.FetchAttributes = True
        SuGridColumn3.Header = "Quantidade"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 14
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn4.FetchAttributes = True
        SuGridColumn4.Header = "Saldo Atual"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 14
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgOrgaos.Layouts.Add(SuGridLayout1)
        Me.trgOrgaos.Location = New System.Drawing.Point(6, 69)
        Me.trgOrgaos.Name = "trgOrgaos"
        Me.trgOrgaos.Size = New System.Drawing.Size(736, 160)
        Me.trgOrgaos.TabIndex = 9
        Me.trgOrgaos.UserLayout = False
        '
        'lblOrgaos
        '
        Me.lblOrgaos.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrgaos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrgaos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrgaos.Location = New System.Drawing.Point(307, 0)
        Me.lblOrgaos.Name = "lblOrgaos"
        Me.lblOrgaos.Size = New System.Drawing.Size(45, 13)
        Me.lblOrgaos.TabIndex = 22
        Me.lblOrgaos.Text = "Órgãos"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(3, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Localizar:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cboLocalizar)
        Me.Frame1.Controls.Add(Me.cboTipoVisualizacao)
        Me.Frame1.Controls.Add(Me.btnExcluiRateioItem)
        Me.Frame1.Controls.Add(Me.trgLoteItem)
        Me.Frame1.Controls.Add(Me.mskLocalizar)
        Me.Frame1.Controls.Add(Me.lblItens)
        Me.Frame1.Controls.Add(Me.lblLocalizar)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 69)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(748, 223)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'cboLocalizar
        '
        Me.cboLocalizar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLocalizar.Location = New System.Drawing.Point(304, 19)
        Me.cboLocalizar.Name = "cboLocalizar"
        Me.cboLocalizar.Size = New System.Drawing.Size(141, 21)
        Me.cboLocalizar.Style = CType(2, Short)
        Me.cboLocalizar.TabIndex = 2
        '
        'cboTipoVisualizacao
        '
        Me.cboTipoVisualizacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoVisualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoVisualizacao.Location = New System.Drawing.Point(60, 19)
        Me.cboTipoVisualizacao.Name = "cboTipoVisualizacao"
        Me.cboTipoVisualizacao.Size = New System.Drawing.Size(177, 21)
        Me.cboTipoVisualizacao.Style = CType(2, Short)
        Me.cboTipoVisualizacao.TabIndex = 1
        '
        'btnExcluiRateioItem
        '
        Me.btnExcluiRateioItem.BackColor = System.Drawing.SystemColors.Control
        Me.btnExcluiRateioItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExcluiRateioItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExcluiRateioItem.Location = New System.Drawing.Point(6, 195)
        Me.btnExcluiRateioItem.Name = "btnExcluiRateioItem"
        Me.btnExcluiRateioItem.Size = New System.Drawing.Size(115, 22)
        Me.btnExcluiRateioItem.TabIndex = 5
        Me.btnExcluiRateioItem.Text = "Exclui &Rateio do Item"
        Me.btnExcluiRateioItem.UseVisualStyleBackColor = False
        '
        'trgLoteItem
        '
        Me.trgLoteItem.AutoRedraw = True
        Me.trgLoteItem.ExitMode = SUControls.SUGridSelectionExitMode.SelectedCellSpecialGroup
        Me.trgLoteItem.FillStyle = 0
        Me.trgLoteItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLoteItem.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        Me.trgLoteItem.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn5.FetchAttributes = True
        SuGridColumn5.Header = "Lote"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "###0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 5
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn6.FetchAttributes = True
        SuGridColumn6.Header = "Item"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "####0"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 5
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.FetchAttributes = True
        SuGridColumn7.Header = "Material"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Mask = "&&&&&"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 55
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.FetchAttributes = True
        SuGridColumn8.Header = "Unid."
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Mask = "&&&&&"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 4
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn9.FetchAttributes = True
        SuGridColumn9.Header = "Quantidade"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 14
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn10.Editable = True
        SuGridColumn10.FetchAttributes = True
        SuGridColumn10.Header = "Saldo Atual"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn10.Length = 0
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 14
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Editable = True
        SuGridColumn11.FetchAttributes = True
        SuGridColumn11.Header = "Status"
        SuGridColumn11.Length = 0
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.ToolTipType = SUControls.SUGridToolTipType.toolTipColumn
        SuGridVListItem1.Data = "4"
        SuGridVListItem1.Text = ""
        SuGridColumn11.VList.Add(SuGridVListItem1)
        SuGridColumn11.VListStyle = 16
        SuGridColumn11.VListTranslate = True
        SuGridColumn11.Width = 5
        SuGridColumn11.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        Me.trgLoteItem.Layouts.Add(SuGridLayout2)
        Me.trgLoteItem.Location = New System.Drawing.Point(6, 48)
        Me.trgLoteItem.Name = "trgLoteItem"
        Me.trgLoteItem.SelectedForeColor = System.Drawing.SystemColors.MenuText
        Me.trgLoteItem.Size = New System.Drawing.Size(739, 142)
        Me.trgLoteItem.TabIndex = 4
        '
        'mskLocalizar
        '
        Me.mskLocalizar.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskLocalizar.ConsiderNullAsZero = False
        Me.mskLocalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLocalizar.KeyPreview = True
        Me.mskLocalizar.Location = New System.Drawing.Point(450, 19)
        Me.mskLocalizar.MaxLength = 32767
        Me.mskLocalizar.Name = "mskLocalizar"
        Me.mskLocalizar.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskLocalizar.Size = New System.Drawing.Size(274, 21)
        Me.mskLocalizar.TabIndex = 3
        '
        'lblItens
        '
        Me.lblItens.BackColor = System.Drawing.SystemColors.Control
        Me.lblItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblItens.Location = New System.Drawing.Point(312, 0)
        Me.lblItens.Name = "lblItens"
        Me.lblItens.Size = New System.Drawing.Size(45, 13)
        Me.lblItens.TabIndex = 21
        Me.lblItens.Text = "Itens"
        '
        'lblLocalizar
        '
        Me.lblLocalizar.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocalizar.Location = New System.Drawing.Point(251, 22)
        Me.lblLocalizar.Name = "lblLocalizar"
        Me.lblLocalizar.Size = New System.Drawing.Size(53, 13)
        Me.lblLocalizar.TabIndex = 19
        Me.lblLocalizar.Text = "Localizar:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Visualizar:"
        '
        'fraDataImpressao
        '
        Me.fraDataImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDataImpressao.Controls.Add(Me.cmdImprime)
        Me.fraDataImpressao.Controls.Add(Me.mskDtImpressao)
        Me.fraDataImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDataImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDataImpressao.Location = New System.Drawing.Point(993, 99)
        Me.fraDataImpressao.Name = "fraDataImpressao"
        Me.fraDataImpressao.Size = New System.Drawing.Size(361, 250)
        Me.fraDataImpressao.TabIndex = 13
        Me.fraDataImpressao.TabStop = False
        Me.fraDataImpressao.Text = "Data de referência para impressão do Saldo"
        '
        'cmdImprime
        '
        Me.cmdImprime.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImprime.Location = New System.Drawing.Point(9, 51)
        Me.cmdImprime.Name = "cmdImprime"
        Me.cmdImprime.Size = New System.Drawing.Size(115, 22)
        Me.cmdImprime.TabIndex = 15
        Me.cmdImprime.Text = "Imprime"
        Me.cmdImprime.UseVisualStyleBackColor = False
        '
        'mskDtImpressao
        '
        Me.mskDtImpressao.Caption = "Data:"
        Me.mskDtImpressao.ConsiderNullAsZero = False
        Me.mskDtImpressao.DataType = SUControls.SUMaskDataType.TypeDate
        Me.mskDtImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtImpressao.KeyPreview = True
        Me.mskDtImpressao.Location = New System.Drawing.Point(6, 24)
        Me.mskDtImpressao.Mask = "DD/MM/YYYY"
        Me.mskDtImpressao.Name = "mskDtImpressao"
        Me.mskDtImpressao.Size = New System.Drawing.Size(115, 20)
        Me.mskDtImpressao.TabIndex = 14
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Copiar rateio do exercício anterior"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(761, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'ucPainelProcesso
        '
        Me.ucPainelProcesso.Align = CType(1, Short)
        Me.ucPainelProcesso.AutoRedraw = True
        Me.ucPainelProcesso.BackColor = System.Drawing.Color.White
        Me.ucPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucPainelProcesso.FillStyle = 0
        Me.ucPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucPainelProcesso.Location = New System.Drawing.Point(0, 39)
        Me.ucPainelProcesso.Name = "ucPainelProcesso"
        Me.ucPainelProcesso.Size = New System.Drawing.Size(761, 23)
        Me.ucPainelProcesso.TabIndex = 12
        '
        'Shape2
        '
        Me.Shape2.BorderColor = System.Drawing.SystemColors.GrayText
        Me.Shape2.Container = Me
        Me.Shape2.Height = 4020.0!
        Me.Shape2.Left = 45.0!
        Me.Shape2.Name = "Shape2"
        Me.Shape2.Name6 = "Shape2"
        Me.Shape2.ParentForm = Me
        Me.Shape2.Top = 4455.0!
        Me.Shape2.Width = 11310.0!
        '
        'Shape1
        '
        Me.Shape1.BorderColor = System.Drawing.SystemColors.GrayText
        Me.Shape1.Container = Me
        Me.Shape1.Height = 3435.0!
        Me.Shape1.Left = 45.0!
        Me.Shape1.Name = "Shape1"
        Me.Shape1.Name6 = "Shape1"
        Me.Shape1.ParentForm = Me
        Me.Shape1.Top = 990.0!
        Me.Shape1.Width = 11310.0!
        '
        'frmRateioItemOrgao
        '
        Me.BorderStyle = CType(1, System.Windows.Forms.FormBorderStyle)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(761, 571)
        Me.Controls.Add(Me.ucPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrgaos)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraDataImpressao)
        Me.HelpContextID = 990380000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(321, 174)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRateioItemOrgao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rateio de Itens entre Órgãos"
        Me.fraOrgaos.ResumeLayout(False)
        CType(Me.mskLocalizarOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRateio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgOrgaos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgLoteItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLocalizar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDataImpressao.ResumeLayout(False)
        CType(Me.mskDtImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Shape2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Shape1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraOrgaos As SUControls.SUFrame
    Public WithEvents btnLimpa As SUControls.SUCommandButton
    Public WithEvents cboLocalizarOrgao As SUControls.SUComboBox
    Public WithEvents mskLocalizarOrgao As SUControls.SUMask
    Public WithEvents mskDtRateio As SUControls.SUMask
    Public WithEvents mskVlTotal As SUControls.SUMask
    Public WithEvents trgOrgaos As SUControls.SUGrid
    Public WithEvents lblOrgaos As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents cboLocalizar As SUControls.SUComboBox
    Public WithEvents cboTipoVisualizacao As SUControls.SUComboBox
    Public WithEvents btnExcluiRateioItem As SUControls.SUCommandButton
    Public WithEvents trgLoteItem As SUControls.SUGrid
    Public WithEvents mskLocalizar As SUControls.SUMask
    Public WithEvents lblItens As SUControls.SULabel
    Public WithEvents lblLocalizar As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents fraDataImpressao As SUControls.SUFrame
    Public WithEvents cmdImprime As SUControls.SUCommandButton
    Public WithEvents mskDtImpressao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ucPainelProcesso As Torravo.AS.asPainelProcesso
    Public WithEvents Shape2 As SUControls.SUShape
    Public WithEvents Shape1 As SUControls.SUShape
End Class
