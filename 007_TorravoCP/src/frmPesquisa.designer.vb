<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPesquisa
    Inherits SUControls.SUForm

    Private components As System.ComponentModel.IContainer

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

    Public WithEvents print_pnPrint As SUControls.SUPictureBox
    Public WithEvents print_cmdCancelPrint As SUControls.SUCommandButton
    Public WithEvents print_pbPrint As SUControls.SUProgressBar
    Public WithEvents print_lnPrint_003 As SUControls.SULine
    Public WithEvents print_lnPrint_002 As SUControls.SULine
    Public WithEvents print_lnPrint_001 As SUControls.SULine
    Public WithEvents print_lnPrint_000 As SUControls.SULine
    Public WithEvents print_lblPrintInfo As SUControls.SULabel
    Public print_lnPrint As VBLibrary.VB6ControlArray(Of SUControls.SULine)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        'Evite edição usando o Windows Form Designer.
        'Faz a edição usando o VB6 Resource Editor.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPesquisa))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.ImageList = New SUControls.SUImageList
        Me.print_pnPrint = New SUControls.SUPictureBox
        Me.print_cmdCancelPrint = New SUControls.SUCommandButton
        Me.print_pbPrint = New SUControls.SUProgressBar
        Me.print_lnPrint_003 = New SUControls.SULine
        Me.print_lnPrint_002 = New SUControls.SULine
        Me.print_lnPrint_001 = New SUControls.SULine
        Me.print_lnPrint_000 = New SUControls.SULine
        Me.print_lblPrintInfo = New SUControls.SULabel
        Me.fraFiltroAvancado = New SUControls.SUFrame
        Me.picBack = New SUControls.SUPictureBox
        Me.picScroll = New SUControls.SUPictureBox
        Me.VScroll = New SUControls.SUVScrollBar
        Me.fraPesquisa = New SUControls.SUFrame
        Me.btnPesquisar = New SUControls.SUCommandButton
        Me.btnPesquisaAvancada = New SUControls.SUCheckBox
        Me.fraDetalhes = New SUControls.SUFrameNoBorder
        Me.ImageList_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.trgPesquisa = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.print_pnPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.print_pnPrint.SuspendLayout()
        CType(Me.print_lnPrint_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.print_lnPrint_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.print_lnPrint_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.print_lnPrint_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltroAvancado.SuspendLayout()
        CType(Me.picBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBack.SuspendLayout()
        CType(Me.picScroll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPesquisa.SuspendLayout()
        Me.fraDetalhes.SuspendLayout()
        CType(Me.trgPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgPesquisa.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.BackColor = System.Drawing.SystemColors.Window
        Me.ImageList.ImageList = Me.ImageList_Control
        Me.ImageList.MaskColor = System.Drawing.Color.White
        Me.ImageList.Name = "ImageList"
        Me.ImageList.Name6 = "ImageList"
        Me.ImageList.ParentForm = Me
        '
        'ImageList_Control
        '
        Me.ImageList_Control.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList_Control.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList_Control.ImageStream = CType(resources.GetObject("ImageList_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'print_pnPrint
        '
        Me.print_pnPrint.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.print_pnPrint.BackColor = VBLibrary.VB6Support.FromOleColor6(&HF0F0F0)
        Me.print_pnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.print_pnPrint.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BSNone
        Me.print_pnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.print_pnPrint.Location = New System.Drawing.Point(16, 404)
        Me.print_pnPrint.Name = "print_pnPrint"
        Me.print_pnPrint.Size = New System.Drawing.Size(253, 81)
        Me.print_pnPrint.TabIndex = 10
        Me.print_pnPrint.Visible = False
        '
        'print_cmdCancelPrint
        '
        Me.print_cmdCancelPrint.BackColor = System.Drawing.SystemColors.Control
        Me.print_cmdCancelPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.print_cmdCancelPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.print_cmdCancelPrint.Location = New System.Drawing.Point(78, 48)
        Me.print_cmdCancelPrint.Name = "print_cmdCancelPrint"
        Me.print_cmdCancelPrint.Size = New System.Drawing.Size(97, 25)
        Me.print_cmdCancelPrint.TabIndex = 13
        Me.print_cmdCancelPrint.Text = "&Cancelar"
        '
        'print_pbPrint
        '
        Me.print_pbPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.print_pbPrint.Location = New System.Drawing.Point(6, 24)
        Me.print_pbPrint.Name = "print_pbPrint"
        Me.print_pbPrint.Size = New System.Drawing.Size(241, 17)
        Me.print_pbPrint.TabIndex = 11
        '
        'print_lnPrint_003
        '
        Me.print_lnPrint_003.Container = Me.print_pnPrint
        Me.print_lnPrint_003.Name = "print_lnPrint_003"
        Me.print_lnPrint_003.Name6 = "print_lnPrint_003"
        Me.print_lnPrint_003.ParentForm = Me
        Me.print_lnPrint_003.X1 = 3780.0!
        Me.print_lnPrint_003.X2 = 3780.0!
        Me.print_lnPrint_003.Y1 = 0!
        Me.print_lnPrint_003.Y2 = 1200.0!
        '
        'print_lnPrint_002
        '
        Me.print_lnPrint_002.Container = Me.print_pnPrint
        Me.print_lnPrint_002.Name = "print_lnPrint_002"
        Me.print_lnPrint_002.Name6 = "print_lnPrint_002"
        Me.print_lnPrint_002.ParentForm = Me
        Me.print_lnPrint_002.X1 = 0!
        Me.print_lnPrint_002.X2 = 0!
        Me.print_lnPrint_002.Y1 = 0!
        Me.print_lnPrint_002.Y2 = 1200.0!
        '
        'print_lnPrint_001
        '
        Me.print_lnPrint_001.Container = Me.print_pnPrint
        Me.print_lnPrint_001.Name = "print_lnPrint_001"
        Me.print_lnPrint_001.Name6 = "print_lnPrint_001"
        Me.print_lnPrint_001.ParentForm = Me
        Me.print_lnPrint_001.X1 = 0!
        Me.print_lnPrint_001.X2 = 7695.0!
        Me.print_lnPrint_001.Y1 = 0!
        Me.print_lnPrint_001.Y2 = 0!
        '
        'print_lnPrint_000
        '
        Me.print_lnPrint_000.Container = Me.print_pnPrint
        Me.print_lnPrint_000.Name = "print_lnPrint_000"
        Me.print_lnPrint_000.Name6 = "print_lnPrint_000"
        Me.print_lnPrint_000.ParentForm = Me
        Me.print_lnPrint_000.X1 = 0!
        Me.print_lnPrint_000.X2 = 7695.0!
        Me.print_lnPrint_000.Y1 = 1200.0!
        Me.print_lnPrint_000.Y2 = 1200.0!
        '
        'print_lblPrintInfo
        '
        Me.print_lblPrintInfo.AutoSize = False
        Me.print_lblPrintInfo.BackColor = System.Drawing.SystemColors.Control
        Me.print_lblPrintInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.print_lblPrintInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.print_lblPrintInfo.Location = New System.Drawing.Point(6, 8)
        Me.print_lblPrintInfo.Name = "print_lblPrintInfo"
        Me.print_lblPrintInfo.Size = New System.Drawing.Size(177, 17)
        Me.print_lblPrintInfo.TabIndex = 12
        Me.print_lblPrintInfo.Text = "Gerando relatório, aguarde..."
        '
        'fraFiltroAvancado
        '
        Me.fraFiltroAvancado.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltroAvancado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltroAvancado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltroAvancado.Location = New System.Drawing.Point(720, 97)
        Me.fraFiltroAvancado.Name = "fraFiltroAvancado"
        Me.fraFiltroAvancado.Size = New System.Drawing.Size(257, 424)
        Me.fraFiltroAvancado.TabIndex = 4
        Me.fraFiltroAvancado.Tag = "FTTT"
        Me.fraFiltroAvancado.Visible = False
        '
        'picBack
        '
        Me.picBack.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picBack.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picBack.BackColor = System.Drawing.SystemColors.Control
        Me.picBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picBack.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BSNone
        Me.picBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picBack.Location = New System.Drawing.Point(1, 7)
        Me.picBack.Name = "picBack"
        Me.picBack.Size = New System.Drawing.Size(254, 416)
        Me.picBack.TabIndex = 6
        Me.picBack.TabStop = False
        Me.picBack.Tag = "FTFT"
        '
        'picScroll
        '
        Me.picScroll.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.picScroll.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picScroll.BackColor = System.Drawing.SystemColors.Control
        Me.picScroll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picScroll.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BSNone
        Me.picScroll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picScroll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picScroll.Location = New System.Drawing.Point(0, 0)
        Me.picScroll.Name = "picScroll"
        Me.picScroll.Size = New System.Drawing.Size(237, 399)
        Me.picScroll.TabIndex = 5
        Me.picScroll.TabStop = False
        Me.picScroll.Tag = "FTFT"
        '
        'VScroll
        '
        Me.VScroll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VScroll.LargeChange = CType(10, Short)
        Me.VScroll.Location = New System.Drawing.Point(237, 0)
        Me.VScroll.Max = CType(32767, Short)
        Me.VScroll.Name = "VScroll"
        Me.VScroll.Size = New System.Drawing.Size(17, 416)
        Me.VScroll.SmallChange = CType(1, Short)
        Me.VScroll.TabIndex = 8
        Me.VScroll.TabStop = False
        Me.VScroll.Tag = "FTFT"
        '
        'fraPesquisa
        '
        Me.fraPesquisa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPesquisa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPesquisa.Location = New System.Drawing.Point(3, 32)
        Me.fraPesquisa.Name = "fraPesquisa"
        Me.fraPesquisa.Size = New System.Drawing.Size(974, 65)
        Me.fraPesquisa.TabIndex = 0
        Me.fraPesquisa.Tag = "TTTF"
        Me.fraPesquisa.Visible = False
        '
        'btnPesquisar
        '
        Me.btnPesquisar.BackColor = System.Drawing.SystemColors.Control
        Me.btnPesquisar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPesquisar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPesquisar.Location = New System.Drawing.Point(797, 29)
        Me.btnPesquisar.Name = "btnPesquisar"
        Me.btnPesquisar.Size = New System.Drawing.Size(65, 25)
        Me.btnPesquisar.TabIndex = 1
        Me.btnPesquisar.Text = "&Pesquisar"
        Me.btnPesquisar.Visible = False
        '
        'btnPesquisaAvancada
        '
        Me.btnPesquisaAvancada.BackColor = System.Drawing.SystemColors.Control
        Me.btnPesquisaAvancada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPesquisaAvancada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPesquisaAvancada.Location = New System.Drawing.Point(866, 9)
        Me.btnPesquisaAvancada.Name = "btnPesquisaAvancada"
        Me.btnPesquisaAvancada.Picture = CType(resources.GetObject("btnPesquisaAvancada.Picture"), System.Drawing.Image)
        Me.btnPesquisaAvancada.Size = New System.Drawing.Size(115, 53)
        Me.btnPesquisaAvancada.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnPesquisaAvancada.TabIndex = 3
        Me.btnPesquisaAvancada.Tag = "FFTF"
        Me.btnPesquisaAvancada.Text = "Pesquisa &Avançada"
        Me.btnPesquisaAvancada.UseMaskColor = True
        '
        'fraDetalhes
        '
        Me.fraDetalhes.BackColor = System.Drawing.SystemColors.Control
        Me.fraDetalhes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDetalhes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDetalhes.Location = New System.Drawing.Point(0, 396)
        Me.fraDetalhes.Name = "fraDetalhes"
        Me.fraDetalhes.Size = New System.Drawing.Size(973, 145)
        Me.fraDetalhes.TabIndex = 7
        Me.fraDetalhes.Tag = "TFTT"
        Me.fraDetalhes.Visible = False
        '
        'trgPesquisa
        '
        Me.trgPesquisa.ExitMode = SUControls.SUGridSelectionExitMode.sgTab
        Me.trgPesquisa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPesquisa.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgPesquisa.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgPesquisa.Layouts.Add(SUGridLayout1)
        Me.trgPesquisa.LineInsertType = SUControls.SUGridLineInsertType.sgAfterActualLine
        Me.trgPesquisa.Location = New System.Drawing.Point(3, 104)
        Me.trgPesquisa.MarqueeStyle = SUControls.SUGridMarqueeStyle.sgMarqueeLine
        Me.trgPesquisa.Name = "trgPesquisa"
        Me.trgPesquisa.RemoveEmptyRowOnExit = True
        Me.trgPesquisa.Size = New System.Drawing.Size(974, 286)
        Me.trgPesquisa.Sorted = True
        Me.trgPesquisa.TabIndex = 2
        Me.trgPesquisa.Tag = "TTTT"
        Me.trgPesquisa.Visible = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sgAlignCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.sgCheckBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgVariant
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.sgNormal
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sgAlignCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.sgNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.sgVlNoVList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(984, 39)
        Me.sbbButtonBar.TabIndex = 9
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = True
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "F"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = True
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Pesquisa Padrão"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "N"
        SUButtonBarButton4.CausesValidation = True
        SUButtonBarButton4.Default = False
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.Picture = CType(resources.GetObject("sbbButtonBar_B04.Picture"), System.Drawing.Image)
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Configura"
        SUButtonBarButton4.Visible = True
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = True
        SUButtonBarButton5.Name = "sbbButtonBar_B05"
        SUButtonBarButton5.SeparatorAfter = True
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Limpa"
        SUButtonBarButton5.Visible = True
        SUButtonBarButton6.AccessKey = "G"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = False
        SUButtonBarButton6.Enabled = True
        SUButtonBarButton6.Name = "sbbButtonBar_B06"
        SUButtonBarButton6.Picture = CType(resources.GetObject("sbbButtonBar_B06.Picture"), System.Drawing.Image)
        SUButtonBarButton6.SeparatorAfter = True
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Grava configurações da pesquisa"
        SUButtonBarButton6.Visible = True
        SUButtonBarButton7.AccessKey = "K"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = False
        SUButtonBarButton7.Enabled = False
        SUButtonBarButton7.Name = "sbbButtonBar_B07"
        SUButtonBarButton7.Picture = CType(resources.GetObject("sbbButtonBar_B07.Picture"), System.Drawing.Image)
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Carrega configurações da pesquisa"
        SUButtonBarButton7.Visible = True
        SUButtonBarButton8.AccessKey = "E"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = False
        SUButtonBarButton8.Enabled = False
        SUButtonBarButton8.Name = "sbbButtonBar_B08"
        SUButtonBarButton8.Picture = CType(resources.GetObject("sbbButtonBar_B08.Picture"), System.Drawing.Image)
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Exclui configurações da pesquisa"
        SUButtonBarButton8.Visible = True
        SUButtonBarButton9.AccessKey = "R"
        SUButtonBarButton9.CausesValidation = False
        SUButtonBarButton9.Default = False
        SUButtonBarButton9.Enabled = False
        SUButtonBarButton9.Name = "sbbButtonBar_B09"
        SUButtonBarButton9.Picture = CType(resources.GetObject("sbbButtonBar_B09.Picture"), System.Drawing.Image)
        SUButtonBarButton9.SeparatorAfter = False
        SUButtonBarButton9.Tag = ""
        SUButtonBarButton9.Text = "Ir para registro"
        SUButtonBarButton9.Visible = True
        '
        'frmPesquisa
        '
        Me.ClientSize = New System.Drawing.Size(984, 543)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPesquisa"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Form de Pesquisa e Totalizadores"
        Me.Controls.Add(Me.print_pnPrint)
        Me.print_pnPrint.Controls.Add(Me.print_cmdCancelPrint)
        Me.print_pnPrint.Controls.Add(Me.print_pbPrint)
        Me.print_pnPrint.Controls.Add(Me.print_lblPrintInfo)
        Me.Controls.Add(Me.fraFiltroAvancado)
        Me.fraFiltroAvancado.Controls.Add(Me.picBack)
        Me.picBack.Controls.Add(Me.picScroll)
        Me.picBack.Controls.Add(Me.VScroll)
        Me.Controls.Add(Me.fraPesquisa)
        Me.fraPesquisa.Controls.Add(Me.btnPesquisar)
        Me.fraPesquisa.Controls.Add(Me.btnPesquisaAvancada)
        Me.Controls.Add(Me.fraDetalhes)
        Me.Controls.Add(Me.trgPesquisa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.print_pnPrint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.print_pnPrint.ResumeLayout(False)
        CType(Me.print_lnPrint_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.print_lnPrint_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.print_lnPrint_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.print_lnPrint_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltroAvancado.ResumeLayout(False)
        CType(Me.picBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBack.ResumeLayout(False)
        CType(Me.picScroll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPesquisa.ResumeLayout(False)
        Me.fraDetalhes.ResumeLayout(False)
        CType(Me.trgPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgPesquisa.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ImageList As SUControls.SUImageList
    Public WithEvents fraFiltroAvancado As SUControls.SUFrame
    Public WithEvents picBack As SUControls.SUPictureBox
    Public WithEvents picScroll As SUControls.SUPictureBox
    Public WithEvents VScroll As SUControls.SUVScrollBar
    Public WithEvents fraPesquisa As SUControls.SUFrame
    Public WithEvents btnPesquisar As SUControls.SUCommandButton
    Public WithEvents btnPesquisaAvancada As SUControls.SUCheckBox
    Public WithEvents fraDetalhes As SUControls.SUFrameNoBorder
    Public WithEvents ImageList_Control As System.Windows.Forms.ImageList
    Public WithEvents trgPesquisa As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
