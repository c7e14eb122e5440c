Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrgaoOficialPublicacao
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim GridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrgaoOficialPublicacao))
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgOrgao = New SUControls.SUGrid()
        Me.flbCalendario = New SUControls.SUFocusButton()
        Me.cboSituacao = New SUControls.SUComboBox()
        Me.mskDtVigencia = New SUControls.SUMask()
        Me.mskCodigoOperacao = New SUControls.SUMask()
        Me.cboIdentificador = New SUControls.SUComboBox()
        Me.mskNroLei = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdfornecedor = New SUControls.SUMask()
        Me.mskDtLei = New SUControls.SUMask()
        Me.mskDtPublicacaoLei = New SUControls.SUMask()
        Me.mskDsEnderecoSite = New SUControls.SUMask()
        Me.cmdConsultaFornecedor = New SUControls.SUFocusButton()
        Me.txtnmFornecedor = New SUControls.SUMask()
        Me.mskNrCNPJ = New SUControls.SUMask()
        Me.msknrInscricaoEstadual = New SUControls.SUMask()
        Me.mskcdUF = New SUControls.SUMask()
        Me.cmdLimpa = New SUControls.SUFocusButton()
        Me.lblSituacao = New SUControls.SULabel()
        Me.lblIdentificador = New SUControls.SULabel()
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoOperacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNroLei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdfornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtLei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPublicacaoLei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsEnderecoSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricaoEstadual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgOrgao
        '
        Me.trgOrgao.AutoRedraw = True
        Me.trgOrgao.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgao.Header = "Identificador do Veículo de Publicação"
        Me.trgOrgao.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.taCenterJustify
        GridColumn1.Header = "Identificador"
        GridColumn1.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        GridColumn1.Mask = "&&&&&"
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn1.ToolTipType = SUControls.SUGridToolTipType.Standard
        GridColumn1.VListStyle = 0
        GridColumn1.Width = 50
        GridColumn1.ZeroIsValid = False
        GridColumn2.Header = "A partir de"
        GridColumn2.Mask = "&&&&&"
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn2.VListStyle = 0
        GridColumn2.Width = 13
        GridColumn2.ZeroIsValid = False
        GridColumn3.Alignment = SUControls.SUGridAlignment.taCenterJustify
        GridColumn3.Header = "Número da Lei"
        GridColumn3.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        GridColumn3.Mask = "&&&&&"
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn3.VListStyle = 0
        GridColumn3.Width = 16
        GridColumn3.ZeroIsValid = False
        GridColumn4.Header = "Data da Lei"
        GridColumn4.Mask = "&&&&&"
        GridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn4.VListStyle = 0
        GridColumn4.Width = 13
        GridColumn4.ZeroIsValid = False
        GridColumn5.Header = "Data da Publicação"
        GridColumn5.Mask = "&&&&&"
        GridColumn5.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn5.VListStyle = 0
        GridColumn5.Width = 18
        GridColumn5.ZeroIsValid = False
        GridColumn6.Alignment = SUControls.SUGridAlignment.taCenterJustify
        GridColumn6.Header = "Situação"
        GridColumn6.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        GridColumn6.Mask = "&&&&&"
        GridColumn6.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn6.VListStyle = 0
        GridColumn6.Width = 19
        GridColumn6.ZeroIsValid = False
        GridColumn7.Alignment = SUControls.SUGridAlignment.taCenterJustify
        GridColumn7.Header = "Endereço Eletrônico"
        GridColumn7.HeaderAlign = SUControls.SUGridAlignment.taCenterJustify
        GridColumn7.Mask = "&&&&&"
        GridColumn7.Scrollbar = SUControls.SUGridScrollBar.Never
        GridColumn7.ToolTipType = SUControls.SUGridToolTipType.Standard
        GridColumn7.VListStyle = 0
        GridColumn7.Width = 100
        GridColumn7.ZeroIsValid = False
        GridLayout3.Columns.Add(GridColumn1)
        GridLayout3.Columns.Add(GridColumn2)
        GridLayout3.Columns.Add(GridColumn3)
        GridLayout3.Columns.Add(GridColumn4)
        GridLayout3.Columns.Add(GridColumn5)
        GridLayout3.Columns.Add(GridColumn6)
        GridLayout3.Columns.Add(GridColumn7)
        Me.trgOrgao.Layouts.Add(GridLayout3)
        Me.trgOrgao.Location = New System.Drawing.Point(4, 305)
        Me.trgOrgao.Name = "trgOrgao"
        Me.trgOrgao.Size = New System.Drawing.Size(809, 229)
        Me.trgOrgao.TabIndex = 17
        Me.trgOrgao.UserLayout = False
        '
        'flbCalendario
        '
        Me.flbCalendario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.flbCalendario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.flbCalendario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flbCalendario.Image = CType(resources.GetObject("flbCalendario.Image"), System.Drawing.Image)
        Me.flbCalendario.Location = New System.Drawing.Point(240, 108)
        Me.flbCalendario.Name = "flbCalendario"
        Me.flbCalendario.Picture = CType(resources.GetObject("flbCalendario.Picture"), System.Drawing.Image)
        Me.flbCalendario.Size = New System.Drawing.Size(30, 23)
        Me.flbCalendario.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.flbCalendario.TabIndex = 7
        Me.flbCalendario.TabStop = False
        Me.flbCalendario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.flbCalendario, "Abrir calendário")
        Me.flbCalendario.UseVisualStyleBackColor = False
        '
        'cboSituacao
        '
        Me.cboSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacao.Location = New System.Drawing.Point(149, 166)
        Me.cboSituacao.Name = "cboSituacao"
        Me.cboSituacao.Size = New System.Drawing.Size(111, 21)
        Me.cboSituacao.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacao.TabIndex = 11
        '
        'mskDtVigencia
        '
        Me.mskDtVigencia.Caption = "A partir de:"
        Me.mskDtVigencia.ConsiderNullAsZero = False
        Me.mskDtVigencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtVigencia.HelpButton = True
        Me.mskDtVigencia.KeyPreview = True
        Me.mskDtVigencia.Location = New System.Drawing.Point(89, 110)
        Me.mskDtVigencia.Mask = "DD/MM/YYYY"
        Me.mskDtVigencia.Name = "mskDtVigencia"
        Me.mskDtVigencia.Size = New System.Drawing.Size(149, 20)
        Me.mskDtVigencia.TabIndex = 6
        Me.mskDtVigencia.Version = SUControls.SUMaskButton.HelpButton
        '
        'mskCodigoOperacao
        '
        Me.mskCodigoOperacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCodigoOperacao.Caption = "Código da Operação:"
        Me.mskCodigoOperacao.ConsiderNullAsZero = False
        Me.mskCodigoOperacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCodigoOperacao.Enabled = False
        Me.mskCodigoOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoOperacao.KeyPreview = True
        Me.mskCodigoOperacao.Location = New System.Drawing.Point(280, 166)
        Me.mskCodigoOperacao.Mask = "#######"
        Me.mskCodigoOperacao.Name = "mskCodigoOperacao"
        Me.mskCodigoOperacao.Size = New System.Drawing.Size(167, 20)
        Me.mskCodigoOperacao.TabIndex = 12
        Me.mskCodigoOperacao.Visible = False
        '
        'cboIdentificador
        '
        Me.cboIdentificador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdentificador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdentificador.HelpContextID = 2
        Me.cboIdentificador.Location = New System.Drawing.Point(149, 136)
        Me.cboIdentificador.Name = "cboIdentificador"
        Me.cboIdentificador.Size = New System.Drawing.Size(349, 21)
        Me.cboIdentificador.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdentificador.TabIndex = 9
        '
        'mskNroLei
        '
        Me.mskNroLei.Caption = "Número da Lei:"
        Me.mskNroLei.ConsiderNullAsZero = False
        Me.mskNroLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNroLei.HelpContextID = 3
        Me.mskNroLei.KeyPreview = True
        Me.mskNroLei.Location = New System.Drawing.Point(68, 197)
        Me.mskNroLei.MaxLength = 15
        Me.mskNroLei.Name = "mskNroLei"
        Me.mskNroLei.Size = New System.Drawing.Size(195, 21)
        Me.mskNroLei.TabIndex = 13
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton6.AccessKey = "G"
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Text = "Grava"
        SUButtonBarButton7.AccessKey = "E"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = False
        SUButtonBarButton7.Text = "Exclui"
        SUButtonBarButton8.AccessKey = "L"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(817, 39)
        Me.sbbButtonBar.TabIndex = 18
        '
        'mskcdfornecedor
        '
        Me.mskcdfornecedor.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdfornecedor.Caption = "Fornecedor:"
        Me.mskcdfornecedor.ConsiderNullAsZero = False
        Me.mskcdfornecedor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdfornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdfornecedor.HelpButton = True
        Me.mskcdfornecedor.HelpContextID = 1
        Me.mskcdfornecedor.KeyPreview = True
        Me.mskcdfornecedor.Location = New System.Drawing.Point(80, 50)
        Me.mskcdfornecedor.Mask = "#####"
        Me.mskcdfornecedor.Name = "mskcdfornecedor"
        Me.mskcdfornecedor.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdfornecedor.Size = New System.Drawing.Size(133, 20)
        Me.mskcdfornecedor.TabIndex = 0
        '
        'mskDtLei
        '
        Me.mskDtLei.Caption = "Data da Lei:"
        Me.mskDtLei.ConsiderNullAsZero = False
        Me.mskDtLei.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLei.HelpContextID = 4
        Me.mskDtLei.KeyPreview = True
        Me.mskDtLei.Location = New System.Drawing.Point(80, 224)
        Me.mskDtLei.Mask = "DD/MM/YYYY"
        Me.mskDtLei.Name = "mskDtLei"
        Me.mskDtLei.Size = New System.Drawing.Size(139, 21)
        Me.mskDtLei.TabIndex = 14
        '
        'mskDtPublicacaoLei
        '
        Me.mskDtPublicacaoLei.Caption = "Data de Publicação da Lei:"
        Me.mskDtPublicacaoLei.ConsiderNullAsZero = False
        Me.mskDtPublicacaoLei.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtPublicacaoLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPublicacaoLei.HelpContextID = 5
        Me.mskDtPublicacaoLei.KeyPreview = True
        Me.mskDtPublicacaoLei.Location = New System.Drawing.Point(8, 252)
        Me.mskDtPublicacaoLei.Mask = "DD/MM/YYYY"
        Me.mskDtPublicacaoLei.Name = "mskDtPublicacaoLei"
        Me.mskDtPublicacaoLei.Size = New System.Drawing.Size(211, 21)
        Me.mskDtPublicacaoLei.TabIndex = 15
        '
        'mskDsEnderecoSite
        '
        Me.mskDsEnderecoSite.Caption = "Endereço eletrônico:"
        Me.mskDsEnderecoSite.ConsiderNullAsZero = False
        Me.mskDsEnderecoSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsEnderecoSite.HelpContextID = 3
        Me.mskDsEnderecoSite.KeyPreview = True
        Me.mskDsEnderecoSite.Location = New System.Drawing.Point(40, 279)
        Me.mskDsEnderecoSite.MaxLength = 100
        Me.mskDsEnderecoSite.Name = "mskDsEnderecoSite"
        Me.mskDsEnderecoSite.Size = New System.Drawing.Size(773, 21)
        Me.mskDsEnderecoSite.TabIndex = 16
        Me.mskDsEnderecoSite.Visible = False
        '
        'cmdConsultaFornecedor
        '
        Me.cmdConsultaFornecedor.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaFornecedor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaFornecedor.Image = CType(resources.GetObject("cmdConsultaFornecedor.Image"), System.Drawing.Image)
        Me.cmdConsultaFornecedor.Location = New System.Drawing.Point(220, 50)
        Me.cmdConsultaFornecedor.Name = "cmdConsultaFornecedor"
        Me.cmdConsultaFornecedor.Picture = CType(resources.GetObject("cmdConsultaFornecedor.Picture"), System.Drawing.Image)
        Me.cmdConsultaFornecedor.Size = New System.Drawing.Size(19, 19)
        Me.cmdConsultaFornecedor.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaFornecedor.TabIndex = 1
        Me.cmdConsultaFornecedor.TabStop = False
        Me.cmdConsultaFornecedor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaFornecedor.UseVisualStyleBackColor = False
        '
        'txtnmFornecedor
        '
        Me.txtnmFornecedor.ConsiderNullAsZero = False
        Me.txtnmFornecedor.Enabled = False
        Me.txtnmFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmFornecedor.KeyPreview = True
        Me.txtnmFornecedor.Location = New System.Drawing.Point(244, 48)
        Me.txtnmFornecedor.MaxLength = 150
        Me.txtnmFornecedor.MultiLine = True
        Me.txtnmFornecedor.Name = "txtnmFornecedor"
        Me.txtnmFornecedor.Size = New System.Drawing.Size(567, 35)
        Me.txtnmFornecedor.TabIndex = 2
        '
        'mskNrCNPJ
        '
        Me.mskNrCNPJ.Caption = "CNPJ:"
        Me.mskNrCNPJ.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrCNPJ.Enabled = False
        Me.mskNrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCNPJ.KeyPreview = True
        Me.mskNrCNPJ.Location = New System.Drawing.Point(108, 88)
        Me.mskNrCNPJ.Mask = "00.000.###/####-##"
        Me.mskNrCNPJ.Name = "mskNrCNPJ"
        Me.mskNrCNPJ.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCNPJ.Size = New System.Drawing.Size(157, 20)
        Me.mskNrCNPJ.TabIndex = 3
        '
        'msknrInscricaoEstadual
        '
        Me.msknrInscricaoEstadual.Caption = "Inscrição Estadual:"
        Me.msknrInscricaoEstadual.ConsiderNullAsZero = False
        Me.msknrInscricaoEstadual.Enabled = False
        Me.msknrInscricaoEstadual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricaoEstadual.KeyPreview = True
        Me.msknrInscricaoEstadual.Location = New System.Drawing.Point(284, 88)
        Me.msknrInscricaoEstadual.MaxLength = 15
        Me.msknrInscricaoEstadual.Name = "msknrInscricaoEstadual"
        Me.msknrInscricaoEstadual.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrInscricaoEstadual.Size = New System.Drawing.Size(213, 20)
        Me.msknrInscricaoEstadual.TabIndex = 4
        '
        'mskcdUF
        '
        Me.mskcdUF.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUF.Caption = "UF:"
        Me.mskcdUF.ConsiderNullAsZero = False
        Me.mskcdUF.DescriptionLength = 20
        Me.mskcdUF.Enabled = False
        Me.mskcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUF.KeyPreview = True
        Me.mskcdUF.Location = New System.Drawing.Point(520, 86)
        Me.mskcdUF.MaxLength = 15
        Me.mskcdUF.Name = "mskcdUF"
        Me.mskcdUF.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUF.Size = New System.Drawing.Size(284, 20)
        Me.mskcdUF.TabIndex = 5
        '
        'cmdLimpa
        '
        Me.cmdLimpa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLimpa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLimpa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLimpa.HelpContextID = 38
        Me.cmdLimpa.Image = CType(resources.GetObject("cmdLimpa.Image"), System.Drawing.Image)
        Me.cmdLimpa.Location = New System.Drawing.Point(776, 112)
        Me.cmdLimpa.Name = "cmdLimpa"
        Me.cmdLimpa.Picture = CType(resources.GetObject("cmdLimpa.Picture"), System.Drawing.Image)
        Me.cmdLimpa.Size = New System.Drawing.Size(31, 27)
        Me.cmdLimpa.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdLimpa.TabIndex = 19
        Me.cmdLimpa.TabStop = False
        Me.cmdLimpa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdLimpa, "Limpa campos para inclusão de novo Órgão Oficial")
        Me.cmdLimpa.UseVisualStyleBackColor = False
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(89, 169)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(52, 17)
        Me.lblSituacao.TabIndex = 10
        Me.lblSituacao.Text = "Situação:"
        '
        'lblIdentificador
        '
        Me.lblIdentificador.BackColor = System.Drawing.SystemColors.Control
        Me.lblIdentificador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdentificador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdentificador.Location = New System.Drawing.Point(58, 140)
        Me.lblIdentificador.Name = "lblIdentificador"
        Me.lblIdentificador.Size = New System.Drawing.Size(83, 15)
        Me.lblIdentificador.TabIndex = 8
        Me.lblIdentificador.Text = "Identificador:"
        Me.lblIdentificador.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOrgaoOficialPublicacao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(817, 537)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgOrgao)
        Me.Controls.Add(Me.flbCalendario)
        Me.Controls.Add(Me.cboSituacao)
        Me.Controls.Add(Me.mskDtVigencia)
        Me.Controls.Add(Me.mskCodigoOperacao)
        Me.Controls.Add(Me.cboIdentificador)
        Me.Controls.Add(Me.mskNroLei)
        Me.Controls.Add(Me.mskcdfornecedor)
        Me.Controls.Add(Me.mskDtLei)
        Me.Controls.Add(Me.mskDtPublicacaoLei)
        Me.Controls.Add(Me.mskDsEnderecoSite)
        Me.Controls.Add(Me.cmdConsultaFornecedor)
        Me.Controls.Add(Me.txtnmFornecedor)
        Me.Controls.Add(Me.mskNrCNPJ)
        Me.Controls.Add(Me.msknrInscricaoEstadual)
        Me.Controls.Add(Me.mskcdUF)
        Me.Controls.Add(Me.cmdLimpa)
        Me.Controls.Add(Me.lblSituacao)
        Me.Controls.Add(Me.lblIdentificador)
        Me.HelpContextID = 104069000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(107, 122)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmOrgaoOficialPublicacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Órgão Oficial de Publicação"
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoOperacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNroLei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdfornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtLei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPublicacaoLei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsEnderecoSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricaoEstadual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgOrgao As SUControls.SUGrid
    Public WithEvents flbCalendario As SUControls.SUFocusButton
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents mskDtVigencia As SUControls.SUMask
    Public WithEvents mskCodigoOperacao As SUControls.SUMask
    Public WithEvents cboIdentificador As SUControls.SUComboBox
    Public WithEvents mskNroLei As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdfornecedor As SUControls.SUMask
    Public WithEvents mskDtLei As SUControls.SUMask
    Public WithEvents mskDtPublicacaoLei As SUControls.SUMask
    Public WithEvents mskDsEnderecoSite As SUControls.SUMask
    Public WithEvents cmdConsultaFornecedor As SUControls.SUFocusButton
    Public WithEvents txtnmFornecedor As SUControls.SUMask
    Public WithEvents mskNrCNPJ As SUControls.SUMask
    Public WithEvents msknrInscricaoEstadual As SUControls.SUMask
    Public WithEvents mskcdUF As SUControls.SUMask
    Public WithEvents cmdLimpa As SUControls.SUFocusButton
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents lblIdentificador As SUControls.SULabel


End Class
