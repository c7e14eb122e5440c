<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRescisaoColetiva
    Inherits Torravo.GP.frmBase

    'O formulário substitui o método Dispose para limpar a lista de componentes.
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
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRescisaoColetiva))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDados = New SUControls.SUFrame()
        Me.CboTipoCOntrato = New SUControls.SUComboBox()
        Me.mskdtEmissaoTermo = New SUControls.SUMask()
        Me.chkinFGTSAntGRFP = New SUControls.SUCheckBox()
        Me.chkInRecolheGRFP = New SUControls.SUCheckBox()
        Me.chkInPagtoJuntoFolha = New SUControls.SUCheckBox()
        Me.mskDtPagto = New SUControls.SUMask()
        Me.cmbTipoAvisoPrevio = New SUControls.SUComboBox()
        Me.chkInPagaDiaDesligamento = New SUControls.SUCheckBox()
        Me.mskCdDesligamento = New SUControls.SUMask()
        Me.mskDtDesligamento = New SUControls.SUMask()
        Me.lblTipoContrato = New SUControls.SULabel()
        Me.lblTipoAvisoPrevio = New SUControls.SULabel()
        Me.lblDsMotivo = New SUControls.SULabel()
        Me.trgRescisao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDados.SuspendLayout()
        CType(Me.mskdtEmissaoTermo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.CboTipoCOntrato)
        Me.fraDados.Controls.Add(Me.mskdtEmissaoTermo)
        Me.fraDados.Controls.Add(Me.chkinFGTSAntGRFP)
        Me.fraDados.Controls.Add(Me.chkInRecolheGRFP)
        Me.fraDados.Controls.Add(Me.chkInPagtoJuntoFolha)
        Me.fraDados.Controls.Add(Me.mskDtPagto)
        Me.fraDados.Controls.Add(Me.cmbTipoAvisoPrevio)
        Me.fraDados.Controls.Add(Me.chkInPagaDiaDesligamento)
        Me.fraDados.Controls.Add(Me.mskCdDesligamento)
        Me.fraDados.Controls.Add(Me.mskDtDesligamento)
        Me.fraDados.Controls.Add(Me.lblTipoContrato)
        Me.fraDados.Controls.Add(Me.lblTipoAvisoPrevio)
        Me.fraDados.Controls.Add(Me.lblDsMotivo)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(3, 37)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(783, 199)
        Me.fraDados.TabIndex = 0
        Me.fraDados.TabStop = False
        '
        'CboTipoCOntrato
        '
        Me.CboTipoCOntrato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTipoCOntrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoCOntrato.Location = New System.Drawing.Point(167, 108)
        Me.CboTipoCOntrato.Name = "CboTipoCOntrato"
        Me.CboTipoCOntrato.Size = New System.Drawing.Size(405, 21)
        Me.CboTipoCOntrato.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.CboTipoCOntrato.TabIndex = 5
        '
        'mskdtEmissaoTermo
        '
        Me.mskdtEmissaoTermo.Caption = "Data de Emissão do Termo:"
        Me.mskdtEmissaoTermo.ConsiderNullAsZero = False
        Me.mskdtEmissaoTermo.DataType = SUControls.SUMaskDataType.DateTimeOffset
        Me.mskdtEmissaoTermo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissaoTermo.HelpButton = True
        Me.mskdtEmissaoTermo.KeyPreview = True
        Me.mskdtEmissaoTermo.Location = New System.Drawing.Point(406, 81)
        Me.mskdtEmissaoTermo.Mask = "DD/MM/YYYY"
        Me.mskdtEmissaoTermo.Name = "mskdtEmissaoTermo"
        Me.mskdtEmissaoTermo.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsVertical
        Me.mskdtEmissaoTermo.Size = New System.Drawing.Size(242, 20)
        Me.mskdtEmissaoTermo.TabIndex = 10
        Me.mskdtEmissaoTermo.Version = SUControls.SUMaskButton.Button
        '
        'chkinFGTSAntGRFP
        '
        Me.chkinFGTSAntGRFP.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFGTSAntGRFP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinFGTSAntGRFP.Enabled = False
        Me.chkinFGTSAntGRFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFGTSAntGRFP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFGTSAntGRFP.Location = New System.Drawing.Point(193, 42)
        Me.chkinFGTSAntGRFP.Name = "chkinFGTSAntGRFP"
        Me.chkinFGTSAntGRFP.Size = New System.Drawing.Size(169, 18)
        Me.chkinFGTSAntGRFP.TabIndex = 2
        Me.chkinFGTSAntGRFP.Text = "Inclui FGTS do &Mês Anterior:"
        Me.chkinFGTSAntGRFP.UseVisualStyleBackColor = False
        '
        'chkInRecolheGRFP
        '
        Me.chkInRecolheGRFP.BackColor = System.Drawing.SystemColors.Control
        Me.chkInRecolheGRFP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInRecolheGRFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInRecolheGRFP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInRecolheGRFP.Location = New System.Drawing.Point(74, 42)
        Me.chkInRecolheGRFP.Name = "chkInRecolheGRFP"
        Me.chkInRecolheGRFP.Size = New System.Drawing.Size(106, 18)
        Me.chkInRecolheGRFP.TabIndex = 1
        Me.chkInRecolheGRFP.Text = "Recol&he GRRF:"
        Me.chkInRecolheGRFP.UseVisualStyleBackColor = False
        '
        'chkInPagtoJuntoFolha
        '
        Me.chkInPagtoJuntoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoJuntoFolha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagtoJuntoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoJuntoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoJuntoFolha.Location = New System.Drawing.Point(2, 84)
        Me.chkInPagtoJuntoFolha.Name = "chkInPagtoJuntoFolha"
        Me.chkInPagtoJuntoFolha.Size = New System.Drawing.Size(178, 18)
        Me.chkInPagtoJuntoFolha.TabIndex = 4
        Me.chkInPagtoJuntoFolha.Text = "Paga &Junto na Folha:"
        Me.chkInPagtoJuntoFolha.UseVisualStyleBackColor = False
        '
        'mskDtPagto
        '
        Me.mskDtPagto.Caption = "Data de Pagamento:"
        Me.mskDtPagto.ConsiderNullAsZero = False
        Me.mskDtPagto.DataType = SUControls.SUMaskDataType.DateTimeOffset
        Me.mskDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagto.HelpButton = True
        Me.mskDtPagto.KeyPreview = True
        Me.mskDtPagto.Location = New System.Drawing.Point(438, 58)
        Me.mskDtPagto.Mask = "DD/MM/YYYY"
        Me.mskDtPagto.Name = "mskDtPagto"
        Me.mskDtPagto.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsVertical
        Me.mskDtPagto.Size = New System.Drawing.Size(210, 20)
        Me.mskDtPagto.TabIndex = 9
        Me.mskDtPagto.Version = SUControls.SUMaskButton.Button
        '
        'cmbTipoAvisoPrevio
        '
        Me.cmbTipoAvisoPrevio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoAvisoPrevio.Location = New System.Drawing.Point(168, 137)
        Me.cmbTipoAvisoPrevio.Name = "cmbTipoAvisoPrevio"
        Me.cmbTipoAvisoPrevio.Size = New System.Drawing.Size(126, 21)
        Me.cmbTipoAvisoPrevio.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cmbTipoAvisoPrevio.TabIndex = 6
        '
        'chkInPagaDiaDesligamento
        '
        Me.chkInPagaDiaDesligamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaDiaDesligamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagaDiaDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaDiaDesligamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaDiaDesligamento.Location = New System.Drawing.Point(2, 62)
        Me.chkInPagaDiaDesligamento.Name = "chkInPagaDiaDesligamento"
        Me.chkInPagaDiaDesligamento.Size = New System.Drawing.Size(178, 18)
        Me.chkInPagaDiaDesligamento.TabIndex = 3
        Me.chkInPagaDiaDesligamento.Text = "Paga o Dia de &Desligamento:"
        Me.chkInPagaDiaDesligamento.UseVisualStyleBackColor = False
        '
        'mskCdDesligamento
        '
        Me.mskCdDesligamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdDesligamento.Caption = "Tipo de Desligamento:"
        Me.mskCdDesligamento.ConsiderNullAsZero = False
        Me.mskCdDesligamento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDesligamento.HelpButton = True
        Me.mskCdDesligamento.KeyPreview = True
        Me.mskCdDesligamento.Location = New System.Drawing.Point(47, 15)
        Me.mskCdDesligamento.Mask = "#0"
        Me.mskCdDesligamento.Name = "mskCdDesligamento"
        Me.mskCdDesligamento.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsVertical
        Me.mskCdDesligamento.Size = New System.Drawing.Size(159, 20)
        Me.mskCdDesligamento.TabIndex = 0
        '
        'mskDtDesligamento
        '
        Me.mskDtDesligamento.Caption = "Data de Desligamento:"
        Me.mskDtDesligamento.ConsiderNullAsZero = False
        Me.mskDtDesligamento.DataType = SUControls.SUMaskDataType.DateTimeOffset
        Me.mskDtDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDesligamento.HelpButton = True
        Me.mskDtDesligamento.KeyPreview = True
        Me.mskDtDesligamento.Location = New System.Drawing.Point(430, 35)
        Me.mskDtDesligamento.Mask = "DD/MM/YYYY"
        Me.mskDtDesligamento.Name = "mskDtDesligamento"
        Me.mskDtDesligamento.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsVertical
        Me.mskDtDesligamento.Size = New System.Drawing.Size(218, 20)
        Me.mskDtDesligamento.TabIndex = 8
        Me.mskDtDesligamento.Version = SUControls.SUMaskButton.Button
        '
        'lblTipoContrato
        '
        Me.lblTipoContrato.AutoSize = True
        Me.lblTipoContrato.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoContrato.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoContrato.Location = New System.Drawing.Point(73, 113)
        Me.lblTipoContrato.Name = "lblTipoContrato"
        Me.lblTipoContrato.Size = New System.Drawing.Size(89, 13)
        Me.lblTipoContrato.TabIndex = 16
        Me.lblTipoContrato.Text = "Tipo de Contrato:"
        Me.lblTipoContrato.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoAvisoPrevio
        '
        Me.lblTipoAvisoPrevio.AutoSize = True
        Me.lblTipoAvisoPrevio.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoAvisoPrevio.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoAvisoPrevio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoAvisoPrevio.Location = New System.Drawing.Point(53, 140)
        Me.lblTipoAvisoPrevio.Name = "lblTipoAvisoPrevio"
        Me.lblTipoAvisoPrevio.Size = New System.Drawing.Size(108, 13)
        Me.lblTipoAvisoPrevio.TabIndex = 13
        Me.lblTipoAvisoPrevio.Text = "Tipo de Aviso Prévio:"
        Me.lblTipoAvisoPrevio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsMotivo
        '
        Me.lblDsMotivo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMotivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMotivo.Location = New System.Drawing.Point(220, 14)
        Me.lblDsMotivo.Name = "lblDsMotivo"
        Me.lblDsMotivo.Size = New System.Drawing.Size(423, 19)
        Me.lblDsMotivo.TabIndex = 14
        '
        'trgRescisao
        '
        Me.trgRescisao.AutoRedraw = True
        Me.trgRescisao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRescisao.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Character
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "######-#"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn1.Width = 11
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Character
        SuGridColumn2.Header = "Contrato"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.Length = 0
        SuGridColumn2.Required = True
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem4.Data = "N"
        SuGridVListItem4.Text = "N"
        SuGridVListItem5.Data = "O"
        SuGridVListItem5.Text = "O"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VList.Add(SuGridVListItem5)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn2.Width = 11
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn3.Width = 29
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Header = "Período de Serviço"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn4.Width = 28
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn5.Header = "Férias Venc."
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn5.Width = 11
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn6.Header = "Férias Prop."
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn6.Width = 11
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn7.Header = "13º Salário"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn7.Width = 11
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.Header = "Cor"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn8.Width = 3
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn9.Header = "14o Salário"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn9.Width = 11
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.Header = "Advertência"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn10.Length = 0
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = SUControls.SUGridVListStyle.VList
        SuGridColumn10.Width = 100
        SuGridColumn10.ZeroIsValid = False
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
        Me.trgRescisao.Layouts.Add(SuGridLayout1)
        Me.trgRescisao.LineInsertType = SUControls.SUGridLineInsertType.CarriageReturnKey
        Me.trgRescisao.Location = New System.Drawing.Point(4, 245)
        Me.trgRescisao.Name = "trgRescisao"
        Me.trgRescisao.RemoveEmptyRowOnExit = True
        Me.trgRescisao.Size = New System.Drawing.Size(783, 178)
        Me.trgRescisao.TabIndex = 11
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(790, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'frmRescisaoColetiva
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(790, 432)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.trgRescisao)
        Me.HelpContextID = 153000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(234, 275)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRescisaoColetiva"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rescisão Coletiva"
        Me.fraDados.ResumeLayout(False)
        Me.fraDados.PerformLayout()
        CType(Me.mskdtEmissaoTermo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents CboTipoCOntrato As SUControls.SUComboBox
    Public WithEvents mskdtEmissaoTermo As SUControls.SUMask
    Public WithEvents chkinFGTSAntGRFP As SUControls.SUCheckBox
    Public WithEvents chkInRecolheGRFP As SUControls.SUCheckBox
    Public WithEvents chkInPagtoJuntoFolha As SUControls.SUCheckBox
    Public WithEvents mskDtPagto As SUControls.SUMask
    Public WithEvents cmbTipoAvisoPrevio As SUControls.SUComboBox
    Public WithEvents chkInPagaDiaDesligamento As SUControls.SUCheckBox
    Public WithEvents mskCdDesligamento As SUControls.SUMask
    Public WithEvents mskDtDesligamento As SUControls.SUMask
    Public WithEvents lblTipoContrato As SUControls.SULabel
    Public WithEvents lblTipoAvisoPrevio As SUControls.SULabel
    Public WithEvents lblDsMotivo As SUControls.SULabel
    Public WithEvents trgRescisao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
