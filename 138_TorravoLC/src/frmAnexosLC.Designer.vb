Partial Class frmAnexosLC
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnexosLC))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgDocumentos_M00 = New SUControls.SUMenu()
        Me.trgDocumentos_M01 = New SUControls.SUMenu()
        Me.trgDocumentos_M02 = New SUControls.SUMenu()
        Me.trgConsulta_M00 = New SUControls.SUMenu()
        Me.trgConsulta_M01 = New SUControls.SUMenu()
        Me.trgConsulta_M02 = New SUControls.SUMenu()
        Me.picIconeAssociado = New SUControls.SUPictureBox()
        Me.tabPrincipal = New SUControls.SUTab()
        Me.tabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraPrincipal = New SUControls.SUFrameNoBorder()
        Me.picSeleciona = New SUControls.SUPictureBox()
        Me.trgDocumentos = New SUControls.SUGrid()
        Me.trgFases = New SUControls.SUGrid()
        Me.tabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgConsulta = New SUControls.SUGrid()
        Me.picSelectAllConsulta = New SUControls.SUPictureBox()
        Me.picunChecked = New SUControls.SUPictureBox()
        Me.picChecked = New SUControls.SUPictureBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdSelecionaArquivo = New SUControls.SUCommonDialog()
        CType(Me.picIconeAssociado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal.SuspendLayout()
        Me.tabPrincipal_TabPage0.SuspendLayout()
        Me.fraPrincipal.SuspendLayout()
        CType(Me.picSeleciona, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage1.SuspendLayout()
        CType(Me.trgConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSelectAllConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picunChecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgDocumentos_M00
        '
        Me.trgDocumentos_M00.Name = "trgDocumentos_M00"
        Me.trgDocumentos_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgDocumentos_M00.Text = "Adiciona"
        '
        'trgDocumentos_M01
        '
        Me.trgDocumentos_M01.Name = "trgDocumentos_M01"
        Me.trgDocumentos_M01.Size = New System.Drawing.Size(32, 19)
        Me.trgDocumentos_M01.Text = "Exclui"
        '
        'trgDocumentos_M02
        '
        Me.trgDocumentos_M02.Name = "trgDocumentos_M02"
        Me.trgDocumentos_M02.Size = New System.Drawing.Size(32, 19)
        Me.trgDocumentos_M02.Text = "Visualiza"
        '
        'trgConsulta_M00
        '
        Me.trgConsulta_M00.Name = "trgConsulta_M00"
        Me.trgConsulta_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgConsulta_M00.Text = "Adiciona"
        '
        'trgConsulta_M01
        '
        Me.trgConsulta_M01.Name = "trgConsulta_M01"
        Me.trgConsulta_M01.Size = New System.Drawing.Size(32, 19)
        Me.trgConsulta_M01.Text = "Exclui"
        '
        'trgConsulta_M02
        '
        Me.trgConsulta_M02.Name = "trgConsulta_M02"
        Me.trgConsulta_M02.Size = New System.Drawing.Size(32, 19)
        Me.trgConsulta_M02.Text = "Visualiza"
        '
        'picIconeAssociado
        '
        Me.picIconeAssociado.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picIconeAssociado.AutoRedraw = True
        Me.picIconeAssociado.BackColor = System.Drawing.SystemColors.Window
        Me.picIconeAssociado.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picIconeAssociado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picIconeAssociado.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picIconeAssociado.Location = New System.Drawing.Point(620, 488)
        Me.picIconeAssociado.Name = "picIconeAssociado"
        Me.picIconeAssociado.Size = New System.Drawing.Size(32, 37)
        Me.picIconeAssociado.TabIndex = 1
        Me.picIconeAssociado.TabStop = False
        '
        'tabPrincipal
        '
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage0)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage1)
        Me.tabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabPrincipal.Location = New System.Drawing.Point(-1, 39)
        Me.tabPrincipal.Multiline = True
        Me.tabPrincipal.Name = "tabPrincipal"
        Me.tabPrincipal.SelectedIndex = 0
        Me.tabPrincipal.ShowToolTips = True
        Me.tabPrincipal.Size = New System.Drawing.Size(971, 410)
        Me.tabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabPrincipal.Tab = CType(0, Short)
        Me.tabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabPrincipal.TabIndex = 4
        Me.tabPrincipal.TabMaxWidth = 0!
        '
        'tabPrincipal_TabPage0
        '
        Me.tabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage0.Controls.Add(Me.fraPrincipal)
        Me.tabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage0.Name = "tabPrincipal_TabPage0"
        Me.tabPrincipal_TabPage0.Size = New System.Drawing.Size(963, 384)
        Me.tabPrincipal_TabPage0.TabIndex = 0
        Me.tabPrincipal_TabPage0.Text = "Inclusão de Anexos"
        '
        'fraPrincipal
        '
        Me.fraPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrincipal.Controls.Add(Me.picSeleciona)
        Me.fraPrincipal.Controls.Add(Me.trgDocumentos)
        Me.fraPrincipal.Controls.Add(Me.trgFases)
        Me.fraPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrincipal.Location = New System.Drawing.Point(3, 3)
        Me.fraPrincipal.Name = "fraPrincipal"
        Me.fraPrincipal.Size = New System.Drawing.Size(952, 381)
        Me.fraPrincipal.TabIndex = 5
        '
        'picSeleciona
        '
        Me.picSeleciona.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picSeleciona.AutoRedraw = True
        Me.picSeleciona.AutoSize = True
        Me.picSeleciona.BackColor = System.Drawing.SystemColors.Window
        Me.picSeleciona.BackgroundImage = CType(resources.GetObject("picSeleciona.BackgroundImage"), System.Drawing.Image)
        Me.picSeleciona.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BSNone
        Me.picSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSeleciona.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picSeleciona.Location = New System.Drawing.Point(9, 184)
        Me.picSeleciona.Name = "picSeleciona"
        Me.picSeleciona.Size = New System.Drawing.Size(13, 13)
        Me.picSeleciona.TabIndex = 7
        '
        'trgDocumentos
        '
        Me.trgDocumentos.AutoRedraw = True
        Me.trgDocumentos.Editable = True
        Me.trgDocumentos.ExitMode = SUControls.SUGridSelectionExitMode.Row
        Me.trgDocumentos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FSSolid
        Me.trgDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDocumentos.Header = "Anexos"
        Me.trgDocumentos.HelpContextID = 350070401
        Me.trgDocumentos.KeyPreview = True
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        SuGridColumn1.HelpContextID = 350070401
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn1.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Text = " "
        SuGridVListItem2.Data = "1"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SuGridVListItem3.Data = "2"
        SuGridVListItem3.Picture = CType(resources.GetObject("SuGridVListItem3.Picture"), System.Drawing.Image)
        SuGridVListItem3.Text = ""
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 16
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.Width = 3
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Tipo"
        SuGridColumn2.HelpButton = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "####"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn2.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 7
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn3.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 13
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn4.Header = "Fase TCE"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn4.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Evento"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn5.HelpButton = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "######"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 8
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn6.Header = "Descrição"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn6.Mask = "&&&&&"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn6.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 13
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Proponente"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn7.HelpButton = True
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "######"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 10
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn8.Editable = True
        SuGridColumn8.Field = "dsArquivo"
        SuGridColumn8.Header = "Descrição do Anexo"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn8.HelpContextID = 350070402
        SuGridColumn8.LeaveIfEmpty = True
        SuGridColumn8.Length = 256
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn9.Field = "nmArquivo"
        SuGridColumn9.Header = "Arquivo"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn9.HelpContextID = 350070403
        SuGridColumn9.LeaveIfEmpty = True
        SuGridColumn9.LeaveIfZero = True
        SuGridColumn9.Length = 100
        SuGridColumn9.Required = True
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn9.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 20
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Field = "dsExtensao"
        SuGridColumn10.Header = "Extensão"
        SuGridColumn10.HelpContextID = 350070404
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn10.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn10.Visible = False
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 8
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Field = "dtCriacao"
        SuGridColumn11.Header = "Data do Arquivo"
        SuGridColumn11.HelpContextID = 350070405
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn11.Visible = False
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn12.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn12.Field = "nrSize"
        SuGridColumn12.Header = "Tamanho (KB)"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn12.HelpContextID = 350070406
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn12.Visible = False
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 12
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Field = "dtInclusao"
        SuGridColumn13.Header = "Data de Inclusão"
        SuGridColumn13.HelpContextID = 350070407
        SuGridColumn13.Length = 0
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn13.Visible = False
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Header = "Diretório Origem"
        SuGridColumn14.HelpContextID = 350070408
        SuGridColumn14.Length = 256
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn14.Visible = False
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 16
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn15.Field = "cdUsuario"
        SuGridColumn15.Header = "cdUsuario"
        SuGridColumn15.HelpContextID = 350070409
        SuGridColumn15.Length = 0
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn15.Visible = False
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 9
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Field = "dtGravacao"
        SuGridColumn16.Header = "Data Gravacao"
        SuGridColumn16.HelpContextID = 350070410
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn16.Visible = False
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn17.Editable = True
        SuGridColumn17.Header = "Transparência"
        SuGridColumn17.Length = 0
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn17.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridVListItem4.Data = "0"
        SuGridVListItem4.Picture = CType(resources.GetObject("SuGridVListItem4.Picture"), System.Drawing.Image)
        SuGridVListItem4.Text = ""
        SuGridVListItem5.Data = "1"
        SuGridVListItem5.Picture = CType(resources.GetObject("SuGridVListItem5.Picture"), System.Drawing.Image)
        SuGridVListItem5.Text = ""
        SuGridColumn17.VList.Add(SuGridVListItem4)
        SuGridColumn17.VList.Add(SuGridVListItem5)
        SuGridColumn17.VListCycle = True
        SuGridColumn17.VListDefault = 1
        SuGridColumn17.VListStyle = 80
        SuGridColumn17.VListTranslate = True
        SuGridColumn17.Width = 12
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn18.Editable = True
        SuGridColumn18.Header = "TCE"
        SuGridColumn18.Length = 0
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn18.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridVListItem6.Data = "0"
        SuGridVListItem6.Picture = CType(resources.GetObject("SuGridVListItem6.Picture"), System.Drawing.Image)
        SuGridVListItem6.Text = ""
        SuGridVListItem7.Data = "1"
        SuGridVListItem7.Picture = CType(resources.GetObject("SuGridVListItem7.Picture"), System.Drawing.Image)
        SuGridVListItem7.Text = ""
        SuGridColumn18.VList.Add(SuGridVListItem6)
        SuGridColumn18.VList.Add(SuGridVListItem7)
        SuGridColumn18.VListCycle = True
        SuGridColumn18.VListDefault = 1
        SuGridColumn18.VListStyle = 80
        SuGridColumn18.VListTranslate = True
        SuGridColumn18.Width = 5
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Header = "Situação"
        SuGridColumn19.Locked = True
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 20
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn20.Editable = True
        SuGridColumn20.Length = 2
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn20.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridVListItem8.Data = "0"
        SuGridVListItem8.Picture = CType(resources.GetObject("SuGridVListItem8.Picture"), System.Drawing.Image)
        SuGridVListItem8.Text = ""
        SuGridColumn20.VList.Add(SuGridVListItem8)
        SuGridColumn20.VListCycle = True
        SuGridColumn20.VListStyle = 80
        SuGridColumn20.VListTranslate = True
        SuGridColumn20.VListType = SUControls.SUGridVListType.Visual
        SuGridColumn20.Width = 2
        SuGridColumn20.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        SuGridLayout1.Columns.Add(SuGridColumn14)
        SuGridLayout1.Columns.Add(SuGridColumn15)
        SuGridLayout1.Columns.Add(SuGridColumn16)
        SuGridLayout1.Columns.Add(SuGridColumn17)
        SuGridLayout1.Columns.Add(SuGridColumn18)
        SuGridLayout1.Columns.Add(SuGridColumn19)
        SuGridLayout1.Columns.Add(SuGridColumn20)
        Me.trgDocumentos.Layouts.Add(SuGridLayout1)
        Me.trgDocumentos.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentPosition
        Me.trgDocumentos.Location = New System.Drawing.Point(4, 168)
        Me.trgDocumentos.Menus.Add(Me.trgDocumentos_M00)
        Me.trgDocumentos.Menus.Add(Me.trgDocumentos_M01)
        Me.trgDocumentos.Menus.Add(Me.trgDocumentos_M02)
        Me.trgDocumentos.Name = "trgDocumentos"
        Me.trgDocumentos.Size = New System.Drawing.Size(948, 211)
        Me.trgDocumentos.Sorted = True
        Me.trgDocumentos.TabIndex = 6
        '
        'trgFases
        '
        Me.trgFases.AutoRedraw = True
        Me.trgFases.ExitMode = SUControls.SUGridSelectionExitMode.Row
        Me.trgFases.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FSSolid
        Me.trgFases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFases.KeyPreview = True
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Tipo"
        SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn21.Mask = "&&&&&"
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 20
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn22.Editable = True
        SuGridColumn22.Header = "Ano"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn22.Mask = "&&&&&"
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 6
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Número"
        SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn23.Mask = "&&&&&"
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.Width = 10
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Editable = True
        SuGridColumn24.Header = "Data"
        SuGridColumn24.Mask = "&&&&&"
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn24.VListStyle = 0
        SuGridColumn24.Width = 12
        SuGridColumn24.ZeroIsValid = False
        SuGridColumn25.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn25.Editable = True
        SuGridColumn25.Header = "Descrição"
        SuGridColumn25.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn25.Mask = "&&&&&"
        SuGridColumn25.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn25.VListStyle = 0
        SuGridColumn25.Width = 50
        SuGridColumn25.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn21)
        SuGridLayout2.Columns.Add(SuGridColumn22)
        SuGridLayout2.Columns.Add(SuGridColumn23)
        SuGridLayout2.Columns.Add(SuGridColumn24)
        SuGridLayout2.Columns.Add(SuGridColumn25)
        Me.trgFases.Layouts.Add(SuGridLayout2)
        Me.trgFases.Location = New System.Drawing.Point(4, 3)
        Me.trgFases.Name = "trgFases"
        Me.trgFases.SelectedForeColor = System.Drawing.SystemColors.MenuText
        Me.trgFases.Size = New System.Drawing.Size(948, 160)
        Me.trgFases.TabIndex = 8
        Me.trgFases.UserLayout = False
        '
        'tabPrincipal_TabPage1
        '
        Me.tabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage1.Controls.Add(Me.trgConsulta)
        Me.tabPrincipal_TabPage1.Controls.Add(Me.picSelectAllConsulta)
        Me.tabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage1.Name = "tabPrincipal_TabPage1"
        Me.tabPrincipal_TabPage1.Size = New System.Drawing.Size(963, 384)
        Me.tabPrincipal_TabPage1.TabIndex = 1
        Me.tabPrincipal_TabPage1.Text = "Consulta de Anexos"
        '
        'trgConsulta
        '
        Me.trgConsulta.AutoRedraw = True
        Me.trgConsulta.Editable = True
        Me.trgConsulta.ExitMode = SUControls.SUGridSelectionExitMode.Row
        Me.trgConsulta.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FSSolid
        Me.trgConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConsulta.Header = "Anexos"
        Me.trgConsulta.HelpContextID = 350070401
        Me.trgConsulta.KeyPreview = True
        SuGridColumn26.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn26.Editable = True
        SuGridColumn26.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        SuGridColumn26.Length = 0
        SuGridColumn26.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridVListItem9.Data = "0"
        SuGridVListItem9.Text = ""
        SuGridVListItem10.Data = "1"
        SuGridVListItem10.Picture = CType(resources.GetObject("SuGridVListItem10.Picture"), System.Drawing.Image)
        SuGridVListItem10.Text = ""
        SuGridVListItem11.Data = "2"
        SuGridVListItem11.Picture = CType(resources.GetObject("SuGridVListItem11.Picture"), System.Drawing.Image)
        SuGridVListItem11.Text = ""
        SuGridColumn26.VList.Add(SuGridVListItem9)
        SuGridColumn26.VList.Add(SuGridVListItem10)
        SuGridColumn26.VList.Add(SuGridVListItem11)
        SuGridColumn26.VListCycle = True
        SuGridColumn26.VListDefault = 1
        SuGridColumn26.VListStyle = 80
        SuGridColumn26.VListTranslate = True
        SuGridColumn26.Width = 4
        SuGridColumn26.ZeroIsValid = False
        SuGridColumn27.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn27.Header = "Fase"
        SuGridColumn27.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn27.Mask = "&&&&&"
        SuGridColumn27.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn27.ToolTipType = SUControls.SUGridToolTipType.MaskText
        SuGridColumn27.VListStyle = 0
        SuGridColumn27.ZeroIsValid = False
        SuGridColumn28.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn28.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn28.Editable = True
        SuGridColumn28.Header = "Tipo"
        SuGridColumn28.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn28.HelpButton = True
        SuGridColumn28.Length = 0
        SuGridColumn28.Mask = "####"
        SuGridColumn28.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn28.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn28.VListStyle = 0
        SuGridColumn28.Width = 8
        SuGridColumn28.ZeroIsValid = False
        SuGridColumn29.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn29.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn29.Editable = True
        SuGridColumn29.Header = "Proponente"
        SuGridColumn29.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn29.Length = 0
        SuGridColumn29.Mask = "######"
        SuGridColumn29.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn29.VListStyle = 0
        SuGridColumn29.Width = 10
        SuGridColumn29.ZeroIsValid = False
        SuGridColumn30.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn30.Header = "Evento"
        SuGridColumn30.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn30.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn30.VListStyle = 0
        SuGridColumn30.Width = 8
        SuGridColumn30.ZeroIsValid = False
        SuGridColumn31.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn31.Editable = True
        SuGridColumn31.Field = "dsArquivo"
        SuGridColumn31.Header = "Descrição"
        SuGridColumn31.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn31.HelpContextID = 350070402
        SuGridColumn31.LeaveIfEmpty = True
        SuGridColumn31.Length = 256
        SuGridColumn31.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn31.VListStyle = 0
        SuGridColumn31.Width = 18
        SuGridColumn31.ZeroIsValid = False
        SuGridColumn32.Alignment = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn32.Field = "nmArquivo"
        SuGridColumn32.Header = "Arquivo"
        SuGridColumn32.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn32.HelpContextID = 350070403
        SuGridColumn32.LeaveIfEmpty = True
        SuGridColumn32.LeaveIfZero = True
        SuGridColumn32.Length = 100
        SuGridColumn32.Required = True
        SuGridColumn32.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn32.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridColumn32.VListStyle = 0
        SuGridColumn32.Width = 18
        SuGridColumn32.ZeroIsValid = False
        SuGridColumn33.Field = "dtCriacao"
        SuGridColumn33.Header = "Data do Arquivo"
        SuGridColumn33.HelpContextID = 350070405
        SuGridColumn33.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn33.VListStyle = 0
        SuGridColumn33.Width = 19
        SuGridColumn33.ZeroIsValid = False
        SuGridColumn34.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn34.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn34.Field = "nrSize"
        SuGridColumn34.Header = "Tamanho (KB)"
        SuGridColumn34.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn34.HelpContextID = 350070406
        SuGridColumn34.Length = 0
        SuGridColumn34.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn34.VListStyle = 0
        SuGridColumn34.Width = 12
        SuGridColumn34.ZeroIsValid = False
        SuGridColumn35.Field = "dtInclusao"
        SuGridColumn35.Header = "Data de Inclusão"
        SuGridColumn35.HelpContextID = 350070407
        SuGridColumn35.Length = 0
        SuGridColumn35.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn35.VListStyle = 0
        SuGridColumn35.Width = 19
        SuGridColumn35.ZeroIsValid = False
        SuGridColumn36.Header = "Diretório Origem"
        SuGridColumn36.HelpContextID = 350070408
        SuGridColumn36.Length = 256
        SuGridColumn36.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn36.Visible = False
        SuGridColumn36.VListStyle = 0
        SuGridColumn36.Width = 16
        SuGridColumn36.ZeroIsValid = False
        SuGridColumn37.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn37.Field = "cdUsuario"
        SuGridColumn37.Header = "cdUsuario"
        SuGridColumn37.HelpContextID = 350070409
        SuGridColumn37.Length = 0
        SuGridColumn37.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn37.Visible = False
        SuGridColumn37.VListStyle = 0
        SuGridColumn37.Width = 9
        SuGridColumn37.ZeroIsValid = False
        SuGridColumn38.Field = "dtGravacao"
        SuGridColumn38.Header = "Data Gravacao"
        SuGridColumn38.HelpContextID = 350070410
        SuGridColumn38.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn38.Visible = False
        SuGridColumn38.VListStyle = 0
        SuGridColumn38.ZeroIsValid = False
        SuGridColumn39.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn39.Editable = True
        SuGridColumn39.Header = "Transparência"
        SuGridColumn39.HeaderAlign = SUControls.SUGridAlignment.AlignLeftTop
        SuGridColumn39.Length = 0
        SuGridColumn39.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn39.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridVListItem12.Data = "0"
        SuGridVListItem12.Picture = CType(resources.GetObject("SuGridVListItem12.Picture"), System.Drawing.Image)
        SuGridVListItem12.Text = ""
        SuGridVListItem13.Data = "1"
        SuGridVListItem13.Picture = CType(resources.GetObject("SuGridVListItem13.Picture"), System.Drawing.Image)
        SuGridVListItem13.Text = ""
        SuGridColumn39.VList.Add(SuGridVListItem12)
        SuGridColumn39.VList.Add(SuGridVListItem13)
        SuGridColumn39.VListCycle = True
        SuGridColumn39.VListDefault = 1
        SuGridColumn39.VListStyle = 80
        SuGridColumn39.VListTranslate = True
        SuGridColumn39.Width = 12
        SuGridColumn39.ZeroIsValid = False
        SuGridColumn40.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SuGridColumn40.Editable = True
        SuGridColumn40.Header = "TCE"
        SuGridColumn40.Length = 0
        SuGridColumn40.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn40.ToolTipType = SUControls.SUGridToolTipType.Text
        SuGridVListItem14.Data = "0"
        SuGridVListItem14.Picture = CType(resources.GetObject("SuGridVListItem14.Picture"), System.Drawing.Image)
        SuGridVListItem14.Text = ""
        SuGridVListItem15.Data = "1"
        SuGridVListItem15.Picture = CType(resources.GetObject("SuGridVListItem15.Picture"), System.Drawing.Image)
        SuGridVListItem15.Text = ""
        SuGridColumn40.VList.Add(SuGridVListItem14)
        SuGridColumn40.VList.Add(SuGridVListItem15)
        SuGridColumn40.VListCycle = True
        SuGridColumn40.VListDefault = 1
        SuGridColumn40.VListStyle = 80
        SuGridColumn40.VListTranslate = True
        SuGridColumn40.Width = 3
        SuGridColumn40.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn26)
        SuGridLayout3.Columns.Add(SuGridColumn27)
        SuGridLayout3.Columns.Add(SuGridColumn28)
        SuGridLayout3.Columns.Add(SuGridColumn29)
        SuGridLayout3.Columns.Add(SuGridColumn30)
        SuGridLayout3.Columns.Add(SuGridColumn31)
        SuGridLayout3.Columns.Add(SuGridColumn32)
        SuGridLayout3.Columns.Add(SuGridColumn33)
        SuGridLayout3.Columns.Add(SuGridColumn34)
        SuGridLayout3.Columns.Add(SuGridColumn35)
        SuGridLayout3.Columns.Add(SuGridColumn36)
        SuGridLayout3.Columns.Add(SuGridColumn37)
        SuGridLayout3.Columns.Add(SuGridColumn38)
        SuGridLayout3.Columns.Add(SuGridColumn39)
        SuGridLayout3.Columns.Add(SuGridColumn40)
        Me.trgConsulta.Layouts.Add(SuGridLayout3)
        Me.trgConsulta.LineInsertType = SUControls.SUGridLineInsertType.AtCurrentPosition
        Me.trgConsulta.Location = New System.Drawing.Point(8, 6)
        Me.trgConsulta.Menus.Add(Me.trgConsulta_M00)
        Me.trgConsulta.Menus.Add(Me.trgConsulta_M01)
        Me.trgConsulta.Menus.Add(Me.trgConsulta_M02)
        Me.trgConsulta.Name = "trgConsulta"
        Me.trgConsulta.Size = New System.Drawing.Size(946, 373)
        Me.trgConsulta.TabIndex = 9
        '
        'picSelectAllConsulta
        '
        Me.picSelectAllConsulta.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picSelectAllConsulta.AutoSize = True
        Me.picSelectAllConsulta.BackColor = System.Drawing.SystemColors.Window
        Me.picSelectAllConsulta.BackgroundImage = CType(resources.GetObject("picSelectAllConsulta.BackgroundImage"), System.Drawing.Image)
        Me.picSelectAllConsulta.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BSNone
        Me.picSelectAllConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelectAllConsulta.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picSelectAllConsulta.Location = New System.Drawing.Point(16, 43)
        Me.picSelectAllConsulta.Name = "picSelectAllConsulta"
        Me.picSelectAllConsulta.Size = New System.Drawing.Size(13, 13)
        Me.picSelectAllConsulta.TabIndex = 10
        '
        'picunChecked
        '
        Me.picunChecked.AutoSize = True
        Me.picunChecked.BackColor = System.Drawing.SystemColors.Control
        Me.picunChecked.BackgroundImage = CType(resources.GetObject("picunChecked.BackgroundImage"), System.Drawing.Image)
        Me.picunChecked.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picunChecked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picunChecked.ForeColor = System.Drawing.SystemColors.Control
        Me.picunChecked.Location = New System.Drawing.Point(886, 328)
        Me.picunChecked.Name = "picunChecked"
        Me.picunChecked.Size = New System.Drawing.Size(17, 17)
        Me.picunChecked.TabIndex = 3
        '
        'picChecked
        '
        Me.picChecked.AutoSize = True
        Me.picChecked.BackColor = System.Drawing.SystemColors.Control
        Me.picChecked.BackgroundImage = CType(resources.GetObject("picChecked.BackgroundImage"), System.Drawing.Image)
        Me.picChecked.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
        Me.picChecked.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picChecked.ForeColor = System.Drawing.SystemColors.Control
        Me.picChecked.Location = New System.Drawing.Point(866, 328)
        Me.picChecked.Name = "picChecked"
        Me.picChecked.Size = New System.Drawing.Size(17, 17)
        Me.picChecked.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vb6AlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "A"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Adiciona"
        SuButtonBarButton4.AccessKey = "P"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Exporta"
        SuButtonBarButton5.AccessKey = "V"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.SeparatorAfter = True
        SuButtonBarButton5.Text = "Visualiza"
        SuButtonBarButton6.AccessKey = "D"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Assinar Digitalmente"
        SuButtonBarButton7.AccessKey = "S"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Atualizar Situação"
        SuButtonBarButton8.AccessKey = "N"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        SuButtonBarButton8.Text = "Cancelar Documento Digital"
        SuButtonBarButton9.AccessKey = "T"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton9.Text = "Assinantes"
        SuButtonBarButton10.AccessKey = "R"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
        SuButtonBarButton10.Text = "Relatório de Documentos  Digitais"
        SuButtonBarButton10.Visible = False
        SuButtonBarButton11.AccessKey = "O"
        SuButtonBarButton11.Picture = My.Resources.Resources.AdicionarItem
        SuButtonBarButton11.Text = "Processo Administrativo"
        SuButtonBarButton11.Visible = False
        SuButtonBarButton12.AccessKey = "L"
        SuButtonBarButton12.CausesValidation = False
        SuButtonBarButton12.Default = True
        SuButtonBarButton12.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton12)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 350070400
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(976, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'cmdSelecionaArquivo
        '
        Me.cmdSelecionaArquivo.ColorDialog = Nothing
        Me.cmdSelecionaArquivo.DefaultExt = "*.txt"
        Me.cmdSelecionaArquivo.FontDialog = Nothing
        Me.cmdSelecionaArquivo.FontSize = 8.0!
        Me.cmdSelecionaArquivo.Name = "cmdSelecionaArquivo"
        Me.cmdSelecionaArquivo.Name6 = "cmdSelecionaArquivo"
        Me.cmdSelecionaArquivo.OpenFileDialog = Nothing
        Me.cmdSelecionaArquivo.ParentForm = Me
        Me.cmdSelecionaArquivo.PrintDialog = Nothing
        Me.cmdSelecionaArquivo.SaveFileDialog = Nothing
        '
        'frmAnexosLC
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(976, 444)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picIconeAssociado)
        Me.Controls.Add(Me.tabPrincipal)
        Me.Controls.Add(Me.picunChecked)
        Me.Controls.Add(Me.picChecked)
        Me.HelpContextID = 350070400
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(145, 359)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAnexosLC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexos"
        CType(Me.picIconeAssociado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal.ResumeLayout(False)
        Me.tabPrincipal_TabPage0.ResumeLayout(False)
        Me.fraPrincipal.ResumeLayout(False)
        Me.fraPrincipal.PerformLayout()
        CType(Me.picSeleciona, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage1.ResumeLayout(False)
        Me.tabPrincipal_TabPage1.PerformLayout()
        CType(Me.trgConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSelectAllConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picunChecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
