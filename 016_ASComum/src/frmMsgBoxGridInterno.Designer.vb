<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgBoxGridInterno
    Inherits SUControls.SUForm
    Implements SULibrary.ISUFormControlado(Of clrMsgBoxGrid)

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMsgBoxGridInterno))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.frmFundo = New SUControls.SUFrameNoBorder()
        Me.btnExportaTXT = New SUControls.SUFocuslessButton()
        Me.cmdSim = New SUControls.SUCommandButton()
        Me.cmdNao = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.dlgTexto = New SUControls.SUCommonDialog()
        Me.txtDescricao = New SUControls.SUTextBox()
        Me.trgAprovacao = New SUControls.SUGrid()
        Me.ImagemInformacao = New SUControls.SUImage()
        Me.ImageQuestionamento = New SUControls.SUImage()
        Me.ImageAdvertencia = New SUControls.SUImage()
        Me.frmFundo.SuspendLayout()
        CType(Me.trgAprovacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagemInformacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageQuestionamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageAdvertencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmFundo
        '
        Me.frmFundo.BackColor = System.Drawing.SystemColors.Control
        Me.frmFundo.Controls.Add(Me.btnExportaTXT)
        Me.frmFundo.Controls.Add(Me.cmdSim)
        Me.frmFundo.Controls.Add(Me.cmdNao)
        Me.frmFundo.Controls.Add(Me.cmdOK)
        Me.frmFundo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmFundo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmFundo.Location = New System.Drawing.Point(-4, 316)
        Me.frmFundo.Name = "frmFundo"
        Me.frmFundo.Size = New System.Drawing.Size(581, 65)
        Me.frmFundo.TabIndex = 1
        Me.frmFundo.Text = "Frame1"
        '
        'btnExportaTXT
        '
        Me.btnExportaTXT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnExportaTXT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportaTXT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportaTXT.Image = CType(resources.GetObject("btnExportaTXT.Image"), System.Drawing.Image)
        Me.btnExportaTXT.Location = New System.Drawing.Point(15, 5)
        Me.btnExportaTXT.Name = "btnExportaTXT"
        Me.btnExportaTXT.Picture = CType(resources.GetObject("btnExportaTXT.Picture"), System.Drawing.Image)
        Me.btnExportaTXT.Size = New System.Drawing.Size(17, 17)
        Me.btnExportaTXT.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnExportaTXT.TabIndex = 0
        Me.btnExportaTXT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnExportaTXT, "Exporta para arquivo Texto(*.txt)")
        Me.btnExportaTXT.UseVisualStyleBackColor = False
        '
        'cmdSim
        '
        Me.cmdSim.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSim.Location = New System.Drawing.Point(376, 30)
        Me.cmdSim.Name = "cmdSim"
        Me.cmdSim.Size = New System.Drawing.Size(91, 23)
        Me.cmdSim.TabIndex = 2
        Me.cmdSim.Text = "Sim"
        Me.cmdSim.UseVisualStyleBackColor = False
        Me.cmdSim.Visible = False
        '
        'cmdNao
        '
        Me.cmdNao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNao.Location = New System.Drawing.Point(478, 30)
        Me.cmdNao.Name = "cmdNao"
        Me.cmdNao.Size = New System.Drawing.Size(91, 23)
        Me.cmdNao.TabIndex = 3
        Me.cmdNao.Text = "Não"
        Me.cmdNao.UseVisualStyleBackColor = False
        Me.cmdNao.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(478, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'dlgTexto
        '
        Me.dlgTexto.ColorDialog = Nothing
        Me.dlgTexto.FileName = "Ocorre"
        Me.dlgTexto.Filter = "Texto(*.txt)|*.txt"
        Me.dlgTexto.FontDialog = Nothing
        Me.dlgTexto.FontSize = 8.0!
        Me.dlgTexto.Name = "dlgTexto"
        Me.dlgTexto.Name6 = "dlgTexto"
        Me.dlgTexto.OpenFileDialog = Nothing
        Me.dlgTexto.ParentForm = Me
        Me.dlgTexto.PrintDialog = Nothing
        Me.dlgTexto.SaveFileDialog = Nothing
        '
        'txtDescricao
        '
        Me.txtDescricao.Appearance = VBLibrary.VB6AppearanceConstants.ccFlat
        Me.txtDescricao.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtDescricao.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricao.Location = New System.Drawing.Point(59, 8)
        Me.txtDescricao.Multiline = True
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.ReadOnly = True
        Me.txtDescricao.Size = New System.Drawing.Size(504, 45)
        Me.txtDescricao.TabIndex = 4
        Me.txtDescricao.TabStop = False
        Me.txtDescricao.Text = "Descrição" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'trgAprovacao
        '
        Me.trgAprovacao.AutoRedraw = True
        Me.trgAprovacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAprovacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAprovacao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn1.Header = "1"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SUGridColumn1.VList.Add(SuGridVListItem1)
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Header = "2"
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn2.Visible = False
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Header = "3"
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn3.Visible = False
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Header = "4"
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn4.Visible = False
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Header = "5"
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn5.Visible = False
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Header = "6"
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn6.Visible = False
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Header = "7"
        SUGridColumn7.Mask = "&&&&&"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn7.Visible = False
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Header = "8"
        SUGridColumn8.Mask = "&&&&&"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn8.Visible = False
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Header = "9"
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn9.Visible = False
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Header = "10"
        SUGridColumn10.Mask = "&&&&&"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn10.Visible = False
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Header = "11"
        SUGridColumn11.Mask = "&&&&&"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn11.Visible = False
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Header = "12"
        SUGridColumn12.Mask = "&&&&&"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn12.Visible = False
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Header = "13"
        SUGridColumn13.Mask = "&&&&&"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn13.Visible = False
        SUGridColumn13.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Header = "14"
        SUGridColumn14.Mask = "&&&&&"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn14.Visible = False
        SUGridColumn14.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Header = "15"
        SUGridColumn15.Mask = "&&&&&"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn15.Visible = False
        SUGridColumn15.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn15.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        SUGridLayout1.Columns.Add(SUGridColumn13)
        SUGridLayout1.Columns.Add(SUGridColumn14)
        SUGridLayout1.Columns.Add(SUGridColumn15)
        SUGridColumn16.Header = "X"
        SUGridColumn16.Length = 0
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn16.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn16.Width = 3
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn17.Header = "Lote"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn17.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn17.Width = 5
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn18.Header = "Item"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn18.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn18.Width = 5
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Sld. Qtde."
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SUGridColumn19.Length = 0
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn19.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn19.Width = 11
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.sgctCheckBox
        SUGridColumn20.Header = "Saldo Atual"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SUGridColumn20.LeaveIfEmpty = True
        SUGridColumn20.LeaveIfZero = True
        SUGridColumn20.Length = 11
        SUGridColumn20.Mask = "########.00"
        SUGridColumn20.Required = True
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem2.Data = "N 8,2"
        SuGridVListItem2.Text = "N 8,2"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = "S"
        SUGridColumn20.VList.Add(SuGridVListItem2)
        SUGridColumn20.VList.Add(SuGridVListItem3)
        SUGridColumn20.VList.Add(SuGridVListItem4)
        SUGridColumn20.VListDefault = 1
        SUGridColumn20.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn20.Width = 16
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn21.Header = "Dotação"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SUGridColumn21.Length = 0
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn21.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn21.Width = 8
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn22.Field = "daHabilitacaoRF"
        SUGridColumn22.Header = "Descrição"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn22.Length = 35
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn22.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn22.Width = 41
        SUGridColumn22.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn16)
        SUGridLayout2.Columns.Add(SUGridColumn17)
        SUGridLayout2.Columns.Add(SUGridColumn18)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        SUGridLayout2.Columns.Add(SUGridColumn20)
        SUGridLayout2.Columns.Add(SUGridColumn21)
        SUGridLayout2.Columns.Add(SUGridColumn22)
        SUGridColumn23.Header = "X"
        SUGridColumn23.Length = 0
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn23.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn23.Width = 3
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn24.Header = "Lote"
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn24.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn24.Width = 5
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn25.Header = "Item"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn25.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn25.Width = 5
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn26.Field = "daHabilitacaoRF"
        SUGridColumn26.Header = "Descrição"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn26.Length = 40
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn26.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn26.Width = 40
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn27.DataType = SUControls.SUGridColumnDataType.sgctCheckBox
        SUGridColumn27.Editable = True
        SUGridColumn27.Header = "Novo Item"
        SUGridColumn27.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SUGridColumn27.LeaveIfEmpty = True
        SUGridColumn27.LeaveIfZero = True
        SUGridColumn27.Length = 6
        SUGridColumn27.Mask = "########.00"
        SUGridColumn27.Required = True
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SuGridVListItem5.Data = "N 8,2"
        SuGridVListItem5.Text = "N 8,2"
        SuGridVListItem6.Data = "O"
        SuGridVListItem6.Text = "O"
        SuGridVListItem7.Data = "S"
        SuGridVListItem7.Text = "S"
        SUGridColumn27.VList.Add(SuGridVListItem5)
        SUGridColumn27.VList.Add(SuGridVListItem6)
        SUGridColumn27.VList.Add(SuGridVListItem7)
        SUGridColumn27.VListDefault = 1
        SUGridColumn27.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn27.Width = 12
        SUGridColumn27.ZeroIsValid = False
        SUGridColumn28.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn28.Header = "Descrição"
        SUGridColumn28.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn28.Length = 40
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn28.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn28.Width = 40
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn29.Editable = True
        SUGridColumn29.Header = "Complemento"
        SUGridColumn29.HeaderAlign = SUControls.SUGridAlignment.aLeft
        SUGridColumn29.Length = 40
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn29.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn29.Width = 40
        SUGridColumn29.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn23)
        SUGridLayout3.Columns.Add(SUGridColumn24)
        SUGridLayout3.Columns.Add(SUGridColumn25)
        SUGridLayout3.Columns.Add(SUGridColumn26)
        SUGridLayout3.Columns.Add(SUGridColumn27)
        SUGridLayout3.Columns.Add(SUGridColumn28)
        SUGridLayout3.Columns.Add(SUGridColumn29)
        SUGridColumn30.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn30.Header = "Lote"
        SUGridColumn30.Length = 6
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn30.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn30.Width = 6
        SUGridColumn30.ZeroIsValid = False
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn31.Editable = True
        SUGridColumn31.Header = "Item"
        SUGridColumn31.Length = 6
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn31.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn31.Width = 6
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn32.Field = "daHabilitacaoRF"
        SUGridColumn32.Header = "Material"
        SUGridColumn32.Length = 8
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn32.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn32.Width = 44
        SUGridColumn32.ZeroIsValid = False
        SUGridColumn33.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn33.Editable = True
        SUGridColumn33.Header = "Despesa"
        SUGridColumn33.Length = 8
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn33.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn33.Width = 11
        SUGridColumn33.ZeroIsValid = False
        SUGridColumn34.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn34.Editable = True
        SUGridColumn34.Header = "Aditivar"
        SUGridColumn34.Length = 16
        SUGridColumn34.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn34.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn34.Width = 16
        SUGridColumn34.ZeroIsValid = False
        SUGridColumn35.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn35.Header = "R$ Total Aditivar"
        SUGridColumn35.Length = 20
        SUGridColumn35.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn35.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn35.Width = 20
        SUGridColumn35.ZeroIsValid = False
        SUGridColumn36.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn36.Header = "Qtd. Contrato"
        SUGridColumn36.Length = 16
        SUGridColumn36.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn36.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn36.Width = 16
        SUGridColumn36.ZeroIsValid = False
        SUGridColumn37.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn37.Editable = True
        SUGridColumn37.Header = "R$ Contrato"
        SUGridColumn37.Length = 20
        SUGridColumn37.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn37.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn37.Width = 20
        SUGridColumn37.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn30)
        SUGridLayout4.Columns.Add(SUGridColumn31)
        SUGridLayout4.Columns.Add(SUGridColumn32)
        SUGridLayout4.Columns.Add(SUGridColumn33)
        SUGridLayout4.Columns.Add(SUGridColumn34)
        SUGridLayout4.Columns.Add(SUGridColumn35)
        SUGridLayout4.Columns.Add(SUGridColumn36)
        SUGridLayout4.Columns.Add(SUGridColumn37)
        SUGridColumn38.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn38.Header = "Lote"
        SUGridColumn38.Length = 6
        SUGridColumn38.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn38.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn38.Width = 6
        SUGridColumn38.ZeroIsValid = False
        SUGridColumn39.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn39.Editable = True
        SUGridColumn39.Header = "Item"
        SUGridColumn39.Length = 6
        SUGridColumn39.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn39.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn39.Width = 6
        SUGridColumn39.ZeroIsValid = False
        SUGridColumn40.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn40.Field = "daHabilitacaoRF"
        SUGridColumn40.Header = "Material"
        SUGridColumn40.Length = 8
        SUGridColumn40.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn40.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn40.Width = 44
        SUGridColumn40.ZeroIsValid = False
        SUGridColumn41.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn41.Editable = True
        SUGridColumn41.Header = "Despesa"
        SUGridColumn41.Length = 8
        SUGridColumn41.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn41.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn41.Width = 11
        SUGridColumn41.ZeroIsValid = False
        SUGridColumn42.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn42.Header = "Qtd. Contrato"
        SUGridColumn42.Length = 16
        SUGridColumn42.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn42.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn42.Width = 16
        SUGridColumn42.ZeroIsValid = False
        SUGridColumn43.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn43.Editable = True
        SUGridColumn43.Header = "R$ Contrato"
        SUGridColumn43.Length = 20
        SUGridColumn43.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn43.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn43.Width = 20
        SUGridColumn43.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn38)
        SUGridLayout5.Columns.Add(SUGridColumn39)
        SUGridLayout5.Columns.Add(SUGridColumn40)
        SUGridLayout5.Columns.Add(SUGridColumn41)
        SUGridLayout5.Columns.Add(SUGridColumn42)
        SUGridLayout5.Columns.Add(SUGridColumn43)
        SUGridColumn44.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn44.Header = "Lote"
        SUGridColumn44.Length = 6
        SUGridColumn44.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn44.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn44.Width = 6
        SUGridColumn44.ZeroIsValid = False
        SUGridColumn45.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn45.Editable = True
        SUGridColumn45.Header = "Item"
        SUGridColumn45.Length = 6
        SUGridColumn45.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn45.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn45.Width = 6
        SUGridColumn45.ZeroIsValid = False
        SUGridColumn46.Alignment = SUControls.SUGridAlignment.aLeft
        SUGridColumn46.Field = "daHabilitacaoRF"
        SUGridColumn46.Header = "Material"
        SUGridColumn46.Length = 8
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn46.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn46.Width = 44
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn47.Editable = True
        SUGridColumn47.Header = "Despesa"
        SUGridColumn47.Length = 8
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn47.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn47.Width = 11
        SUGridColumn47.ZeroIsValid = False
        SUGridColumn48.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn48.Header = "Qtd. Contrato"
        SUGridColumn48.Length = 16
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn48.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn48.Width = 16
        SUGridColumn48.ZeroIsValid = False
        SUGridColumn49.Alignment = SUControls.SUGridAlignment.aCenter
        SUGridColumn49.Editable = True
        SUGridColumn49.Header = "R$ Contrato"
        SUGridColumn49.Length = 20
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn49.VListStyle = SUControls.SUGridVListStyle.vlsDropdown
        SUGridColumn49.Width = 20
        SUGridColumn49.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn44)
        SUGridLayout6.Columns.Add(SUGridColumn45)
        SUGridLayout6.Columns.Add(SUGridColumn46)
        SUGridLayout6.Columns.Add(SUGridColumn47)
        SUGridLayout6.Columns.Add(SUGridColumn48)
        SUGridLayout6.Columns.Add(SUGridColumn49)
        Me.trgAprovacao.Layouts.Add(SUGridLayout1)
        Me.trgAprovacao.Layouts.Add(SUGridLayout2)
        Me.trgAprovacao.Layouts.Add(SUGridLayout3)
        Me.trgAprovacao.Layouts.Add(SUGridLayout4)
        Me.trgAprovacao.Layouts.Add(SUGridLayout5)
        Me.trgAprovacao.Layouts.Add(SUGridLayout6)
        Me.trgAprovacao.LineInsertType = SUControls.SUGridLineInsertType.ltBelow
        Me.trgAprovacao.Location = New System.Drawing.Point(9, 61)
        Me.trgAprovacao.Name = "trgAprovacao"
        Me.trgAprovacao.RemoveEmptyRowOnExit = True
        Me.trgAprovacao.Size = New System.Drawing.Size(556, 250)
        Me.trgAprovacao.TabIndex = 0
        Me.trgAprovacao.TabStop = False
        '
        'ImagemInformacao
        '
        Me.ImagemInformacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImagemInformacao.Image = CType(resources.GetObject("ImagemInformacao.Image"), System.Drawing.Image)
        Me.ImagemInformacao.Location = New System.Drawing.Point(72, 392)
        Me.ImagemInformacao.Name = "ImagemInformacao"
        Me.ImagemInformacao.Size = New System.Drawing.Size(32, 32)
        Me.ImagemInformacao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImagemInformacao.TabIndex = 5
        Me.ImagemInformacao.TabStop = False
        Me.ImagemInformacao.Visible = False
        '
        'ImageQuestionamento
        '
        Me.ImageQuestionamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageQuestionamento.Image = CType(resources.GetObject("ImageQuestionamento.Image"), System.Drawing.Image)
        Me.ImageQuestionamento.Location = New System.Drawing.Point(22, 390)
        Me.ImageQuestionamento.Name = "ImageQuestionamento"
        Me.ImageQuestionamento.Size = New System.Drawing.Size(32, 32)
        Me.ImageQuestionamento.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImageQuestionamento.TabIndex = 6
        Me.ImageQuestionamento.TabStop = False
        '
        'ImageAdvertencia
        '
        Me.ImageAdvertencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageAdvertencia.Image = CType(resources.GetObject("ImageAdvertencia.Image"), System.Drawing.Image)
        Me.ImageAdvertencia.Location = New System.Drawing.Point(16, 8)
        Me.ImageAdvertencia.Name = "ImageAdvertencia"
        Me.ImageAdvertencia.Size = New System.Drawing.Size(32, 32)
        Me.ImageAdvertencia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImageAdvertencia.TabIndex = 7
        Me.ImageAdvertencia.TabStop = False
        '
        'frmMsgBoxGridInterno
        '
        Me.BackColor = System.Drawing.SystemColors.HighlightText
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(574, 433)
        Me.Controls.Add(Me.frmFundo)
        Me.Controls.Add(Me.txtDescricao)
        Me.Controls.Add(Me.trgAprovacao)
        Me.Controls.Add(Me.ImagemInformacao)
        Me.Controls.Add(Me.ImageQuestionamento)
        Me.Controls.Add(Me.ImageAdvertencia)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(482, 384)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmMsgBoxGridInterno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mensagem de Advertência"
        Me.frmFundo.ResumeLayout(False)
        CType(Me.trgAprovacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagemInformacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageQuestionamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageAdvertencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents frmFundo As SUControls.SUFrameNoBorder
    Public WithEvents btnExportaTXT As SUControls.SUFocuslessButton
    Public WithEvents cmdSim As SUControls.SUCommandButton
    Public WithEvents cmdNao As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents dlgTexto As SUControls.SUCommonDialog
    Public WithEvents txtDescricao As SUControls.SUTextBox
    Public WithEvents trgAprovacao As SUControls.SUGrid
    Public WithEvents ImagemInformacao As SUControls.SUImage
    Public WithEvents ImageQuestionamento As SUControls.SUImage
    Public WithEvents ImageAdvertencia As SUControls.SUImage
End Class
