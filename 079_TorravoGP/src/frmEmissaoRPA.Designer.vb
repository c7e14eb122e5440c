<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoRPA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoRPA))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picEmissaoRat = New SUControls.SUPictureBox()
        Me.txtObservacoes = New SUControls.SUMask()
        Me.fraControle = New SUControls.SUFrame()
        Me.optAtualiza = New SUControls.SUOptionButton()
        Me.optSimula = New SUControls.SUOptionButton()
        Me.trgEntidade = New SUControls.SUGrid()
        Me.mskcd = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picReimpressaoRAT = New SUControls.SUPictureBox()
        Me.trgReimpressao = New SUControls.SUGrid()
        Me.chkReimpressao = New SUControls.SUCheckBox()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.label1_004 = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picEmissaoRat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picEmissaoRat.SuspendLayout()
        CType(Me.txtObservacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraControle.SuspendLayout()
        CType(Me.trgEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgEntidade.SuspendLayout()
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picReimpressaoRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picReimpressaoRAT.SuspendLayout()
        CType(Me.trgReimpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgReimpressao.SuspendLayout()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.Location = New System.Drawing.Point(8, 91)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(653, 323)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabIndex = 16
        Me.picTabs.TabStop = False
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Text = "Emissão"
        '
        'picEmissaoRat
        '
        Me.picEmissaoRat.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picEmissaoRat.BackColor = System.Drawing.SystemColors.Control
        Me.picEmissaoRat.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picEmissaoRat.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEmissaoRat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEmissaoRat.Location = New System.Drawing.Point(4, 4)
        Me.picEmissaoRat.Name = "picEmissaoRat"
        Me.picEmissaoRat.ScaleHeight = 4231.227!
        Me.picEmissaoRat.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picEmissaoRat.ScaleWidth = 9595.76!
        Me.picEmissaoRat.Size = New System.Drawing.Size(639, 284)
        Me.picEmissaoRat.TabIndex = 3
        Me.picEmissaoRat.TabStop = False
        '
        'txtObservacoes
        '
        Me.txtObservacoes.ConsiderNullAsZero = False
        Me.txtObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacoes.Location = New System.Drawing.Point(8, 190)
        Me.txtObservacoes.MaxLength = 115
        Me.txtObservacoes.MultiLine = True
        Me.txtObservacoes.Name = "txtObservacoes"
        Me.txtObservacoes.Size = New System.Drawing.Size(614, 49)
        Me.txtObservacoes.TabIndex = 5
        Me.txtObservacoes.Text = ""
        '
        'fraControle
        '
        Me.fraControle.BackColor = System.Drawing.SystemColors.Control
        Me.fraControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraControle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraControle.Location = New System.Drawing.Point(8, 240)
        Me.fraControle.Name = "fraControle"
        Me.fraControle.Size = New System.Drawing.Size(401, 33)
        Me.fraControle.TabIndex = 6
        Me.fraControle.Text = "Controle de Emissão"
        '
        'optAtualiza
        '
        Me.optAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.optAtualiza.Caption = "A&tualiza"
        Me.optAtualiza.Enabled = False
        Me.optAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAtualiza.Location = New System.Drawing.Point(208, 12)
        Me.optAtualiza.Name = "optAtualiza"
        Me.optAtualiza.Size = New System.Drawing.Size(79, 18)
        Me.optAtualiza.TabIndex = 7
        Me.optAtualiza.TabStop = True
        '
        'optSimula
        '
        Me.optSimula.BackColor = System.Drawing.SystemColors.Control
        Me.optSimula.Caption = "Si&mula"
        Me.optSimula.Enabled = False
        Me.optSimula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimula.Location = New System.Drawing.Point(88, 12)
        Me.optSimula.Name = "optSimula"
        Me.optSimula.Size = New System.Drawing.Size(91, 18)
        Me.optSimula.TabIndex = 6
        Me.optSimula.TabStop = True
        '
        'trgEntidade
        '
        Me.trgEntidade.Editable = True
        Me.trgEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEntidade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgEntidade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgEntidade.Layouts.Add(SUGridLayout1)
        Me.trgEntidade.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgEntidade.Location = New System.Drawing.Point(9, 9)
        Me.trgEntidade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        Me.trgEntidade.Name = "trgEntidade"
        Me.trgEntidade.Size = New System.Drawing.Size(614, 142)
        Me.trgEntidade.TabIndex = 3
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Decimal
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Código"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "#####"
        SUGridColumn5.Required = True
        SUGridColumn5.VListType = SUControls.SUGridVListType.Text
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 8
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Decimal
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "Sequência"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###0"
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.Text
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 9
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Descrição"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 30
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.Text
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 4
        '
        'mskcd
        '
        Me.mskcd.Alignment = SUControls.SUMaskAlignment.MiddleLeft
        Me.mskcd.Caption = "Mensagem inicial:"
        Me.mskcd.ConsiderNullAsZero = False
        Me.mskcd.DataType = SUControls.SUMaskDataType.Varchar
        Me.mskcd.DescriptionLength = 40
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcd.HelpButton = True
        Me.mskcd.Location = New System.Drawing.Point(9, 156)
        Me.mskcd.Mask = "##0"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcd.Size = New System.Drawing.Size(593, 19)
        Me.mskcd.TabIndex = 4
        Me.mskcd.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 176)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 15)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Observações:"
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Text = "Reimpressão"
        '
        'picReimpressaoRAT
        '
        Me.picReimpressaoRAT.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picReimpressaoRAT.BackColor = System.Drawing.SystemColors.Control
        Me.picReimpressaoRAT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picReimpressaoRAT.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picReimpressaoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picReimpressaoRAT.Location = New System.Drawing.Point(4, 4)
        Me.picReimpressaoRAT.Name = "picReimpressaoRAT"
        Me.picReimpressaoRAT.ScaleHeight = 3923.799!
        Me.picReimpressaoRAT.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picReimpressaoRAT.ScaleWidth = 9610.509!
        Me.picReimpressaoRAT.Size = New System.Drawing.Size(640, 249)
        Me.picReimpressaoRAT.TabIndex = 8
        Me.picReimpressaoRAT.TabStop = False
        Me.picReimpressaoRAT.Visible = False
        '
        'trgReimpressao
        '
        Me.trgReimpressao.Editable = True
        Me.trgReimpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgReimpressao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgReimpressao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgReimpressao.Layouts.Add(SUGridLayout2)
        Me.trgReimpressao.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgReimpressao.Location = New System.Drawing.Point(0, 3)
        Me.trgReimpressao.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        Me.trgReimpressao.Name = "trgReimpressao"
        Me.trgReimpressao.Size = New System.Drawing.Size(627, 214)
        Me.trgReimpressao.TabIndex = 8
        SUGridLayout2.Columns.Add(SUGridColumn16)
        SUGridLayout2.Columns.Add(SUGridColumn17)
        SUGridLayout2.Columns.Add(SUGridColumn18)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        SUGridLayout2.Columns.Add(SUGridColumn20)
        SUGridLayout2.Columns.Add(SUGridColumn21)
        SUGridLayout2.Columns.Add(SUGridColumn22)
        SUGridColumn21.VList.Add(SUGridVListItem1)
        SUGridColumn21.VList.Add(SUGridVListItem2)
        SUGridColumn22.VList.Add(SUGridVListItem3)
        SUGridColumn22.VList.Add(SUGridVListItem4)
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn16.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn16.Editable = False
        SUGridColumn16.FetchAttributes = False
        SUGridColumn16.Field = ""
        SUGridColumn16.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn16.Header = "Entidade"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn16.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn16.HelpButton = False
        SUGridColumn16.HelpContextID = 0
        SUGridColumn16.LeaveIfEmpty = False
        SUGridColumn16.LeaveIfZero = False
        SUGridColumn16.Length = 5
        SUGridColumn16.Mask = ""
        SUGridColumn16.Required = False
        SUGridColumn16.VListType = SUControls.SUGridVListType.Text
        SUGridColumn16.Visible = True
        SUGridColumn16.Width = 10
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn17.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn17.Editable = False
        SUGridColumn17.FetchAttributes = False
        SUGridColumn17.Field = ""
        SUGridColumn17.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn17.Header = "Sequência"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn17.HelpButton = False
        SUGridColumn17.HelpContextID = 0
        SUGridColumn17.LeaveIfEmpty = False
        SUGridColumn17.LeaveIfZero = False
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = ""
        SUGridColumn17.Required = False
        SUGridColumn17.VListType = SUControls.SUGridVListType.Text
        SUGridColumn17.Visible = True
        SUGridColumn17.Width = 9
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.MiddleRight
        SUGridColumn18.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn18.Editable = False
        SUGridColumn18.FetchAttributes = False
        SUGridColumn18.Field = ""
        SUGridColumn18.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn18.Header = "Data de Emissão"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.MiddleRight
        SUGridColumn18.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn18.HelpButton = False
        SUGridColumn18.HelpContextID = 0
        SUGridColumn18.LeaveIfEmpty = False
        SUGridColumn18.LeaveIfZero = False
        SUGridColumn18.Length = 0
        SUGridColumn18.Mask = ""
        SUGridColumn18.Required = False
        SUGridColumn18.VListType = SUControls.SUGridVListType.Text
        SUGridColumn18.Visible = True
        SUGridColumn18.Width = 15
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn19.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn19.Editable = False
        SUGridColumn19.FetchAttributes = False
        SUGridColumn19.Field = ""
        SUGridColumn19.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn19.Header = "Núm. RPA"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.MiddleCenter
        SUGridColumn19.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn19.HelpButton = False
        SUGridColumn19.HelpContextID = 0
        SUGridColumn19.LeaveIfEmpty = False
        SUGridColumn19.LeaveIfZero = False
        SUGridColumn19.Length = 30
        SUGridColumn19.Mask = ""
        SUGridColumn19.Required = False
        SUGridColumn19.VListType = SUControls.SUGridVListType.Text
        SUGridColumn19.Visible = True
        SUGridColumn19.Width = 10
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn20.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn20.Editable = False
        SUGridColumn20.FetchAttributes = False
        SUGridColumn20.Field = ""
        SUGridColumn20.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn20.Header = "Nome"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn20.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn20.HelpButton = False
        SUGridColumn20.HelpContextID = 0
        SUGridColumn20.LeaveIfEmpty = False
        SUGridColumn20.LeaveIfZero = False
        SUGridColumn20.Length = 30
        SUGridColumn20.Mask = ""
        SUGridColumn20.Required = False
        SUGridColumn20.VListType = SUControls.SUGridVListType.Text
        SUGridColumn20.Visible = True
        SUGridColumn20.Width = 30
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn21.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn21.Editable = True
        SUGridColumn21.FetchAttributes = False
        SUGridColumn21.Field = ""
        SUGridColumn21.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn21.Header = "Reimprimir"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn21.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn21.HelpButton = False
        SUGridColumn21.HelpContextID = 0
        SUGridColumn21.LeaveIfEmpty = False
        SUGridColumn21.LeaveIfZero = False
        SUGridColumn21.Length = 1
        SUGridColumn21.Mask = ""
        SUGridColumn21.Required = False
        SUGridColumn21.VListDefault = 1
        SUGridColumn21.VListTranslate = True
        SUGridColumn21.VListType = SUControls.SUGridVListType.ListTrueFalse
        SUGridColumn21.Visible = True
        SUGridColumn21.Width = 10
        SUGridVListItem1.Data = "0"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "1"
        SUGridVListItem2.Text = "S"
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn22.ColumnType = SUControls.SUGridColumnType.NormalColumn
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn22.Editable = True
        SUGridColumn22.FetchAttributes = False
        SUGridColumn22.Field = ""
        SUGridColumn22.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn22.Header = "Atualizar"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.MiddleLeft
        SUGridColumn22.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn22.HelpButton = False
        SUGridColumn22.HelpContextID = 0
        SUGridColumn22.LeaveIfEmpty = True
        SUGridColumn22.LeaveIfZero = True
        SUGridColumn22.Length = 1
        SUGridColumn22.Mask = ""
        SUGridColumn22.Required = False
        SUGridColumn22.VListTranslate = True
        SUGridColumn22.VListType = SUControls.SUGridVListType.ListTrueFalse
        SUGridColumn22.Visible = True
        SUGridColumn22.Width = 15
        SUGridVListItem3.Data = "0"
        SUGridVListItem3.Text = "N"
        SUGridVListItem4.Data = "1"
        SUGridVListItem4.Text = "S"
        '
        'chkReimpressao
        '
        Me.chkReimpressao.BackColor = System.Drawing.SystemColors.Control
        Me.chkReimpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReimpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReimpressao.Location = New System.Drawing.Point(442, 51)
        Me.chkReimpressao.Name = "chkReimpressao"
        Me.chkReimpressao.Size = New System.Drawing.Size(126, 18)
        Me.chkReimpressao.TabIndex = 2
        Me.chkReimpressao.Text = "Reimpres&são"
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.Location = New System.Drawing.Point(243, 51)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtAte.Size = New System.Drawing.Size(116, 19)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Text = ""
        Me.mskdtAte.Version = SUControls.SUMaskButton.Standard
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data de Pagamento De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.Location = New System.Drawing.Point(15, 51)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtDe.Size = New System.Drawing.Size(212, 19)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Text = ""
        Me.mskDtDe.Version = SUControls.SUMaskButton.Standard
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(666, 39)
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
        'label1_004
        '
        Me.label1_004.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.label1_004.AutoSize = False
        Me.label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.label1_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_004.Location = New System.Drawing.Point(0, 11)
        Me.label1_004.Name = "label1_004"
        Me.label1_004.Size = New System.Drawing.Size(68, 17)
        Me.label1_004.TabIndex = 13
        Me.label1_004.Text = "Organograma:"
        '
        'frmEmissaoRPA
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(666, 414)
        Me.HelpContextID = 224000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(168, 371)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEmissãoRPA"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Recibo de Contribuinte Individual"
        Me.Controls.Add(Me.picTabs)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs_TabPage0.Controls.Add(Me.picEmissaoRat)
        Me.picEmissaoRat.Controls.Add(Me.txtObservacoes)
        Me.picEmissaoRat.Controls.Add(Me.fraControle)
        Me.fraControle.Controls.Add(Me.optAtualiza)
        Me.fraControle.Controls.Add(Me.optSimula)
        Me.picEmissaoRat.Controls.Add(Me.trgEntidade)
        Me.picEmissaoRat.Controls.Add(Me.mskcd)
        Me.picEmissaoRat.Controls.Add(Me.Label2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs_TabPage1.Controls.Add(Me.picReimpressaoRAT)
        Me.picReimpressaoRAT.Controls.Add(Me.trgReimpressao)
        Me.Controls.Add(Me.chkReimpressao)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.label1_004)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picEmissaoRat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picEmissaoRat.ResumeLayout(False)
        CType(Me.txtObservacoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraControle.ResumeLayout(False)
        CType(Me.trgEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgEntidade.ResumeLayout(False)
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picReimpressaoRAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picReimpressaoRAT.ResumeLayout(False)
        CType(Me.trgReimpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgReimpressao.ResumeLayout(False)
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picEmissaoRat As SUControls.SUPictureBox
    Public WithEvents txtObservacoes As SUControls.SUMask
    Public WithEvents fraControle As SUControls.SUFrame
    Public WithEvents optAtualiza As SUControls.SUOptionButton
    Public WithEvents optSimula As SUControls.SUOptionButton
    Public WithEvents trgEntidade As SUControls.SUGrid
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picReimpressaoRAT As SUControls.SUPictureBox
    Public WithEvents trgReimpressao As SUControls.SUGrid
    Public WithEvents chkReimpressao As SUControls.SUCheckBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents label1_004 As SUControls.SULabel
End Class
