<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoCadastro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvaliacaoCadastro))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdCola = New SUControls.SUCommandButton()
        Me.cmdCopia = New SUControls.SUCommandButton()
        Me.msknrDivisorPontos = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgFator = New SUControls.SUGrid()
        Me.mskdsAvaliacao = New SUControls.SUMask()
        Me.mskcdAvaliacao = New SUControls.SUMask()
        Me.trgQuestao = New SUControls.SUGrid()
        Me.trgAlternativa = New SUControls.SUGrid()
        Me.mskSequencia = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.msknrDivisorPontos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgFator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFator.SuspendLayout()
        CType(Me.mskdsAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgQuestao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgQuestao.SuspendLayout()
        CType(Me.trgAlternativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgAlternativa.SuspendLayout()
        CType(Me.mskSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCola
        '
        Me.cmdCola.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCola.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCola.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCola.Location = New System.Drawing.Point(728, 240)
        Me.cmdCola.Name = "cmdCola"
        Me.cmdCola.Size = New System.Drawing.Size(54, 25)
        Me.cmdCola.TabIndex = 12
        Me.cmdCola.Text = "Cola"
        '
        'cmdCopia
        '
        Me.cmdCopia.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopia.Location = New System.Drawing.Point(672, 240)
        Me.cmdCopia.Name = "cmdCopia"
        Me.cmdCopia.Size = New System.Drawing.Size(54, 25)
        Me.cmdCopia.TabIndex = 11
        Me.cmdCopia.Text = "Copia"
        '
        'msknrDivisorPontos
        '
        Me.msknrDivisorPontos.Alignment = SUControls.SUMaskAlignment.TextRight
        Me.msknrDivisorPontos.Caption = "Divisor:"
        Me.msknrDivisorPontos.ConsiderNullAsZero = False
        Me.msknrDivisorPontos.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrDivisorPontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDivisorPontos.Location = New System.Drawing.Point(25, 412)
        Me.msknrDivisorPontos.Mask = "###0,00"
        Me.msknrDivisorPontos.Name = "msknrDivisorPontos"
        Me.msknrDivisorPontos.Size = New System.Drawing.Size(100, 19)
        Me.msknrDivisorPontos.TabIndex = 10
        Me.msknrDivisorPontos.Text = ""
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(787, 39)
        Me.sbbButtonBar.TabIndex = 2
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Copia"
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
        'trgFator
        '
        Me.trgFator.Editable = True
        Me.trgFator.ExitMode = SUControls.SUGridSelectionExitMode.DownArrow
        Me.trgFator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFator.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFator.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFator.InactiveBackColor = System.Drawing.SystemColors.ScrollBar
        Me.trgFator.Layouts.Add(SUGridLayout1)
        Me.trgFator.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgFator.Location = New System.Drawing.Point(0, 73)
        Me.trgFator.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgFator.Name = "trgFator"
        Me.trgFator.RemoveEmptyRowOnExit = True
        Me.trgFator.Size = New System.Drawing.Size(783, 70)
        Me.trgFator.TabIndex = 3
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = "cdFator"
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 6
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = "dsFator"
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 650
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 110
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = "nrPesoFator"
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Peso"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###0.0000"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 6
        '
        'mskdsAvaliacao
        '
        Me.mskdsAvaliacao.ConsiderNullAsZero = False
        Me.mskdsAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsAvaliacao.Location = New System.Drawing.Point(144, 40)
        Me.mskdsAvaliacao.MaxLength = 50
        Me.mskdsAvaliacao.Name = "mskdsAvaliacao"
        Me.mskdsAvaliacao.Required = True
        Me.mskdsAvaliacao.Size = New System.Drawing.Size(589, 19)
        Me.mskdsAvaliacao.TabIndex = 1
        Me.mskdsAvaliacao.Text = ""
        '
        'mskcdAvaliacao
        '
        Me.mskcdAvaliacao.Alignment = SUControls.SUMaskAlignment.TextRight
        Me.mskcdAvaliacao.Caption = "Avaliação:"
        Me.mskcdAvaliacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAvaliacao.HelpButton = True
        Me.mskcdAvaliacao.Location = New System.Drawing.Point(14, 39)
        Me.mskcdAvaliacao.Mask = "####"
        Me.mskcdAvaliacao.Name = "mskcdAvaliacao"
        Me.mskcdAvaliacao.Size = New System.Drawing.Size(122, 20)
        Me.mskcdAvaliacao.TabIndex = 0
        Me.mskcdAvaliacao.Text = ""
        '
        'trgQuestao
        '
        Me.trgQuestao.Editable = True
        Me.trgQuestao.ExitMode = SUControls.SUGridSelectionExitMode.DownArrow
        Me.trgQuestao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgQuestao.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgQuestao.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgQuestao.InactiveBackColor = System.Drawing.SystemColors.ScrollBar
        Me.trgQuestao.Layouts.Add(SUGridLayout2)
        Me.trgQuestao.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgQuestao.Location = New System.Drawing.Point(1, 162)
        Me.trgQuestao.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRow
        Me.trgQuestao.Name = "trgQuestao"
        Me.trgQuestao.RemoveEmptyRowOnExit = True
        Me.trgQuestao.Size = New System.Drawing.Size(782, 70)
        Me.trgQuestao.TabIndex = 4
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = "cdQuestao"
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "Código"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 6
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = "dsQuestao"
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 600
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 110
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = "nrPesoQuestao"
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "Peso"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###0.0000"
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 6
        '
        'trgAlternativa
        '
        Me.trgAlternativa.Editable = True
        Me.trgAlternativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAlternativa.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgAlternativa.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgAlternativa.InactiveBackColor = System.Drawing.SystemColors.ScrollBar
        Me.trgAlternativa.Layouts.Add(SUGridLayout3)
        Me.trgAlternativa.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgAlternativa.Location = New System.Drawing.Point(1, 272)
        Me.trgAlternativa.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedRow
        Me.trgAlternativa.Name = "trgAlternativa"
        Me.trgAlternativa.RemoveEmptyRowOnExit = True
        Me.trgAlternativa.Size = New System.Drawing.Size(783, 106)
        Me.trgAlternativa.TabIndex = 5
        SUGridLayout3.Columns.Add(SUGridColumn7)
        SUGridLayout3.Columns.Add(SUGridColumn8)
        SUGridLayout3.Columns.Add(SUGridColumn9)
        SUGridLayout3.Columns.Add(SUGridColumn10)
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn7.Editable = True
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = "cdAlternativa"
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.Header = "Código"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 6
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn8.Editable = True
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = "dsAlternativa"
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = False
        SUGridColumn8.LeaveIfZero = False
        SUGridColumn8.Length = 650
        SUGridColumn8.Mask = ""
        SUGridColumn8.Required = False
        SUGridColumn8.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 95
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn9.Editable = True
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = "dsTraduz"
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.Header = "Digitação"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = False
        SUGridColumn9.LeaveIfZero = False
        SUGridColumn9.Length = 10
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Required = False
        SUGridColumn9.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 15
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn10.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn10.Editable = True
        SUGridColumn10.FetchAttributes = False
        SUGridColumn10.Field = "nrPesoAlternativa"
        SUGridColumn10.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn10.Header = "Peso"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn10.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn10.HelpButton = False
        SUGridColumn10.HelpContextID = 0
        SUGridColumn10.LeaveIfEmpty = False
        SUGridColumn10.LeaveIfZero = False
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "###0.0000"
        SUGridColumn10.Required = False
        SUGridColumn10.VListType = SUControls.SUGridVListType.ListPair
        SUGridColumn10.Visible = True
        SUGridColumn10.Width = 6
        '
        'mskSequencia
        '
        Me.mskSequencia.Alignment = SUControls.SUMaskAlignment.TextRight
        Me.mskSequencia.Caption = "Documento:"
        Me.mskSequencia.ConsiderNullAsZero = False
        Me.mskSequencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSequencia.DescriptionLength = 50
        Me.mskSequencia.Enabled = False
        Me.mskSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequencia.HelpButton = True
        Me.mskSequencia.Location = New System.Drawing.Point(2, 390)
        Me.mskSequencia.Mask = "0"
        Me.mskSequencia.Name = "mskSequencia"
        Me.mskSequencia.Scrollbars = SUControls.SUMaskScrollbars.Default
        Me.mskSequencia.Size = New System.Drawing.Size(660, 20)
        Me.mskSequencia.TabIndex = 9
        Me.mskSequencia.Text = ""
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(335, 244)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Alternativas:"
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(335, 146)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Questões:"
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(334, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 14)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Fatores:"
        '
        'frmAvaliacaoCadastro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(787, 433)
        Me.HelpContextID = 425000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(140, 274)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmAvaliacaoCadastro"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Cadastro da Avaliação"
        Me.Controls.Add(Me.cmdCola)
        Me.Controls.Add(Me.cmdCopia)
        Me.Controls.Add(Me.msknrDivisorPontos)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFator)
        Me.Controls.Add(Me.mskdsAvaliacao)
        Me.Controls.Add(Me.mskcdAvaliacao)
        Me.Controls.Add(Me.trgQuestao)
        Me.Controls.Add(Me.trgAlternativa)
        Me.Controls.Add(Me.mskSequencia)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.msknrDivisorPontos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgFator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFator.ResumeLayout(False)
        CType(Me.mskdsAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgQuestao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgQuestao.ResumeLayout(False)
        CType(Me.trgAlternativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgAlternativa.ResumeLayout(False)
        CType(Me.mskSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdCola As SUControls.SUCommandButton
    Public WithEvents cmdCopia As SUControls.SUCommandButton
    Public WithEvents msknrDivisorPontos As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFator As SUControls.SUGrid
    Public WithEvents mskdsAvaliacao As SUControls.SUMask
    Public WithEvents mskcdAvaliacao As SUControls.SUMask
    Public WithEvents trgQuestao As SUControls.SUGrid
    Public WithEvents trgAlternativa As SUControls.SUGrid
    Public WithEvents mskSequencia As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
