<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObras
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObras))
    Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.cmdFecha = New SUControls.SUFocusButton()
    Me.trgHistorico = New SUControls.SUGrid()
    Me.tabPrincipal = New SUControls.SUTab()
    Me.tabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
    Me.picDadosMaterial = New SUControls.SUPictureBox()
    Me.trgLocalizacao = New SUControls.SUGrid()
    Me.mskcdUnidadeMedida = New SUControls.SUMask()
    Me.txtdaProduto = New SUControls.SUMask()
    Me.mskcdClasseReduzido = New SUControls.SUMask()
    Me.txtdsProduto = New SUControls.SUMask()
    Me.Label14 = New SUControls.SULabel()
    Me.lbldsClassificacao = New SUControls.SULabel()
    Me.tabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
    Me.picDocumentos = New SUControls.SUPictureBox()
    Me.cmbTpFormato = New SUControls.SUComboBox()
    Me.cmdVisualizaDoc = New SUControls.SUCommandButton()
    Me.cmdVisualizaDocBanco = New SUControls.SUCommandButton()
    Me.mskdsDocumento = New SUControls.SUMask()
    Me.mskcamArquivo = New SUControls.SUMask()
    Me.mskdtDocumento = New SUControls.SUMask()
    Me.mskNrSequencia = New SUControls.SUMask()
    Me.trgSequencias = New SUControls.SUGrid()
    Me.lblFmtArq = New SUControls.SULabel()
    Me.tabPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
    Me.txtdsCaracteristica = New SUControls.SUTextBox()
    Me.tabPrincipal_TabPage3 = New System.Windows.Forms.TabPage()
    Me.mskSubFamiliaTCE = New SUControls.SUMask()
    Me.mskFamiliaTCE = New SUControls.SUMask()
    Me.chkInBloqueado = New SUControls.SUCheckBox()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskcdProduto = New SUControls.SUMask()
    CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabPrincipal.SuspendLayout()
    Me.tabPrincipal_TabPage0.SuspendLayout()
    CType(Me.picDadosMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picDadosMaterial.SuspendLayout()
    CType(Me.trgLocalizacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabPrincipal_TabPage1.SuspendLayout()
    CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picDocumentos.SuspendLayout()
    CType(Me.mskdsDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcamArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trgSequencias, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabPrincipal_TabPage2.SuspendLayout()
    Me.tabPrincipal_TabPage3.SuspendLayout()
    CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdFecha
    '
    Me.cmdFecha.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdFecha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdFecha.Image = CType(resources.GetObject("cmdFecha.Image"), System.Drawing.Image)
    Me.cmdFecha.Location = New System.Drawing.Point(532, 48)
    Me.cmdFecha.Name = "cmdFecha"
    Me.cmdFecha.Picture = CType(resources.GetObject("cmdFecha.Picture"), System.Drawing.Image)
    Me.cmdFecha.Size = New System.Drawing.Size(9, 10)
    Me.cmdFecha.Style = VBLibrary.VBRUN.ButtonConstants.VbButtonGraphical
    Me.cmdFecha.TabIndex = 19
    Me.cmdFecha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdFecha.UseVisualStyleBackColor = False
    Me.cmdFecha.Visible = False
    '
    'trgHistorico
    '
    Me.trgHistorico.AutoRedraw = True
    Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
    Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgHistorico.Header = "Histório de Alteração"
    Me.trgHistorico.HelpContextID = 510
    Me.trgHistorico.KeyPreview = True
    SuGridColumn3.Header = "Data de Alt."
    SuGridColumn3.LeaveIfEmpty = True
    SuGridColumn3.LeaveIfZero = True
    SuGridColumn3.Length = 0
    SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridVListItem1.Data = "S"
    SuGridVListItem1.Text = "S"
    SuGridColumn3.VList.Add(SuGridVListItem1)
    SuGridColumn3.VListDefault = 1
    SuGridColumn3.VListStyle = 0
    SuGridColumn3.Width = 12
    SuGridColumn3.ZeroIsValid = False
    SuGridColumn4.Alignment = SUControls.SUGridAlignment.RightJustify
    SuGridColumn4.Field = "nrItem"
    SuGridColumn4.Header = "Sequência"
    SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.RightJustify
    SuGridColumn4.Length = 7
    SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn4.VListStyle = 0
    SuGridColumn4.Width = 9
    SuGridColumn4.ZeroIsValid = False
    SuGridColumn5.Alignment = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn5.Field = "daItem"
    SuGridColumn5.Header = "Unid. de Medida"
    SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn5.Length = 35
    SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn5.VListStyle = 0
    SuGridColumn5.ZeroIsValid = False
    SuGridColumn6.Alignment = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn6.DataType = SUControls.SUGridColumnDataType.single
    SuGridColumn6.Header = "Descrição"
    SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn6.Length = 0
    SuGridColumn6.Mask = "########.00"
    SuGridColumn6.Required = True
    SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridVListItem2.Data = "N 8,2"
    SuGridVListItem2.Text = "N 8,2"
    SuGridVListItem3.Data = "O"
    SuGridVListItem3.Text = "O"
    SuGridColumn6.VList.Add(SuGridVListItem2)
    SuGridColumn6.VList.Add(SuGridVListItem3)
    SuGridColumn6.VListDefault = 1
    SuGridColumn6.VListStyle = 0
    SuGridColumn6.Width = 50
    SuGridColumn6.ZeroIsValid = False
    SuGridLayout3.Columns.Add(SuGridColumn3)
    SuGridLayout3.Columns.Add(SuGridColumn4)
    SuGridLayout3.Columns.Add(SuGridColumn5)
    SuGridLayout3.Columns.Add(SuGridColumn6)
    Me.trgHistorico.Layouts.Add(SuGridLayout3)
    Me.trgHistorico.LineInsertType = SUControls.SUGridLineInsertType.AtBegin
    Me.trgHistorico.Location = New System.Drawing.Point(564, 40)
    Me.trgHistorico.Name = "trgHistorico"
    Me.trgHistorico.RemoveEmptyRowOnExit = True
    Me.trgHistorico.Size = New System.Drawing.Size(598, 373)
    Me.trgHistorico.TabIndex = 20
    Me.trgHistorico.Visible = False
    '
    'tabPrincipal
    '
    Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage0)
    Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage1)
    Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage2)
    Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage3)
    Me.tabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabPrincipal.ItemSize = New System.Drawing.Size(62, 0)
    Me.tabPrincipal.Location = New System.Drawing.Point(8, 72)
    Me.tabPrincipal.Multiline = True
    Me.tabPrincipal.Name = "tabPrincipal"
    Me.tabPrincipal.SelectedIndex = 0
    Me.tabPrincipal.ShowToolTips = True
    Me.tabPrincipal.Size = New System.Drawing.Size(585, 329)
    Me.tabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.tabPrincipal.Tab = 0
    Me.tabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.tabPrincipal.TabIndex = 21
    Me.tabPrincipal.TabMaxWidth = 0!
    '
    'tabPrincipal_TabPage0
    '
    Me.tabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.tabPrincipal_TabPage0.Controls.Add(Me.picDadosMaterial)
    Me.tabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 22)
    Me.tabPrincipal_TabPage0.Name = "tabPrincipal_TabPage0"
    Me.tabPrincipal_TabPage0.Size = New System.Drawing.Size(577, 303)
    Me.tabPrincipal_TabPage0.TabIndex = 0
    Me.tabPrincipal_TabPage0.Text = "Dados do Material"
    '
    'picDadosMaterial
    '
    Me.picDadosMaterial.AutoRedraw = True
    Me.picDadosMaterial.BackColor = System.Drawing.SystemColors.Control
    Me.picDadosMaterial.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbBSNone
    Me.picDadosMaterial.Controls.Add(Me.trgLocalizacao)
    Me.picDadosMaterial.Controls.Add(Me.mskcdUnidadeMedida)
    Me.picDadosMaterial.Controls.Add(Me.txtdaProduto)
    Me.picDadosMaterial.Controls.Add(Me.mskcdClasseReduzido)
    Me.picDadosMaterial.Controls.Add(Me.txtdsProduto)
    Me.picDadosMaterial.Controls.Add(Me.Label14)
    Me.picDadosMaterial.Controls.Add(Me.lbldsClassificacao)
    Me.picDadosMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picDadosMaterial.ForeColor = System.Drawing.SystemColors.Control
    Me.picDadosMaterial.Location = New System.Drawing.Point(3, 6)
    Me.picDadosMaterial.Name = "picDadosMaterial"
    Me.picDadosMaterial.Size = New System.Drawing.Size(553, 277)
    Me.picDadosMaterial.TabIndex = 22
    '
    'trgLocalizacao
    '
    Me.trgLocalizacao.AutoRedraw = True
    Me.trgLocalizacao.Editable = True
    Me.trgLocalizacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
    Me.trgLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgLocalizacao.HelpContextID = 6
    Me.trgLocalizacao.KeyPreview = True
    SuGridColumn1.Alignment = SUControls.SUGridAlignment.RightJustify
    SuGridColumn1.DataType = SUControls.SUGridColumnDataType.single
    SuGridColumn1.Editable = True
    SuGridColumn1.Header = "Código"
    SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightJustify
    SuGridColumn1.LeaveIfEmpty = True
    SuGridColumn1.LeaveIfZero = True
    SuGridColumn1.Length = 7
    SuGridColumn1.Mask = "#######"
    SuGridColumn1.Required = True
    SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridVListItem4.Data = "N"
    SuGridVListItem4.Text = "N"
    SuGridVListItem5.Data = "O"
    SuGridVListItem5.Text = "O"
    SuGridVListItem6.Data = "S"
    SuGridVListItem6.Text = "S"
    SuGridColumn1.VList.Add(SuGridVListItem4)
    SuGridColumn1.VList.Add(SuGridVListItem5)
    SuGridColumn1.VList.Add(SuGridVListItem6)
    SuGridColumn1.VListDefault = 1
    SuGridColumn1.VListStyle = 0
    SuGridColumn1.Width = 13
    SuGridColumn1.ZeroIsValid = False
    SuGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn2.Header = "Descrição"
    SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn2.Length = 20
    SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn2.VListStyle = 0
    SuGridColumn2.Width = 20
    SuGridColumn2.ZeroIsValid = False
    SuGridLayout1.Columns.Add(SuGridColumn1)
    SuGridLayout1.Columns.Add(SuGridColumn2)
    Me.trgLocalizacao.Layouts.Add(SuGridLayout1)
    Me.trgLocalizacao.LineInsertType = SUControls.SUGridLineInsertType.AtBegin
    Me.trgLocalizacao.Location = New System.Drawing.Point(2, 185)
    Me.trgLocalizacao.Name = "trgLocalizacao"
    Me.trgLocalizacao.RemoveEmptyRowOnExit = True
    Me.trgLocalizacao.Size = New System.Drawing.Size(539, 88)
    Me.trgLocalizacao.TabIndex = 6
    '
    'mskcdUnidadeMedida
    '
    Me.mskcdUnidadeMedida.Caption = "Unidade de Medida:"
    Me.mskcdUnidadeMedida.ConsiderNullAsZero = False
    Me.mskcdUnidadeMedida.DataType = SUControls.SUMaskDataType.single
    Me.mskcdUnidadeMedida.DescriptionLength = 32
    Me.mskcdUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUnidadeMedida.HelpButton = True
    Me.mskcdUnidadeMedida.HelpContextID = 5
    Me.mskcdUnidadeMedida.KeyPreview = True
    Me.mskcdUnidadeMedida.Location = New System.Drawing.Point(0, 147)
    Me.mskcdUnidadeMedida.Mask = "####"
    Me.mskcdUnidadeMedida.Name = "mskcdUnidadeMedida"
    Me.mskcdUnidadeMedida.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdUnidadeMedida.Size = New System.Drawing.Size(536, 20)
    Me.mskcdUnidadeMedida.TabIndex = 5
    '
    'txtdaProduto
    '
    Me.txtdaProduto.Caption = "Nome Abreviado:"
    Me.txtdaProduto.ConsiderNullAsZero = False
    Me.txtdaProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdaProduto.HelpContextID = 3
    Me.txtdaProduto.KeyPreview = True
    Me.txtdaProduto.Location = New System.Drawing.Point(12, 83)
    Me.txtdaProduto.MaxLength = 100
    Me.txtdaProduto.MultiLine = True
    Me.txtdaProduto.Name = "txtdaProduto"
    Me.txtdaProduto.Size = New System.Drawing.Size(529, 31)
    Me.txtdaProduto.TabIndex = 3
    '
    'mskcdClasseReduzido
    '
    Me.mskcdClasseReduzido.Caption = "Classificação:"
    Me.mskcdClasseReduzido.ConsiderNullAsZero = False
    Me.mskcdClasseReduzido.DataType = SUControls.SUMaskDataType.single
    Me.mskcdClasseReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdClasseReduzido.HelpButton = True
    Me.mskcdClasseReduzido.HelpContextID = 4
    Me.mskcdClasseReduzido.KeyPreview = True
    Me.mskcdClasseReduzido.Location = New System.Drawing.Point(28, 123)
    Me.mskcdClasseReduzido.Mask = "#######"
    Me.mskcdClasseReduzido.Name = "mskcdClasseReduzido"
    Me.mskcdClasseReduzido.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdClasseReduzido.Size = New System.Drawing.Size(153, 20)
    Me.mskcdClasseReduzido.TabIndex = 4
    '
    'txtdsProduto
    '
    Me.txtdsProduto.Caption = "Nome:"
    Me.txtdsProduto.ConsiderNullAsZero = False
    Me.txtdsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsProduto.HelpContextID = 2
    Me.txtdsProduto.KeyPreview = True
    Me.txtdsProduto.Location = New System.Drawing.Point(64, 0)
    Me.txtdsProduto.MaxLength = 700
    Me.txtdsProduto.MultiLine = True
    Me.txtdsProduto.Name = "txtdsProduto"
    Me.txtdsProduto.Size = New System.Drawing.Size(477, 74)
    Me.txtdsProduto.TabIndex = 2
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.BackColor = System.Drawing.SystemColors.Control
    Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label14.Location = New System.Drawing.Point(4, 169)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(208, 13)
    Me.Label14.TabIndex = 25
    Me.Label14.Text = "Órgãos habilitados a solicitar esse produto:"
    '
    'lbldsClassificacao
    '
    Me.lbldsClassificacao.BackColor = System.Drawing.SystemColors.Control
    Me.lbldsClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsClassificacao.Location = New System.Drawing.Point(188, 127)
    Me.lbldsClassificacao.Name = "lbldsClassificacao"
    Me.lbldsClassificacao.Size = New System.Drawing.Size(354, 13)
    Me.lbldsClassificacao.TabIndex = 23
    '
    'tabPrincipal_TabPage1
    '
    Me.tabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.tabPrincipal_TabPage1.Controls.Add(Me.picDocumentos)
    Me.tabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.tabPrincipal_TabPage1.Name = "tabPrincipal_TabPage1"
    Me.tabPrincipal_TabPage1.Size = New System.Drawing.Size(577, 303)
    Me.tabPrincipal_TabPage1.TabIndex = 1
    Me.tabPrincipal_TabPage1.Text = "Documentos"
    '
    'picDocumentos
    '
    Me.picDocumentos.AutoRedraw = True
    Me.picDocumentos.BackColor = System.Drawing.SystemColors.Control
    Me.picDocumentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbBSNone
    Me.picDocumentos.Controls.Add(Me.cmbTpFormato)
    Me.picDocumentos.Controls.Add(Me.cmdVisualizaDoc)
    Me.picDocumentos.Controls.Add(Me.cmdVisualizaDocBanco)
    Me.picDocumentos.Controls.Add(Me.mskdsDocumento)
    Me.picDocumentos.Controls.Add(Me.mskcamArquivo)
    Me.picDocumentos.Controls.Add(Me.mskdtDocumento)
    Me.picDocumentos.Controls.Add(Me.mskNrSequencia)
    Me.picDocumentos.Controls.Add(Me.trgSequencias)
    Me.picDocumentos.Controls.Add(Me.lblFmtArq)
    Me.picDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picDocumentos.ForeColor = System.Drawing.SystemColors.Control
    Me.picDocumentos.Location = New System.Drawing.Point(3, 6)
    Me.picDocumentos.Name = "picDocumentos"
    Me.picDocumentos.Size = New System.Drawing.Size(557, 277)
    Me.picDocumentos.TabIndex = 26
    '
    'cmbTpFormato
    '
    Me.cmbTpFormato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cmbTpFormato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmbTpFormato.HelpContextID = 8
    Me.cmbTpFormato.Location = New System.Drawing.Point(108, 44)
    Me.cmbTpFormato.Name = "cmbTpFormato"
    Me.cmbTpFormato.Size = New System.Drawing.Size(161, 21)
    Me.cmbTpFormato.Style = VBLibrary.VBRUN.ComboBoxConstants.VbComboDropDownList
    Me.cmbTpFormato.TabIndex = 8
    '
    'cmdVisualizaDoc
    '
    Me.cmdVisualizaDoc.BackColor = System.Drawing.SystemColors.Control
    Me.cmdVisualizaDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdVisualizaDoc.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdVisualizaDoc.HelpContextID = 11
    Me.cmdVisualizaDoc.Location = New System.Drawing.Point(472, 72)
    Me.cmdVisualizaDoc.Name = "cmdVisualizaDoc"
    Me.cmdVisualizaDoc.Size = New System.Drawing.Size(73, 21)
    Me.cmdVisualizaDoc.TabIndex = 11
    Me.cmdVisualizaDoc.Text = "Visualiza"
    Me.cmdVisualizaDoc.UseVisualStyleBackColor = False
    '
    'cmdVisualizaDocBanco
    '
    Me.cmdVisualizaDocBanco.BackColor = System.Drawing.SystemColors.Control
    Me.cmdVisualizaDocBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdVisualizaDocBanco.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdVisualizaDocBanco.HelpContextID = 14
    Me.cmdVisualizaDocBanco.Location = New System.Drawing.Point(4, 248)
    Me.cmdVisualizaDocBanco.Name = "cmdVisualizaDocBanco"
    Me.cmdVisualizaDocBanco.Size = New System.Drawing.Size(545, 21)
    Me.cmdVisualizaDocBanco.TabIndex = 14
    Me.cmdVisualizaDocBanco.Text = "Vi&sualiza"
    Me.cmdVisualizaDocBanco.UseVisualStyleBackColor = False
    '
    'mskdsDocumento
    '
    Me.mskdsDocumento.Caption = "Descrição:"
    Me.mskdsDocumento.ConsiderNullAsZero = False
    Me.mskdsDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdsDocumento.HelpContextID = 12
    Me.mskdsDocumento.KeyPreview = True
    Me.mskdsDocumento.Location = New System.Drawing.Point(48, 96)
    Me.mskdsDocumento.MaxLength = 250
    Me.mskdsDocumento.MultiLine = True
    Me.mskdsDocumento.Name = "mskdsDocumento"
    Me.mskdsDocumento.Size = New System.Drawing.Size(501, 55)
    Me.mskdsDocumento.TabIndex = 12
    '
    'mskcamArquivo
    '
    Me.mskcamArquivo.Caption = "Arquivo:"
    Me.mskcamArquivo.ConsiderNullAsZero = False
    Me.mskcamArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcamArquivo.HelpButton = True
    Me.mskcamArquivo.HelpContextID = 10
    Me.mskcamArquivo.KeyPreview = True
    Me.mskcamArquivo.Location = New System.Drawing.Point(60, 72)
    Me.mskcamArquivo.MaxLength = 32767
    Me.mskcamArquivo.Name = "mskcamArquivo"
    Me.mskcamArquivo.Size = New System.Drawing.Size(389, 20)
    Me.mskcamArquivo.TabIndex = 10
    '
    'mskdtDocumento
    '
    Me.mskdtDocumento.Caption = "Data:"
    Me.mskdtDocumento.ConsiderNullAsZero = False
    Me.mskdtDocumento.DataType = SUControls.SUMaskDataType.Date
    Me.mskdtDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtDocumento.HelpContextID = 9
    Me.mskdtDocumento.KeyPreview = True
    Me.mskdtDocumento.Location = New System.Drawing.Point(420, 44)
    Me.mskdtDocumento.Mask = "DD/MM/YYYY"
    Me.mskdtDocumento.Name = "mskdtDocumento"
    Me.mskdtDocumento.Size = New System.Drawing.Size(125, 20)
    Me.mskdtDocumento.TabIndex = 9
    '
    'mskNrSequencia
    '
    Me.mskNrSequencia.Caption = "Seqüência:"
    Me.mskNrSequencia.ConsiderNullAsZero = False
    Me.mskNrSequencia.DataType = SUControls.SUMaskDataType.single
    Me.mskNrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNrSequencia.HelpContextID = 7
    Me.mskNrSequencia.KeyPreview = True
    Me.mskNrSequencia.Location = New System.Drawing.Point(44, 20)
    Me.mskNrSequencia.Mask = "#######"
    Me.mskNrSequencia.Name = "mskNrSequencia"
    Me.mskNrSequencia.Size = New System.Drawing.Size(125, 20)
    Me.mskNrSequencia.TabIndex = 7
    '
    'trgSequencias
    '
    Me.trgSequencias.AutoRedraw = True
    Me.trgSequencias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VbFSSolid
    Me.trgSequencias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgSequencias.HeaderBackColor = System.Drawing.SystemColors.InactiveCaption
    Me.trgSequencias.HelpContextID = 13
    Me.trgSequencias.KeyPreview = True
    SuGridColumn7.Editable = True
    SuGridColumn7.Header = "Seqüência"
    SuGridColumn7.Mask = "&&&&&"
    SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn7.VListStyle = 0
    SuGridColumn7.Width = 10
    SuGridColumn7.ZeroIsValid = False
    SuGridColumn8.Alignment = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn8.Editable = True
    SuGridColumn8.Header = "Extensão"
    SuGridColumn8.Mask = "&&&&&"
    SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn8.VListStyle = 0
    SuGridColumn8.Width = 10
    SuGridColumn8.ZeroIsValid = False
    SuGridColumn9.Alignment = SUControls.SUGridAlignment.LeftJustify
    SuGridColumn9.Editable = True
    SuGridColumn9.Header = "Descrição"
    SuGridColumn9.Mask = "&&&&&"
    SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn9.ToolTipType = SUControls.SUGridToolTipType.All
    SuGridColumn9.VListStyle = 0
    SuGridColumn9.Width = 50
    SuGridColumn9.ZeroIsValid = False
    SuGridColumn10.DataType = SUControls.SUGridColumnDataType.Date
    SuGridColumn10.Header = "Data"
    SuGridColumn10.Length = 10
    SuGridColumn10.Mask = "DD/MM/YYYY"
    SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.CallerDetermine
    SuGridColumn10.VListStyle = 0
    SuGridColumn10.Width = 5
    SuGridColumn10.ZeroIsValid = False
    SuGridLayout2.Columns.Add(SuGridColumn7)
    SuGridLayout2.Columns.Add(SuGridColumn8)
    SuGridLayout2.Columns.Add(SuGridColumn9)
    SuGridLayout2.Columns.Add(SuGridColumn10)
    Me.trgSequencias.Layouts.Add(SuGridLayout2)
    Me.trgSequencias.LineInsertType = SUControls.SUGridLineInsertType.AtBegin
    Me.trgSequencias.Location = New System.Drawing.Point(4, 156)
    Me.trgSequencias.Name = "trgSequencias"
    Me.trgSequencias.RemoveEmptyRowOnExit = True
    Me.trgSequencias.Size = New System.Drawing.Size(545, 88)
    Me.trgSequencias.TabIndex = 13
    '
    'lblFmtArq
    '
    Me.lblFmtArq.BackColor = System.Drawing.SystemColors.Control
    Me.lblFmtArq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblFmtArq.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblFmtArq.Location = New System.Drawing.Point(5, 48)
    Me.lblFmtArq.Name = "lblFmtArq"
    Me.lblFmtArq.Size = New System.Drawing.Size(108, 17)
    Me.lblFmtArq.TabIndex = 27
    Me.lblFmtArq.Text = "Formato do Arquivo:"
    '
    'tabPrincipal_TabPage2
    '
    Me.tabPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
    Me.tabPrincipal_TabPage2.Controls.Add(Me.txtdsCaracteristica)
    Me.tabPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabPrincipal_TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.tabPrincipal_TabPage2.Name = "tabPrincipal_TabPage2"
    Me.tabPrincipal_TabPage2.Size = New System.Drawing.Size(577, 303)
    Me.tabPrincipal_TabPage2.TabIndex = 2
    Me.tabPrincipal_TabPage2.Text = "Características"
    '
    'txtdsCaracteristica
    '
    Me.txtdsCaracteristica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsCaracteristica.Location = New System.Drawing.Point(3, 3)
    Me.txtdsCaracteristica.MaxLength = 30000
    Me.txtdsCaracteristica.Multiline = True
    Me.txtdsCaracteristica.Name = "txtdsCaracteristica"
    Me.txtdsCaracteristica.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.VbVertical
    Me.txtdsCaracteristica.Size = New System.Drawing.Size(571, 297)
    Me.txtdsCaracteristica.TabIndex = 15
    '
    'tabPrincipal_TabPage3
    '
    Me.tabPrincipal_TabPage3.BackColor = System.Drawing.SystemColors.Control
    Me.tabPrincipal_TabPage3.Controls.Add(Me.mskSubFamiliaTCE)
    Me.tabPrincipal_TabPage3.Controls.Add(Me.mskFamiliaTCE)
    Me.tabPrincipal_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabPrincipal_TabPage3.Location = New System.Drawing.Point(4, 22)
    Me.tabPrincipal_TabPage3.Name = "tabPrincipal_TabPage3"
    Me.tabPrincipal_TabPage3.Size = New System.Drawing.Size(577, 303)
    Me.tabPrincipal_TabPage3.TabIndex = 3
    Me.tabPrincipal_TabPage3.Text = "TCE\"
    '
    'mskSubFamiliaTCE
    '
    Me.mskSubFamiliaTCE.Alignment = SUControls.SUMaskAlignment.RightJustify
    Me.mskSubFamiliaTCE.Caption = "Subfamília:"
    Me.mskSubFamiliaTCE.ConsiderNullAsZero = False
    Me.mskSubFamiliaTCE.DataType = SUControls.SUMaskDataType.single
    Me.mskSubFamiliaTCE.DescriptionLength = 30
    Me.mskSubFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSubFamiliaTCE.HelpButton = True
    Me.mskSubFamiliaTCE.KeyPreview = True
    Me.mskSubFamiliaTCE.Location = New System.Drawing.Point(8, 72)
    Me.mskSubFamiliaTCE.Mask = "#####"
    Me.mskSubFamiliaTCE.Name = "mskSubFamiliaTCE"
    Me.mskSubFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskSubFamiliaTCE.Size = New System.Drawing.Size(469, 20)
    Me.mskSubFamiliaTCE.TabIndex = 17
    '
    'mskFamiliaTCE
    '
    Me.mskFamiliaTCE.Alignment = SUControls.SUMaskAlignment.RightJustify
    Me.mskFamiliaTCE.Caption = "Família:"
    Me.mskFamiliaTCE.ConsiderNullAsZero = False
    Me.mskFamiliaTCE.DataType = SUControls.SUMaskDataType.single
    Me.mskFamiliaTCE.DescriptionLength = 30
    Me.mskFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskFamiliaTCE.HelpButton = True
    Me.mskFamiliaTCE.KeyPreview = True
    Me.mskFamiliaTCE.Location = New System.Drawing.Point(24, 48)
    Me.mskFamiliaTCE.Mask = "#####"
    Me.mskFamiliaTCE.Name = "mskFamiliaTCE"
    Me.mskFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskFamiliaTCE.Size = New System.Drawing.Size(453, 20)
    Me.mskFamiliaTCE.TabIndex = 16
    '
    'chkInBloqueado
    '
    Me.chkInBloqueado.BackColor = System.Drawing.SystemColors.Control
    Me.chkInBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkInBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkInBloqueado.Location = New System.Drawing.Point(402, 46)
    Me.chkInBloqueado.Name = "chkInBloqueado"
    Me.chkInBloqueado.Size = New System.Drawing.Size(83, 18)
    Me.chkInBloqueado.TabIndex = 1
    Me.chkInBloqueado.Text = "Bloqueado"
    Me.chkInBloqueado.UseVisualStyleBackColor = False
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton3.AccessKey = "G"
    SuButtonBarButton3.Default = True
    SuButtonBarButton3.Enabled = False
    SuButtonBarButton3.Text = "Grava"
    SuButtonBarButton6.AccessKey = "E"
    SuButtonBarButton6.Default = True
    SuButtonBarButton6.Enabled = False
    SuButtonBarButton6.Text = "Exclui"
    SuButtonBarButton7.AccessKey = "H"
    SuButtonBarButton7.CausesValidation = False
    SuButtonBarButton7.Enabled = False
    SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
    SuButtonBarButton7.Text = "Histórico"
    SuButtonBarButton8.AccessKey = "L"
    SuButtonBarButton8.CausesValidation = False
    SuButtonBarButton8.Default = True
    SuButtonBarButton8.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(598, 39)
    Me.sbbButtonBar.TabIndex = 18
    '
    'mskcdProduto
    '
    Me.mskcdProduto.Caption = "Código:"
    Me.mskcdProduto.ConsiderNullAsZero = False
    Me.mskcdProduto.DataType = SUControls.SUMaskDataType.single
    Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdProduto.HelpButton = True
    Me.mskcdProduto.HelpContextID = 1
    Me.mskcdProduto.KeyPreview = True
    Me.mskcdProduto.Location = New System.Drawing.Point(68, 42)
    Me.mskcdProduto.Mask = "######"
    Me.mskcdProduto.Name = "mskcdProduto"
    Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdProduto.Size = New System.Drawing.Size(121, 20)
    Me.mskcdProduto.TabIndex = 0
    '
    'frmObras
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(598, 409)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.cmdFecha)
    Me.Controls.Add(Me.trgHistorico)
    Me.Controls.Add(Me.tabPrincipal)
    Me.Controls.Add(Me.chkInBloqueado)
    Me.Controls.Add(Me.mskcdProduto)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.HelpContextID = 106030000
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(288, 352)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmObras"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Tag = "MNESTILO"
    Me.Text = "Obras e Serviços"
    CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabPrincipal.ResumeLayout(False)
    Me.tabPrincipal_TabPage0.ResumeLayout(False)
    CType(Me.picDadosMaterial, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picDadosMaterial.ResumeLayout(False)
    Me.picDadosMaterial.PerformLayout()
    CType(Me.trgLocalizacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabPrincipal_TabPage1.ResumeLayout(False)
    CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picDocumentos.ResumeLayout(False)
    CType(Me.mskdsDocumento, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcamArquivo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trgSequencias, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabPrincipal_TabPage2.ResumeLayout(False)
    Me.tabPrincipal_TabPage2.PerformLayout()
    Me.tabPrincipal_TabPage3.ResumeLayout(False)
    CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents cmdFecha As SUControls.SUFocusButton
  Public WithEvents trgHistorico As SUControls.SUGrid
  Public trgHistorico_L01 As SUControls.SUGridLayout
  Public trgHistorico_L01C01 As SUControls.SUGridColumn
  Public trgHistorico_L01C01V01 As SUControls.SUGridVListItem
  Public trgHistorico_L01C02 As SUControls.SUGridColumn
  Public trgHistorico_L01C03 As SUControls.SUGridColumn
  Public trgHistorico_L01C04 As SUControls.SUGridColumn
  Public trgHistorico_L01C04V01 As SUControls.SUGridVListItem
  Public trgHistorico_L01C04V02 As SUControls.SUGridVListItem
  Public WithEvents tabPrincipal As SUControls.SUTab
  Public WithEvents tabPrincipal_TabPage0 As System.Windows.Forms.TabPage
  Public WithEvents picDadosMaterial As SUControls.SUPictureBox
  Public WithEvents trgLocalizacao As SUControls.SUGrid
  Public trgLocalizacao_L01 As SUControls.SUGridLayout
  Public trgLocalizacao_L01C01 As SUControls.SUGridColumn
  Public trgLocalizacao_L01C01V01 As SUControls.SUGridVListItem
  Public trgLocalizacao_L01C01V02 As SUControls.SUGridVListItem
  Public trgLocalizacao_L01C01V03 As SUControls.SUGridVListItem
  Public trgLocalizacao_L01C02 As SUControls.SUGridColumn
  Public WithEvents mskcdUnidadeMedida As SUControls.SUMask
  Public WithEvents txtdaProduto As SUControls.SUMask
  Public WithEvents mskcdClasseReduzido As SUControls.SUMask
  Public WithEvents txtdsProduto As SUControls.SUMask
  Public WithEvents Label14 As SUControls.SULabel
  Public WithEvents lbldsClassificacao As SUControls.SULabel
  Public WithEvents tabPrincipal_TabPage1 As System.Windows.Forms.TabPage
  Public WithEvents picDocumentos As SUControls.SUPictureBox
  Public WithEvents cmbTpFormato As SUControls.SUComboBox
  Public WithEvents cmdVisualizaDoc As SUControls.SUCommandButton
  Public WithEvents cmdVisualizaDocBanco As SUControls.SUCommandButton
  Public WithEvents mskdsDocumento As SUControls.SUMask
  Public WithEvents mskcamArquivo As SUControls.SUMask
  Public WithEvents mskdtDocumento As SUControls.SUMask
  Public WithEvents mskNrSequencia As SUControls.SUMask
  Public WithEvents trgSequencias As SUControls.SUGrid
  Public trgSequencias_L01 As SUControls.SUGridLayout
  Public trgSequencias_L01C01 As SUControls.SUGridColumn
  Public trgSequencias_L01C02 As SUControls.SUGridColumn
  Public trgSequencias_L01C03 As SUControls.SUGridColumn
  Public trgSequencias_L01C04 As SUControls.SUGridColumn
  Public WithEvents lblFmtArq As SUControls.SULabel
  Public WithEvents tabPrincipal_TabPage2 As System.Windows.Forms.TabPage
  Public WithEvents txtdsCaracteristica As SUControls.SUTextBox
  Public WithEvents tabPrincipal_TabPage3 As System.Windows.Forms.TabPage
  Public WithEvents mskSubFamiliaTCE As SUControls.SUMask
  Public WithEvents mskFamiliaTCE As SUControls.SUMask
  Public WithEvents chkInBloqueado As SUControls.SUCheckBox
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents sbbButtonBar_B01 As SUControls.SUButtonBarButton
  Public WithEvents sbbButtonBar_B02 As SUControls.SUButtonBarButton
  Public WithEvents sbbButtonBar_B03 As SUControls.SUButtonBarButton
  Public WithEvents sbbButtonBar_B04 As SUControls.SUButtonBarButton
  Public WithEvents mskcdProduto As SUControls.SUMask
End Class
