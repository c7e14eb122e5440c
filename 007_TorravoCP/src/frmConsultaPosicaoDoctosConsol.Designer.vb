<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaPosicaoDoctosConsol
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
        Dim ID_Coluna22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ID_Coluna23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ID_Coluna24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ID_Coluna25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ID_Coluna26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ID_Coluna27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim ID_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskDtMes = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.mskAnoEmpenho = New SUControls.SUMask()
        Me.txtNrEmpenho = New SUControls.SUMask()
        Me.mskSubempenho = New SUControls.SUMask()
        Me.Label8 = New SUControls.SULabel()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.lblMes = New SUControls.SULabel()
        Me.lblCategoria = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.lblCredor = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblSubempenho = New SUControls.SULabel()
        Me.pnlTotalDocumento = New SUControls.SUSSPanel()
        Me.pnlTotalComprometido = New SUControls.SUSSPanel()
        Me.trgMovimentacao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label2 = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.lblVlEmpenhado = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lblVlAnulado = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.lblVlLiquidado = New SUControls.SULabel()
        Me.Label16 = New SUControls.SULabel()
        Me.lblVlPago = New SUControls.SULabel()
        Me.Label17 = New SUControls.SULabel()
        Me.lblVlComprovado = New SUControls.SULabel()
        Me.Label18 = New SUControls.SULabel()
        Me.lblVlAComprovar = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimentacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskcdUG)
        Me.Frame3D1.Controls.Add(Me.mskDtMes)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.mskAnoEmpenho)
        Me.Frame3D1.Controls.Add(Me.txtNrEmpenho)
        Me.Frame3D1.Controls.Add(Me.mskSubempenho)
        Me.Frame3D1.Controls.Add(Me.Label8)
        Me.Frame3D1.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D1.Controls.Add(Me.lblMes)
        Me.Frame3D1.Controls.Add(Me.lblCategoria)
        Me.Frame3D1.Controls.Add(Me.Label6)
        Me.Frame3D1.Controls.Add(Me.lblCredor)
        Me.Frame3D1.Controls.Add(Me.Label4)
        Me.Frame3D1.Controls.Add(Me.Label3)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Controls.Add(Me.lblSubempenho)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 39)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(609, 85)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Dados do Empenho"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(93, 18)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'mskDtMes
        '
        Me.mskDtMes.ConsiderNullAsZero = False
        Me.mskDtMes.ConsiderNumberAsString = True
        Me.mskDtMes.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMes.KeyPreview = True
        Me.mskDtMes.Location = New System.Drawing.Point(484, 42)
        Me.mskDtMes.Mask = "##"
        Me.mskDtMes.Name = "mskDtMes"
        Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDtMes.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMes.TabIndex = 7
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(504, 42)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 1
        Me.SpndtMes.TabStop = False
        '
        'mskAnoEmpenho
        '
        Me.mskAnoEmpenho.ConsiderNullAsZero = False
        Me.mskAnoEmpenho.ConsiderNumberAsString = True
        Me.mskAnoEmpenho.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskAnoEmpenho.Enabled = False
        Me.mskAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoEmpenho.KeyPreview = True
        Me.mskAnoEmpenho.Location = New System.Drawing.Point(40, 42)
        Me.mskAnoEmpenho.Mask = "####"
        Me.mskAnoEmpenho.Name = "mskAnoEmpenho"
        Me.mskAnoEmpenho.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskAnoEmpenho.Size = New System.Drawing.Size(37, 20)
        Me.mskAnoEmpenho.TabIndex = 2
        '
        'txtNrEmpenho
        '
        Me.txtNrEmpenho.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtNrEmpenho.ConsiderNullAsZero = False
        Me.txtNrEmpenho.ConsiderNumberAsString = True
        Me.txtNrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrEmpenho.HelpButton = True
        Me.txtNrEmpenho.KeyPreview = True
        Me.txtNrEmpenho.Location = New System.Drawing.Point(140, 42)
        Me.txtNrEmpenho.MaxLength = 6
        Me.txtNrEmpenho.Name = "txtNrEmpenho"
        Me.txtNrEmpenho.Size = New System.Drawing.Size(84, 20)
        Me.txtNrEmpenho.TabIndex = 3
        '
        'mskSubempenho
        '
        Me.mskSubempenho.ConsiderNullAsZero = False
        Me.mskSubempenho.ConsiderNumberAsString = True
        Me.mskSubempenho.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubempenho.HelpButton = True
        Me.mskSubempenho.KeyPreview = True
        Me.mskSubempenho.Location = New System.Drawing.Point(304, 42)
        Me.mskSubempenho.Mask = "####"
        Me.mskSubempenho.Name = "mskSubempenho"
        Me.mskSubempenho.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskSubempenho.Size = New System.Drawing.Size(56, 20)
        Me.mskSubempenho.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(4, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Unidade Gestora:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(152, 18)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(421, 13)
        Me.lbldsUnidadeGestora.TabIndex = 6
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(520, 42)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(85, 13)
        Me.lblDsMesExtenso.TabIndex = 8
        '
        'lblMes
        '
        Me.lblMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes.Location = New System.Drawing.Point(368, 45)
        Me.lblMes.Name = "lblMes"
        Me.lblMes.Size = New System.Drawing.Size(115, 13)
        Me.lblMes.TabIndex = 9
        Me.lblMes.Text = "Mês de Comprovação:"
        Me.lblMes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(468, 66)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(137, 13)
        Me.lblCategoria.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(413, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Categoria:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCredor
        '
        Me.lblCredor.BackColor = System.Drawing.SystemColors.Control
        Me.lblCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor.Location = New System.Drawing.Point(52, 66)
        Me.lblCredor.Name = "lblCredor"
        Me.lblCredor.Size = New System.Drawing.Size(361, 13)
        Me.lblCredor.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(9, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Credor:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 17)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Ano:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(84, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Empenho:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSubempenho
        '
        Me.lblSubempenho.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubempenho.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubempenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubempenho.Location = New System.Drawing.Point(232, 44)
        Me.lblSubempenho.Name = "lblSubempenho"
        Me.lblSubempenho.Size = New System.Drawing.Size(73, 17)
        Me.lblSubempenho.TabIndex = 20
        Me.lblSubempenho.Text = "Subempenho:"
        Me.lblSubempenho.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlTotalDocumento
        '
        Me.pnlTotalDocumento.Alignment = VBLibrary.Threed.Constants_Alignment.vbRightJustify
        Me.pnlTotalDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTotalDocumento.BackStyle = VBLibrary.Threed.Constants_BackStyle.vbTransparent
        Me.pnlTotalDocumento.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlTotalDocumento.FloodType = VBLibrary.Threed.Constants_FloodType.vbNoFloodType
        Me.pnlTotalDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTotalDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlTotalDocumento.Location = New System.Drawing.Point(324, 335)
        Me.pnlTotalDocumento.Name = "pnlTotalDocumento"
        Me.pnlTotalDocumento.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbStretched
        Me.pnlTotalDocumento.Size = New System.Drawing.Size(152, 17)
        Me.pnlTotalDocumento.TabIndex = 21
        Me.pnlTotalDocumento.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'pnlTotalComprometido
        '
        Me.pnlTotalComprometido.Alignment = VBLibrary.Threed.Constants_Alignment.vbRightJustify
        Me.pnlTotalComprometido.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTotalComprometido.BackStyle = VBLibrary.Threed.Constants_BackStyle.vbTransparent
        Me.pnlTotalComprometido.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlTotalComprometido.FloodType = VBLibrary.Threed.Constants_FloodType.vbNoFloodType
        Me.pnlTotalComprometido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTotalComprometido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlTotalComprometido.Location = New System.Drawing.Point(475, 335)
        Me.pnlTotalComprometido.Name = "pnlTotalComprometido"
        Me.pnlTotalComprometido.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbStretched
        Me.pnlTotalComprometido.Size = New System.Drawing.Size(147, 17)
        Me.pnlTotalComprometido.TabIndex = 22
        Me.pnlTotalComprometido.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'trgMovimentacao
        '
        Me.trgMovimentacao.AutoRedraw = True
        Me.trgMovimentacao.DataMode = SUControls.SUGridDataMode.TrgDataMode
        Me.trgMovimentacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentacao.KeyPreview = True
        ID_Coluna22.Alignment = SUControls.SUGridAlignment.Center
        ID_Coluna22.ColumnType = SUControls.SUGridColumnType.DataField
        ID_Coluna22.Field = "dtMesMovimento"
        ID_Coluna22.Header = "Mês"
        ID_Coluna22.Length = 2
        ID_Coluna22.Scrollbar = False
        ID_Coluna22.VListStyle = 0
        ID_Coluna22.Width = 5
        ID_Coluna22.ZeroIsValid = False
        ID_Coluna23.Alignment = SUControls.SUGridAlignment.Left
        ID_Coluna23.ColumnType = SUControls.SUGridColumnType.DataField
        ID_Coluna23.Field = "NomeDocumento"
        ID_Coluna23.Header = "Documento"
        ID_Coluna23.Length = 13
        ID_Coluna23.Scrollbar = False
        ID_Coluna23.VListStyle = 0
        ID_Coluna23.Width = 13
        ID_Coluna23.ZeroIsValid = False
        ID_Coluna24.Alignment = SUControls.SUGridAlignment.Left
        ID_Coluna24.ColumnType = SUControls.SUGridColumnType.CalculatedField
        ID_Coluna24.Expression = "Documento & iif(NomeDocumento <> ""Folha Pagto"",space(1),""/"") & Documento1 & sp" & _
    "ace(1) & Documento2 "
        ID_Coluna24.Field = "Documento & Documento1 & Documento2"
        ID_Coluna24.Header = "Número"
        ID_Coluna24.HeaderAlign = SUControls.SUGridAlignment.Left
        ID_Coluna24.Length = 18
        ID_Coluna24.Scrollbar = False
        ID_Coluna24.VListStyle = 0
        ID_Coluna24.Width = 18
        ID_Coluna24.ZeroIsValid = False
        ID_Coluna25.ColumnType = SUControls.SUGridColumnType.DataField
        ID_Coluna25.DataType = SUControls.SUGridColumnDataType.Date
        ID_Coluna25.Expression = "iif(IsNull(Emissao), """",  Emissao)"
        ID_Coluna25.Field = "Emissao"
        ID_Coluna25.Header = "Emissão"
        ID_Coluna25.Length = 0
        ID_Coluna25.Mask = "DD/MM/YYYY"
        ID_Coluna25.Scrollbar = False
        ID_Coluna25.VListStyle = 0
        ID_Coluna25.Width = 14
        ID_Coluna25.ZeroIsValid = False
        ID_Coluna26.Alignment = SUControls.SUGridAlignment.Center
        ID_Coluna26.ColumnType = SUControls.SUGridColumnType.DataField
        ID_Coluna26.DataType = SUControls.SUGridColumnDataType.Currency
        ID_Coluna26.Field = "ValorDocumento"
        ID_Coluna26.Header = "Valor Total"
        ID_Coluna26.HeaderAlign = SUControls.SUGridAlignment.Center
        ID_Coluna26.Length = 0
        ID_Coluna26.Mask = "#,###,###,##0.00"
        ID_Coluna26.Scrollbar = False
        ID_Coluna26.VListStyle = 0
        ID_Coluna26.Width = 24
        ID_Coluna26.ZeroIsValid = False
        ID_Coluna27.Alignment = SUControls.SUGridAlignment.Center
        ID_Coluna27.ColumnType = SUControls.SUGridColumnType.DataField
        ID_Coluna27.DataType = SUControls.SUGridColumnDataType.Currency
        ID_Coluna27.Field = "ValorComprometido"
        ID_Coluna27.Header = "Valor Comprometido"
        ID_Coluna27.HeaderAlign = SUControls.SUGridAlignment.Center
        ID_Coluna27.Length = 0
        ID_Coluna27.Mask = "#,###,###,##0.00"
        ID_Coluna27.Scrollbar = False
        ID_Coluna27.VListStyle = 0
        ID_Coluna27.Width = 17
        ID_Coluna27.ZeroIsValid = False
        ID_Layout1.Columns.Add(ID_Coluna22)
        ID_Layout1.Columns.Add(ID_Coluna23)
        ID_Layout1.Columns.Add(ID_Coluna24)
        ID_Layout1.Columns.Add(ID_Coluna25)
        ID_Layout1.Columns.Add(ID_Coluna26)
        ID_Layout1.Columns.Add(ID_Coluna27)
        Me.trgMovimentacao.Layouts.Add(ID_Layout1)
        Me.trgMovimentacao.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
        Me.trgMovimentacao.Location = New System.Drawing.Point(12, 172)
        Me.trgMovimentacao.Name = "trgMovimentacao"
        Me.trgMovimentacao.RemoveEmptyRowOnExit = True
        Me.trgMovimentacao.Size = New System.Drawing.Size(613, 160)
        Me.trgMovimentacao.TabIndex = 23
        Me.trgMovimentacao.TabStop = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(633, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(252, 335)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Total:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(4, 131)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Valor Empenhado:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlEmpenhado
        '
        Me.lblVlEmpenhado.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlEmpenhado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlEmpenhado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlEmpenhado.Location = New System.Drawing.Point(104, 131)
        Me.lblVlEmpenhado.Name = "lblVlEmpenhado"
        Me.lblVlEmpenhado.Size = New System.Drawing.Size(117, 13)
        Me.lblVlEmpenhado.TabIndex = 26
        Me.lblVlEmpenhado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(16, 151)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 13)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Valor Anulado:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAnulado
        '
        Me.lblVlAnulado.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAnulado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAnulado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAnulado.Location = New System.Drawing.Point(104, 151)
        Me.lblVlAnulado.Name = "lblVlAnulado"
        Me.lblVlAnulado.Size = New System.Drawing.Size(117, 13)
        Me.lblVlAnulado.TabIndex = 28
        Me.lblVlAnulado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(224, 131)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(85, 17)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "Valor Liquidado:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlLiquidado
        '
        Me.lblVlLiquidado.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlLiquidado.Location = New System.Drawing.Point(312, 131)
        Me.lblVlLiquidado.Name = "lblVlLiquidado"
        Me.lblVlLiquidado.Size = New System.Drawing.Size(109, 13)
        Me.lblVlLiquidado.TabIndex = 30
        Me.lblVlLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(228, 151)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Valor Pago:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlPago
        '
        Me.lblVlPago.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPago.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPago.Location = New System.Drawing.Point(312, 151)
        Me.lblVlPago.Name = "lblVlPago"
        Me.lblVlPago.Size = New System.Drawing.Size(109, 13)
        Me.lblVlPago.TabIndex = 32
        Me.lblVlPago.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(440, 131)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(71, 13)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "Comprovado:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlComprovado
        '
        Me.lblVlComprovado.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlComprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlComprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlComprovado.Location = New System.Drawing.Point(512, 131)
        Me.lblVlComprovado.Name = "lblVlComprovado"
        Me.lblVlComprovado.Size = New System.Drawing.Size(105, 13)
        Me.lblVlComprovado.TabIndex = 34
        Me.lblVlComprovado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(440, 151)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(71, 13)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "A Comprovar:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlAComprovar
        '
        Me.lblVlAComprovar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAComprovar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAComprovar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAComprovar.Location = New System.Drawing.Point(512, 151)
        Me.lblVlAComprovar.Name = "lblVlAComprovar"
        Me.lblVlAComprovar.Size = New System.Drawing.Size(105, 13)
        Me.lblVlAComprovar.TabIndex = 12
        Me.lblVlAComprovar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConsultaPosicaoDoctosConsol
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(633, 353)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.pnlTotalDocumento)
        Me.Controls.Add(Me.pnlTotalComprometido)
        Me.Controls.Add(Me.trgMovimentacao)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblVlEmpenhado)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblVlAnulado)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lblVlLiquidado)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblVlPago)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblVlComprovado)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.lblVlAComprovar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(46, 118)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaPosicaoDoctosConsol"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Documentos de Empenhos Pagos - Consolidado"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimentacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskDtMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents mskAnoEmpenho As SUControls.SUMask
    Public WithEvents txtNrEmpenho As SUControls.SUMask
    Public WithEvents mskSubempenho As SUControls.SUMask
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblMes As SUControls.SULabel
    Public WithEvents lblCategoria As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents lblCredor As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblSubempenho As SUControls.SULabel
    Public WithEvents pnlTotalDocumento As SUControls.SUSSPanel
    Public WithEvents pnlTotalComprometido As SUControls.SUSSPanel
    Public WithEvents trgMovimentacao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents lblVlEmpenhado As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lblVlAnulado As SUControls.SULabel
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents lblVlLiquidado As SUControls.SULabel
    Public WithEvents Label16 As SUControls.SULabel
    Public WithEvents lblVlPago As SUControls.SULabel
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents lblVlComprovado As SUControls.SULabel
    Public WithEvents Label18 As SUControls.SULabel
    Public WithEvents lblVlAComprovar As SUControls.SULabel

End Class
