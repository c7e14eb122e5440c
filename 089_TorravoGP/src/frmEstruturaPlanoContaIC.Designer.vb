<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstruturaPlanoContaIC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstruturaPlanoContaIC))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.trgtpRegistro = New SUControls.SUGrid()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.chkinGeralEvento = New SUControls.SUCheckBox()
        Me.chkinCCusto = New SUControls.SUCheckBox()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.mskvlMaximo = New SUControls.SUMask()
        Me.mskvlMinimo = New SUControls.SUMask()
        Me.cbovlDecimaisCampo = New SUControls.SUComboBox()
        Me.mskvlTamanhoCampo = New SUControls.SUMask()
        Me.txtdsLabelRelatorio = New SUControls.SUMask()
        Me.txtdsLabelTela = New SUControls.SUMask()
        Me.mskNivelLancamento = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cbotpCampo = New SUControls.SUComboBox()
        Me.txtDescricao = New SUControls.SUMask()
        Me.lblTipodeCampo = New SUControls.SULabel()
        Me.lblNumerodeDecimais = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.trgtpRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgtpRegistro.SuspendLayout()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMaximo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLabelRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLabelTela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNivelLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 256)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(697, 181)
        Me.Frame1.TabIndex = 13
        Me.Frame1.Text = "Informações por tipo de registro:"
        '
        'trgtpRegistro
        '
        Me.trgtpRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgtpRegistro.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgtpRegistro.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgtpRegistro.HeaderVisible = False
        Me.trgtpRegistro.HelpContextID = 369009
        Me.trgtpRegistro.Layouts.Add(SUGridLayout1)
        Me.trgtpRegistro.LineInsertType = SUControls.SUGridLineInsertType.ReferenceRow
        Me.trgtpRegistro.Location = New System.Drawing.Point(4, 18)
        Me.trgtpRegistro.MarqueeStyle = SUControls.SUGridMarqueeStyle.RowSelect
        Me.trgtpRegistro.Name = "trgtpRegistro"
        Me.trgtpRegistro.Size = New System.Drawing.Size(687, 73)
        Me.trgtpRegistro.TabIndex = 14
        Me.trgtpRegistro.Tag = "0"
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightJust
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "1"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 2
        SUGridColumn1.Mask = "##"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 12
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "2"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 12
        '
        'SUGridColumn3
        '
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "3"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 5
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 12
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "4"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 5
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 12
        '
        'SUGridColumn5
        '
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "5"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 5
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.None
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 12
        '
        'SUGridColumn6
        '
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "6"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 5
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.None
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 12
        '
        'SUGridColumn7
        '
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn7.Editable = True
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.Header = "7"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 5
        SUGridColumn7.Mask = "&&&&&"
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.None
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 12
        '
        'SUGridColumn8
        '
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn8.Editable = True
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = ""
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.Header = "8"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = False
        SUGridColumn8.LeaveIfZero = False
        SUGridColumn8.Length = 5
        SUGridColumn8.Mask = "&&&&&"
        SUGridColumn8.Required = False
        SUGridColumn8.VListType = SUControls.SUGridVListType.None
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 12
        '
        'SUGridColumn9
        '
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.Data
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn9.Editable = True
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = ""
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.Header = "9"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = False
        SUGridColumn9.LeaveIfZero = False
        SUGridColumn9.Length = 5
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Required = False
        SUGridColumn9.VListType = SUControls.SUGridVListType.None
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(22, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 21)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "O   - Obrigatório"
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(22, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(209, 21)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "OS - Obrigatório gerado pelo sistema"
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(22, 158)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 21)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "NO - Não obrigatório"
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(268, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(237, 21)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "R   - Retenção (Gerado pelo Sistema)"
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(268, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(169, 21)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "N   - Vazio"
        '
        'Label7
        '
        Me.Label7.AutoSize = False
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 94)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(171, 19)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Legenda:"
        '
        'chkinGeralEvento
        '
        Me.chkinGeralEvento.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkinGeralEvento.BackColor = System.Drawing.SystemColors.Control
        Me.chkinGeralEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinGeralEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinGeralEvento.HelpContextID = 369007
        Me.chkinGeralEvento.Location = New System.Drawing.Point(4, 230)
        Me.chkinGeralEvento.Name = "chkinGeralEvento"
        Me.chkinGeralEvento.Size = New System.Drawing.Size(223, 18)
        Me.chkinGeralEvento.TabIndex = 6
        Me.chkinGeralEvento.Text = "Considera Geral para &Todos os Eventos:"
        Me.chkinGeralEvento.Visible = False
        '
        'chkinCCusto
        '
        Me.chkinCCusto.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkinCCusto.BackColor = System.Drawing.SystemColors.Control
        Me.chkinCCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinCCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinCCusto.HelpContextID = 369008
        Me.chkinCCusto.Location = New System.Drawing.Point(54, 210)
        Me.chkinCCusto.Name = "chkinCCusto"
        Me.chkinCCusto.Size = New System.Drawing.Size(173, 18)
        Me.chkinCCusto.TabIndex = 7
        Me.chkinCCusto.Text = "Indicador do &Centro de Custo:"
        Me.chkinCCusto.Visible = False
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.RightJust
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdtipointegracao.DescriptionLength = 27
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.HelpContextID = 369001
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(100, 41)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(454, 19)
        Me.mskcdtipointegracao.TabIndex = 0
        Me.mskcdtipointegracao.Text = ""
        '
        'mskvlMaximo
        '
        Me.mskvlMaximo.Caption = "Conta Final:"
        Me.mskvlMaximo.ConsiderNullAsZero = False
        Me.mskvlMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMaximo.HelpContextID = 369009
        Me.mskvlMaximo.Location = New System.Drawing.Point(405, 212)
        Me.mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
        Me.mskvlMaximo.MaxLength = 15
        Me.mskvlMaximo.Name = "mskvlMaximo"
        Me.mskvlMaximo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskvlMaximo.Size = New System.Drawing.Size(189, 19)
        Me.mskvlMaximo.TabIndex = 10
        Me.mskvlMaximo.Text = ""
        Me.mskvlMaximo.Visible = False
        '
        'mskvlMinimo
        '
        Me.mskvlMinimo.Caption = "Conta Inicial:"
        Me.mskvlMinimo.ConsiderNullAsZero = False
        Me.mskvlMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMinimo.HelpContextID = 369008
        Me.mskvlMinimo.Location = New System.Drawing.Point(397, 186)
        Me.mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
        Me.mskvlMinimo.MaxLength = 15
        Me.mskvlMinimo.Name = "mskvlMinimo"
        Me.mskvlMinimo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskvlMinimo.Size = New System.Drawing.Size(197, 19)
        Me.mskvlMinimo.TabIndex = 9
        Me.mskvlMinimo.Text = ""
        Me.mskvlMinimo.Visible = False
        '
        'cbovlDecimaisCampo
        '
        Me.cbovlDecimaisCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbovlDecimaisCampo.HelpContextID = 369007
        Me.cbovlDecimaisCampo.Location = New System.Drawing.Point(468, 160)
        Me.cbovlDecimaisCampo.Name = "cbovlDecimaisCampo"
        Me.cbovlDecimaisCampo.Size = New System.Drawing.Size(33, 21)
        Me.cbovlDecimaisCampo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbovlDecimaisCampo.TabIndex = 8
        Me.cbovlDecimaisCampo.Visible = False
        '
        'mskvlTamanhoCampo
        '
        Me.mskvlTamanhoCampo.Alignment = SUControls.SUMaskAlignment.RightJust
        Me.mskvlTamanhoCampo.Caption = "Tamanho do Campo:"
        Me.mskvlTamanhoCampo.ConsiderNullAsZero = False
        Me.mskvlTamanhoCampo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlTamanhoCampo.Enabled = False
        Me.mskvlTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlTamanhoCampo.HelpContextID = 369006
        Me.mskvlTamanhoCampo.Location = New System.Drawing.Point(96, 186)
        Me.mskvlTamanhoCampo.Mask = "##"
        Me.mskvlTamanhoCampo.Name = "mskvlTamanhoCampo"
        Me.mskvlTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskvlTamanhoCampo.Size = New System.Drawing.Size(135, 19)
        Me.mskvlTamanhoCampo.TabIndex = 5
        Me.mskvlTamanhoCampo.Text = ""
        '
        'txtdsLabelRelatorio
        '
        Me.txtdsLabelRelatorio.Caption = "Legenda no Relatório:"
        Me.txtdsLabelRelatorio.ConsiderNullAsZero = False
        Me.txtdsLabelRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLabelRelatorio.HelpContextID = 369004
        Me.txtdsLabelRelatorio.Location = New System.Drawing.Point(88, 136)
        Me.txtdsLabelRelatorio.MaxLength = 50
        Me.txtdsLabelRelatorio.Name = "txtdsLabelRelatorio"
        Me.txtdsLabelRelatorio.Size = New System.Drawing.Size(389, 19)
        Me.txtdsLabelRelatorio.TabIndex = 3
        Me.txtdsLabelRelatorio.Text = ""
        '
        'txtdsLabelTela
        '
        Me.txtdsLabelTela.Caption = "Legenda na Tela:"
        Me.txtdsLabelTela.ConsiderNullAsZero = False
        Me.txtdsLabelTela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLabelTela.HelpContextID = 369003
        Me.txtdsLabelTela.Location = New System.Drawing.Point(112, 112)
        Me.txtdsLabelTela.MaxLength = 50
        Me.txtdsLabelTela.Name = "txtdsLabelTela"
        Me.txtdsLabelTela.Size = New System.Drawing.Size(365, 19)
        Me.txtdsLabelTela.TabIndex = 2
        Me.txtdsLabelTela.Text = ""
        '
        'mskNivelLancamento
        '
        Me.mskNivelLancamento.Alignment = SUControls.SUMaskAlignment.RightJust
        Me.mskNivelLancamento.Caption = "Informação de Lançamento:"
        Me.mskNivelLancamento.ConsiderNullAsZero = False
        Me.mskNivelLancamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNivelLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNivelLancamento.HelpButton = True
        Me.mskNivelLancamento.HelpContextID = 369002
        Me.mskNivelLancamento.Location = New System.Drawing.Point(60, 64)
        Me.mskNivelLancamento.Mask = "###"
        Me.mskNivelLancamento.Name = "mskNivelLancamento"
        Me.mskNivelLancamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNivelLancamento.Size = New System.Drawing.Size(264, 19)
        Me.mskNivelLancamento.TabIndex = 1
        Me.mskNivelLancamento.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(704, 39)
        Me.sbbButtonBar.TabIndex = 11
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'cbotpCampo
        '
        Me.cbotpCampo.Enabled = False
        Me.cbotpCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpCampo.HelpContextID = 369005
        Me.cbotpCampo.Location = New System.Drawing.Point(204, 160)
        Me.cbotpCampo.Name = "cbotpCampo"
        Me.cbotpCampo.Size = New System.Drawing.Size(101, 21)
        Me.cbotpCampo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpCampo.TabIndex = 4
        '
        'txtDescricao
        '
        Me.txtDescricao.Caption = "Descrição:"
        Me.txtDescricao.ConsiderNullAsZero = False
        Me.txtDescricao.Enabled = False
        Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricao.HelpContextID = 369003
        Me.txtDescricao.Location = New System.Drawing.Point(144, 88)
        Me.txtDescricao.MaxLength = 30
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(333, 19)
        Me.txtDescricao.TabIndex = 21
        Me.txtDescricao.Text = ""
        '
        'lblTipodeCampo
        '
        Me.lblTipodeCampo.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblTipodeCampo.AutoSize = False
        Me.lblTipodeCampo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipodeCampo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipodeCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipodeCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipodeCampo.Location = New System.Drawing.Point(80, 164)
        Me.lblTipodeCampo.Name = "lblTipodeCampo"
        Me.lblTipodeCampo.Size = New System.Drawing.Size(114, 13)
        Me.lblTipodeCampo.TabIndex = 22
        Me.lblTipodeCampo.Text = "Tipo de Campo:"
        '
        'lblNumerodeDecimais
        '
        Me.lblNumerodeDecimais.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblNumerodeDecimais.AutoSize = False
        Me.lblNumerodeDecimais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumerodeDecimais.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNumerodeDecimais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumerodeDecimais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumerodeDecimais.Location = New System.Drawing.Point(340, 164)
        Me.lblNumerodeDecimais.Name = "lblNumerodeDecimais"
        Me.lblNumerodeDecimais.Size = New System.Drawing.Size(126, 13)
        Me.lblNumerodeDecimais.TabIndex = 12
        Me.lblNumerodeDecimais.Text = "Número de Decimais:"
        Me.lblNumerodeDecimais.Visible = False
        '
        'frmEstruturaPlanoConta
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(704, 440)
        Me.HelpContextID = 369000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(102, 67)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEstruturaPlanoConta"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Integração e Informações de Lançamento"
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.trgtpRegistro)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.chkinGeralEvento)
        Me.Controls.Add(Me.chkinCCusto)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.mskvlMaximo)
        Me.Controls.Add(Me.mskvlMinimo)
        Me.Controls.Add(Me.cbovlDecimaisCampo)
        Me.Controls.Add(Me.mskvlTamanhoCampo)
        Me.Controls.Add(Me.txtdsLabelRelatorio)
        Me.Controls.Add(Me.txtdsLabelTela)
        Me.Controls.Add(Me.mskNivelLancamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cbotpCampo)
        Me.Controls.Add(Me.txtDescricao)
        Me.Controls.Add(Me.lblTipodeCampo)
        Me.Controls.Add(Me.lblNumerodeDecimais)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgtpRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgtpRegistro.ResumeLayout(False)
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMaximo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLabelRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLabelTela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNivelLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents trgtpRegistro As SUControls.SUGrid
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents chkinGeralEvento As SUControls.SUCheckBox
    Public WithEvents chkinCCusto As SUControls.SUCheckBox
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents mskvlMaximo As SUControls.SUMask
    Public WithEvents mskvlMinimo As SUControls.SUMask
    Public WithEvents cbovlDecimaisCampo As SUControls.SUComboBox
    Public WithEvents mskvlTamanhoCampo As SUControls.SUMask
    Public WithEvents txtdsLabelRelatorio As SUControls.SUMask
    Public WithEvents txtdsLabelTela As SUControls.SUMask
    Public WithEvents mskNivelLancamento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cbotpCampo As SUControls.SUComboBox
    Public WithEvents txtDescricao As SUControls.SUMask
    Public WithEvents lblTipodeCampo As SUControls.SULabel
    Public WithEvents lblNumerodeDecimais As SUControls.SULabel

End Class
