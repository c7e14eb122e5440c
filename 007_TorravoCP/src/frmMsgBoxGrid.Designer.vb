<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsgBoxGrid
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMsgBoxGrid))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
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
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.frmFundo = New SUControls.SUFrameNoBorder()
        Me.btnExportaTXT = New SUControls.SUFocuslessButton()
        Me.cmdSim = New SUControls.SUCommandButton()
        Me.cmdNao = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.dlgTexto = New SUControls.SUCommonDialog()
        Me.txtDescricao = New SUControls.SUTextBox()
        Me.trgAprovacao = New SUControls.SUGrid()
        Me.ImageQuestionamento = New SUControls.SUImage()
        Me.ImageAdvertencia = New SUControls.SUImage()
        Me.frmFundo.SuspendLayout()
        CType(Me.trgAprovacao, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.frmFundo.Size = New System.Drawing.Size(610, 65)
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
        Me.cmdSim.Location = New System.Drawing.Point(414, 30)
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
        Me.cmdNao.Location = New System.Drawing.Point(516, 30)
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
        Me.cmdOK.Location = New System.Drawing.Point(516, 4)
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
        Me.txtDescricao.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.txtDescricao.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtDescricao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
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
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "1"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Header = "2"
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn2.Visible = False
        SuGridColumn2.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Header = "3"
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn3.Visible = False
        SuGridColumn3.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Header = "4"
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn4.Visible = False
        SuGridColumn4.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Header = "5"
        SuGridColumn5.Mask = "&&&&&"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn5.Visible = False
        SuGridColumn5.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Header = "6"
        SuGridColumn6.Mask = "&&&&&"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn6.Visible = False
        SuGridColumn6.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Header = "7"
        SuGridColumn7.Mask = "&&&&&"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn7.Visible = False
        SuGridColumn7.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Header = "8"
        SuGridColumn8.Mask = "&&&&&"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn8.Visible = False
        SuGridColumn8.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Header = "9"
        SuGridColumn9.Mask = "&&&&&"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn9.Visible = False
        SuGridColumn9.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Header = "10"
        SuGridColumn10.Mask = "&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn10.Visible = False
        SuGridColumn10.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Header = "11"
        SuGridColumn11.Mask = "&&&&&"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn11.Visible = False
        SuGridColumn11.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Header = "12"
        SuGridColumn12.Mask = "&&&&&"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn12.Visible = False
        SuGridColumn12.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Header = "13"
        SuGridColumn13.Mask = "&&&&&"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn13.Visible = False
        SuGridColumn13.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Header = "14"
        SuGridColumn14.Mask = "&&&&&"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn14.Visible = False
        SuGridColumn14.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Header = "15"
        SuGridColumn15.Mask = "&&&&&"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn15.Visible = False
        SuGridColumn15.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn15.ZeroIsValid = False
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
        SuGridColumn16.Header = "X"
        SuGridColumn16.Length = 0
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn16.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn16.Width = 3
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn17.Header = "Lote"
        SuGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn17.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn17.Width = 5
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn18.Header = "Item"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn18.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn18.Width = 5
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Sld. Qtde."
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn19.Length = 0
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn19.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn19.Width = 11
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn20.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn20.Header = "Saldo Atual"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn20.LeaveIfEmpty = True
        SuGridColumn20.LeaveIfZero = True
        SuGridColumn20.Length = 11
        SuGridColumn20.Mask = "########.00"
        SuGridColumn20.Required = True
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridVListItem2.Data = "N 8,2"
        SuGridVListItem2.Text = "N 8,2"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = "S"
        SuGridColumn20.VList.Add(SuGridVListItem2)
        SuGridColumn20.VList.Add(SuGridVListItem3)
        SuGridColumn20.VList.Add(SuGridVListItem4)
        SuGridColumn20.VListDefault = 1
        SuGridColumn20.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn20.Width = 16
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn21.Header = "Dotação"
        SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn21.Length = 0
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn21.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn21.Width = 8
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn22.Field = "daHabilitacaoRF"
        SuGridColumn22.Header = "Descrição"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn22.Length = 35
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn22.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn22.Width = 41
        SuGridColumn22.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn16)
        SuGridLayout2.Columns.Add(SuGridColumn17)
        SuGridLayout2.Columns.Add(SuGridColumn18)
        SuGridLayout2.Columns.Add(SuGridColumn19)
        SuGridLayout2.Columns.Add(SuGridColumn20)
        SuGridLayout2.Columns.Add(SuGridColumn21)
        SuGridLayout2.Columns.Add(SuGridColumn22)
        SuGridColumn23.Header = "X"
        SuGridColumn23.Length = 0
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn23.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn23.Width = 3
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn24.Header = "Lote"
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn24.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn24.Width = 5
        SuGridColumn24.ZeroIsValid = False
        SuGridColumn25.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn25.Header = "Item"
        SuGridColumn25.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn25.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn25.Width = 5
        SuGridColumn25.ZeroIsValid = False
        SuGridColumn26.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn26.Field = "daHabilitacaoRF"
        SuGridColumn26.Header = "Descrição"
        SuGridColumn26.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn26.Length = 40
        SuGridColumn26.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn26.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn26.Width = 40
        SuGridColumn26.ZeroIsValid = False
        SuGridColumn27.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn27.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn27.Editable = True
        SuGridColumn27.Header = "Novo Item"
        SuGridColumn27.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn27.LeaveIfEmpty = True
        SuGridColumn27.LeaveIfZero = True
        SuGridColumn27.Length = 6
        SuGridColumn27.Mask = "########.00"
        SuGridColumn27.Required = True
        SuGridColumn27.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridVListItem5.Data = "N 8,2"
        SuGridVListItem5.Text = "N 8,2"
        SuGridVListItem6.Data = "O"
        SuGridVListItem6.Text = "O"
        SuGridVListItem7.Data = "S"
        SuGridVListItem7.Text = "S"
        SuGridColumn27.VList.Add(SuGridVListItem5)
        SuGridColumn27.VList.Add(SuGridVListItem6)
        SuGridColumn27.VList.Add(SuGridVListItem7)
        SuGridColumn27.VListDefault = 1
        SuGridColumn27.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn27.Width = 12
        SuGridColumn27.ZeroIsValid = False
        SuGridColumn28.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn28.Header = "Descrição"
        SuGridColumn28.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn28.Length = 40
        SuGridColumn28.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn28.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn28.Width = 40
        SuGridColumn28.ZeroIsValid = False
        SuGridColumn29.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn29.Editable = True
        SuGridColumn29.Header = "Complemento"
        SuGridColumn29.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn29.Length = 40
        SuGridColumn29.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn29.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn29.Width = 40
        SuGridColumn29.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn23)
        SuGridLayout3.Columns.Add(SuGridColumn24)
        SuGridLayout3.Columns.Add(SuGridColumn25)
        SuGridLayout3.Columns.Add(SuGridColumn26)
        SuGridLayout3.Columns.Add(SuGridColumn27)
        SuGridLayout3.Columns.Add(SuGridColumn28)
        SuGridLayout3.Columns.Add(SuGridColumn29)
        SuGridColumn30.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn30.Header = "Lote"
        SuGridColumn30.Length = 6
        SuGridColumn30.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn30.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn30.Width = 6
        SuGridColumn30.ZeroIsValid = False
        SuGridColumn31.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn31.Editable = True
        SuGridColumn31.Header = "Item"
        SuGridColumn31.Length = 6
        SuGridColumn31.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn31.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn31.Width = 6
        SuGridColumn31.ZeroIsValid = False
        SuGridColumn32.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn32.Field = "daHabilitacaoRF"
        SuGridColumn32.Header = "Material"
        SuGridColumn32.Length = 8
        SuGridColumn32.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn32.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn32.Width = 44
        SuGridColumn32.ZeroIsValid = False
        SuGridColumn33.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn33.Editable = True
        SuGridColumn33.Header = "Despesa"
        SuGridColumn33.Length = 8
        SuGridColumn33.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn33.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn33.Width = 11
        SuGridColumn33.ZeroIsValid = False
        SuGridColumn34.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn34.Editable = True
        SuGridColumn34.Header = "Aditivar"
        SuGridColumn34.Length = 16
        SuGridColumn34.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn34.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn34.Width = 16
        SuGridColumn34.ZeroIsValid = False
        SuGridColumn35.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn35.Header = "R$ Total Aditivar"
        SuGridColumn35.Length = 20
        SuGridColumn35.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn35.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn35.Width = 20
        SuGridColumn35.ZeroIsValid = False
        SuGridColumn36.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn36.Header = "Qtd. Contrato"
        SuGridColumn36.Length = 16
        SuGridColumn36.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn36.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn36.Width = 16
        SuGridColumn36.ZeroIsValid = False
        SuGridColumn37.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn37.Editable = True
        SuGridColumn37.Header = "R$ Contrato"
        SuGridColumn37.Length = 20
        SuGridColumn37.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn37.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn37.Width = 20
        SuGridColumn37.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn30)
        SuGridLayout4.Columns.Add(SuGridColumn31)
        SuGridLayout4.Columns.Add(SuGridColumn32)
        SuGridLayout4.Columns.Add(SuGridColumn33)
        SuGridLayout4.Columns.Add(SuGridColumn34)
        SuGridLayout4.Columns.Add(SuGridColumn35)
        SuGridLayout4.Columns.Add(SuGridColumn36)
        SuGridLayout4.Columns.Add(SuGridColumn37)
        SuGridColumn38.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn38.Header = "Lote"
        SuGridColumn38.Length = 6
        SuGridColumn38.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn38.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn38.Width = 6
        SuGridColumn38.ZeroIsValid = False
        SuGridColumn39.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn39.Editable = True
        SuGridColumn39.Header = "Item"
        SuGridColumn39.Length = 6
        SuGridColumn39.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn39.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn39.Width = 6
        SuGridColumn39.ZeroIsValid = False
        SuGridColumn40.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn40.Field = "daHabilitacaoRF"
        SuGridColumn40.Header = "Material"
        SuGridColumn40.Length = 8
        SuGridColumn40.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn40.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn40.Width = 44
        SuGridColumn40.ZeroIsValid = False
        SuGridColumn41.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn41.Editable = True
        SuGridColumn41.Header = "Despesa"
        SuGridColumn41.Length = 8
        SuGridColumn41.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn41.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn41.Width = 11
        SuGridColumn41.ZeroIsValid = False
        SuGridColumn42.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn42.Header = "Qtd. Contrato"
        SuGridColumn42.Length = 16
        SuGridColumn42.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn42.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn42.Width = 16
        SuGridColumn42.ZeroIsValid = False
        SuGridColumn43.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn43.Editable = True
        SuGridColumn43.Header = "R$ Contrato"
        SuGridColumn43.Length = 20
        SuGridColumn43.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn43.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn43.Width = 20
        SuGridColumn43.ZeroIsValid = False
        SuGridLayout5.Columns.Add(SuGridColumn38)
        SuGridLayout5.Columns.Add(SuGridColumn39)
        SuGridLayout5.Columns.Add(SuGridColumn40)
        SuGridLayout5.Columns.Add(SuGridColumn41)
        SuGridLayout5.Columns.Add(SuGridColumn42)
        SuGridLayout5.Columns.Add(SuGridColumn43)
        SuGridColumn44.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn44.Header = "Lote"
        SuGridColumn44.Length = 6
        SuGridColumn44.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn44.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn44.Width = 6
        SuGridColumn44.ZeroIsValid = False
        SuGridColumn45.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn45.Editable = True
        SuGridColumn45.Header = "Item"
        SuGridColumn45.Length = 6
        SuGridColumn45.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn45.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn45.Width = 6
        SuGridColumn45.ZeroIsValid = False
        SuGridColumn46.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn46.Field = "daHabilitacaoRF"
        SuGridColumn46.Header = "Material"
        SuGridColumn46.Length = 8
        SuGridColumn46.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn46.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn46.Width = 44
        SuGridColumn46.ZeroIsValid = False
        SuGridColumn47.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn47.Editable = True
        SuGridColumn47.Header = "Despesa"
        SuGridColumn47.Length = 8
        SuGridColumn47.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn47.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn47.Width = 11
        SuGridColumn47.ZeroIsValid = False
        SuGridColumn48.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn48.Header = "Qtd. Contrato"
        SuGridColumn48.Length = 16
        SuGridColumn48.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn48.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn48.Width = 16
        SuGridColumn48.ZeroIsValid = False
        SuGridColumn49.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn49.Editable = True
        SuGridColumn49.Header = "R$ Contrato"
        SuGridColumn49.Length = 20
        SuGridColumn49.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn49.VListStyle = Global.SUControls.SUGridVListStyle.Standard_type
        SuGridColumn49.Width = 20
        SuGridColumn49.ZeroIsValid = False
        SuGridLayout6.Columns.Add(SuGridColumn44)
        SuGridLayout6.Columns.Add(SuGridColumn45)
        SuGridLayout6.Columns.Add(SuGridColumn46)
        SuGridLayout6.Columns.Add(SuGridColumn47)
        SuGridLayout6.Columns.Add(SuGridColumn48)
        SuGridLayout6.Columns.Add(SuGridColumn49)
        Me.trgAprovacao.Layouts.Add(SuGridLayout1)
        Me.trgAprovacao.Layouts.Add(SuGridLayout2)
        Me.trgAprovacao.Layouts.Add(SuGridLayout3)
        Me.trgAprovacao.Layouts.Add(SuGridLayout4)
        Me.trgAprovacao.Layouts.Add(SuGridLayout5)
        Me.trgAprovacao.Layouts.Add(SuGridLayout6)
        Me.trgAprovacao.LineInsertType = SUControls.SUGridLineInsertType.End_of_grid
        Me.trgAprovacao.Location = New System.Drawing.Point(9, 61)
        Me.trgAprovacao.Name = "trgAprovacao"
        Me.trgAprovacao.RemoveEmptyRowOnExit = True
        Me.trgAprovacao.Size = New System.Drawing.Size(597, 250)
        Me.trgAprovacao.TabIndex = 0
        Me.trgAprovacao.TabStop = False
        '
        'ImageQuestionamento
        '
        Me.ImageQuestionamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageQuestionamento.Image = CType(resources.GetObject("ImageQuestionamento.Image"), System.Drawing.Image)
        Me.ImageQuestionamento.Location = New System.Drawing.Point(22, 390)
        Me.ImageQuestionamento.Name = "ImageQuestionamento"
        Me.ImageQuestionamento.Size = New System.Drawing.Size(32, 32)
        Me.ImageQuestionamento.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImageQuestionamento.TabIndex = 5
        Me.ImageQuestionamento.TabStop = False
        '
        'ImageAdvertencia
        '
        Me.ImageAdvertencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageAdvertencia.Image = CType(resources.GetObject("ImageAdvertencia.Image"), System.Drawing.Image)
        Me.ImageAdvertencia.Location = New System.Drawing.Point(16, 16)
        Me.ImageAdvertencia.Name = "ImageAdvertencia"
        Me.ImageAdvertencia.Size = New System.Drawing.Size(32, 32)
        Me.ImageAdvertencia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImageAdvertencia.TabIndex = 6
        Me.ImageAdvertencia.TabStop = False
        '
        'frmMsgBoxGrid
        '
        Me.BackColor = System.Drawing.SystemColors.HighlightText
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(618, 433)
        Me.Controls.Add(Me.frmFundo)
        Me.Controls.Add(Me.txtDescricao)
        Me.Controls.Add(Me.trgAprovacao)
        Me.Controls.Add(Me.ImageQuestionamento)
        Me.Controls.Add(Me.ImageAdvertencia)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(482, 384)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmMsgBoxGrid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mensagem de Advertência"
        Me.frmFundo.ResumeLayout(False)
        CType(Me.trgAprovacao, System.ComponentModel.ISupportInitialize).EndInit()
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
    Public WithEvents ImageQuestionamento As SUControls.SUImage
    Public WithEvents ImageAdvertencia As SUControls.SUImage
End Class
