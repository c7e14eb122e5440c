<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOperadoraConvenioSaude
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		ObjectIsInitializing = False
    End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
      MyBase.Dispose(disposing)
    End Sub
	Private components As System.ComponentModel.IContainer
	'Wichtig für den Windows Form-Designer
	'Kann mit dem Windows Form-Designer modifiziert werden.  Verwenden Sie nicht
	'den Code-Editor zur Bearbeitung.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOperadoraConvenioSaude))
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.fraVerba = New SUControls.SUFrame()
    Me.mskcdVerbaBaseEmpresa = New SUControls.SUMask()
    Me.mskcdVerbaBaseFuncionario = New SUControls.SUMask()
    Me.mskcdVerbaDifFuncionario = New SUControls.SUMask()
    Me.mskcdVerbaBaseFaixaPart = New SUControls.SUMask()
    Me.mskcdVerbaInscricaoFunc = New SUControls.SUMask()
    Me.fraPlano = New SUControls.SUFrame()
    Me.trgPlanoSaude = New SUControls.SUGrid()
    Me.msknrANS = New SUControls.SUMask()
    Me.mskcdOperadora = New SUControls.SUMask()
    Me.msknrCNPJ = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskdsOperadora = New SUControls.SUMask()
    Me.mskdtMesAno = New SUControls.SUMask()
    Me.fraVerba.SuspendLayout()
    CType(Me.mskcdVerbaBaseEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdVerbaBaseFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdVerbaDifFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdVerbaBaseFaixaPart, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdVerbaInscricaoFunc, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraPlano.SuspendLayout()
    CType(Me.trgPlanoSaude, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.trgPlanoSaude.SuspendLayout()
    CType(Me.msknrANS, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    CType(Me.mskdsOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtMesAno, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraVerba
    '
    Me.fraVerba.BackColor = System.Drawing.SystemColors.Control
    Me.fraVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraVerba.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraVerba.Location = New System.Drawing.Point(4, 88)
    Me.fraVerba.Name = "fraVerba"
    Me.fraVerba.Size = New System.Drawing.Size(729, 137)
    Me.fraVerba.TabIndex = 5
    Me.fraVerba.Text = "Instalação das Verbas da Ficha Financeira"
    '
    'mskcdVerbaBaseEmpresa
    '
    Me.mskcdVerbaBaseEmpresa.Caption = "Verba do Valor do Plano Base da Empresa:"
    Me.mskcdVerbaBaseEmpresa.ConsiderNullAsZero = False
    Me.mskcdVerbaBaseEmpresa.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.mskcdVerbaBaseEmpresa.DescriptionLength = 35
    Me.mskcdVerbaBaseEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdVerbaBaseEmpresa.HelpButton = True
    Me.mskcdVerbaBaseEmpresa.HelpContextID = 330040
    Me.mskcdVerbaBaseEmpresa.Location = New System.Drawing.Point(68, 16)
    Me.mskcdVerbaBaseEmpresa.Mask = "0000"
    Me.mskcdVerbaBaseEmpresa.Name = "mskcdVerbaBaseEmpresa"
    Me.mskcdVerbaBaseEmpresa.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.mskcdVerbaBaseEmpresa.Size = New System.Drawing.Size(657, 19)
    Me.mskcdVerbaBaseEmpresa.TabIndex = 5
    Me.mskcdVerbaBaseEmpresa.Text = ""
    '
    'mskcdVerbaBaseFuncionario
    '
    Me.mskcdVerbaBaseFuncionario.Caption = "Verba do Valor do Plano Base do Funcionário:"
    Me.mskcdVerbaBaseFuncionario.ConsiderNullAsZero = False
    Me.mskcdVerbaBaseFuncionario.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.mskcdVerbaBaseFuncionario.DescriptionLength = 35
    Me.mskcdVerbaBaseFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdVerbaBaseFuncionario.HelpButton = True
    Me.mskcdVerbaBaseFuncionario.HelpContextID = 330040
    Me.mskcdVerbaBaseFuncionario.Location = New System.Drawing.Point(52, 40)
    Me.mskcdVerbaBaseFuncionario.Mask = "0000"
    Me.mskcdVerbaBaseFuncionario.Name = "mskcdVerbaBaseFuncionario"
    Me.mskcdVerbaBaseFuncionario.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.mskcdVerbaBaseFuncionario.Size = New System.Drawing.Size(673, 19)
    Me.mskcdVerbaBaseFuncionario.TabIndex = 6
    Me.mskcdVerbaBaseFuncionario.Text = ""
    '
    'mskcdVerbaDifFuncionario
    '
    Me.mskcdVerbaDifFuncionario.Caption = "Verba da Diferença de Plano do Funcionário:"
    Me.mskcdVerbaDifFuncionario.ConsiderNullAsZero = False
    Me.mskcdVerbaDifFuncionario.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.mskcdVerbaDifFuncionario.DescriptionLength = 35
    Me.mskcdVerbaDifFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdVerbaDifFuncionario.HelpButton = True
    Me.mskcdVerbaDifFuncionario.HelpContextID = 330040
    Me.mskcdVerbaDifFuncionario.Location = New System.Drawing.Point(56, 64)
    Me.mskcdVerbaDifFuncionario.Mask = "0000"
    Me.mskcdVerbaDifFuncionario.Name = "mskcdVerbaDifFuncionario"
    Me.mskcdVerbaDifFuncionario.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.mskcdVerbaDifFuncionario.Size = New System.Drawing.Size(669, 19)
    Me.mskcdVerbaDifFuncionario.TabIndex = 7
    Me.mskcdVerbaDifFuncionario.Text = ""
    '
    'mskcdVerbaBaseFaixaPart
    '
    Me.mskcdVerbaBaseFaixaPart.Caption = "Verba do Valor do Plano Base da Faixa de Participação:"
    Me.mskcdVerbaBaseFaixaPart.ConsiderNullAsZero = False
    Me.mskcdVerbaBaseFaixaPart.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.mskcdVerbaBaseFaixaPart.DescriptionLength = 35
    Me.mskcdVerbaBaseFaixaPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdVerbaBaseFaixaPart.HelpButton = True
    Me.mskcdVerbaBaseFaixaPart.HelpContextID = 330040
    Me.mskcdVerbaBaseFaixaPart.Location = New System.Drawing.Point(4, 88)
    Me.mskcdVerbaBaseFaixaPart.Mask = "0000"
    Me.mskcdVerbaBaseFaixaPart.Name = "mskcdVerbaBaseFaixaPart"
    Me.mskcdVerbaBaseFaixaPart.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.mskcdVerbaBaseFaixaPart.Size = New System.Drawing.Size(721, 19)
    Me.mskcdVerbaBaseFaixaPart.TabIndex = 8
    Me.mskcdVerbaBaseFaixaPart.Text = ""
    '
    'mskcdVerbaInscricaoFunc
    '
    Me.mskcdVerbaInscricaoFunc.Caption = "Verba do Valor de Inscrição do Funcionário:"
    Me.mskcdVerbaInscricaoFunc.ConsiderNullAsZero = False
    Me.mskcdVerbaInscricaoFunc.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.mskcdVerbaInscricaoFunc.DescriptionLength = 35
    Me.mskcdVerbaInscricaoFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdVerbaInscricaoFunc.HelpButton = True
    Me.mskcdVerbaInscricaoFunc.HelpContextID = 330040
    Me.mskcdVerbaInscricaoFunc.Location = New System.Drawing.Point(64, 112)
    Me.mskcdVerbaInscricaoFunc.Mask = "0000"
    Me.mskcdVerbaInscricaoFunc.Name = "mskcdVerbaInscricaoFunc"
    Me.mskcdVerbaInscricaoFunc.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.mskcdVerbaInscricaoFunc.Size = New System.Drawing.Size(661, 19)
    Me.mskcdVerbaInscricaoFunc.TabIndex = 9
    Me.mskcdVerbaInscricaoFunc.Text = ""
    '
    'fraPlano
    '
    Me.fraPlano.BackColor = System.Drawing.SystemColors.Control
    Me.fraPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraPlano.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraPlano.Location = New System.Drawing.Point(4, 224)
    Me.fraPlano.Name = "fraPlano"
    Me.fraPlano.Size = New System.Drawing.Size(729, 145)
    Me.fraPlano.TabIndex = 10
    Me.fraPlano.Text = "Plano de Saúde"
    '
    'trgPlanoSaude
    '
    Me.trgPlanoSaude.Editable = True
    Me.trgPlanoSaude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgPlanoSaude.HeaderBackColor = System.Drawing.SystemColors.Control
    Me.trgPlanoSaude.HeaderForeColor = System.Drawing.SystemColors.ControlText
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    SUGridLayout1.Columns.Add(SUGridColumn3)
    SUGridLayout1.Columns.Add(SUGridColumn4)
    SUGridLayout1.Columns.Add(SUGridColumn5)
    SUGridLayout1.Columns.Add(SUGridColumn6)
    Me.trgPlanoSaude.Layouts.Add(SUGridLayout1)
    Me.trgPlanoSaude.LineInsertType = SUControls.SUGridLineInsertType.InsertBelow
    Me.trgPlanoSaude.Location = New System.Drawing.Point(8, 16)
    Me.trgPlanoSaude.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
    Me.trgPlanoSaude.Name = "trgPlanoSaude"
    Me.trgPlanoSaude.RemoveEmptyRowOnExit = True
    Me.trgPlanoSaude.Size = New System.Drawing.Size(711, 124)
    Me.trgPlanoSaude.TabIndex = 10
    '
    'SUGridColumn1
    '
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignRightMiddle
    SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Normal
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Long
    SUGridColumn1.Editable = True
    SUGridColumn1.FetchAttributes = False
    SUGridColumn1.Field = ""
    SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.Header = "Código"
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignCenterMiddle
    SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.HelpButton = False
    SUGridColumn1.HelpContextID = 0
    SUGridColumn1.LeaveIfEmpty = True
    SUGridColumn1.LeaveIfZero = True
    SUGridColumn1.Length = 0
    SUGridColumn1.Mask = "###"
    SUGridColumn1.Required = False
    SUGridColumn1.VListType = SUControls.SUGridVListType.DataDefined
    SUGridColumn1.Visible = True
    SUGridColumn1.Width = 7
    '
    'SUGridColumn2
    '
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.AlignLeftMiddle
    SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Normal
    SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
    SUGridColumn2.Editable = True
    SUGridColumn2.FetchAttributes = False
    SUGridColumn2.Field = ""
    SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn2.Header = "Descrição"
    SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignCenterMiddle
    SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn2.HelpButton = False
    SUGridColumn2.HelpContextID = 0
    SUGridColumn2.LeaveIfEmpty = False
    SUGridColumn2.LeaveIfZero = False
    SUGridColumn2.Length = 100
    SUGridColumn2.Mask = ""
    SUGridColumn2.Required = False
    SUGridColumn2.VListType = SUControls.SUGridVListType.DataDefined
    SUGridColumn2.Visible = True
    SUGridColumn2.Width = 30
    '
    'SUGridColumn3
    '
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.AlignRightMiddle
    SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Normal
    SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Long
    SUGridColumn3.Editable = True
    SUGridColumn3.FetchAttributes = False
    SUGridColumn3.Field = ""
    SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn3.Header = "Inscrição"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.AlignCenterMiddle
    SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn3.HelpButton = False
    SUGridColumn3.HelpContextID = 0
    SUGridColumn3.LeaveIfEmpty = False
    SUGridColumn3.LeaveIfZero = False
    SUGridColumn3.Length = 0
    SUGridColumn3.Mask = "########0.00"
    SUGridColumn3.Required = False
    SUGridColumn3.VListType = SUControls.SUGridVListType.DataDefined
    SUGridColumn3.Visible = True
    SUGridColumn3.Width = 20
    '
    'SUGridColumn4
    '
    SUGridColumn4.Alignment = SUControls.SUGridAlignment.AlignRightMiddle
    SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Normal
    SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Long
    SUGridColumn4.Editable = True
    SUGridColumn4.FetchAttributes = False
    SUGridColumn4.Field = ""
    SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn4.Header = "Mensalidade"
    SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.AlignCenterMiddle
    SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn4.HelpButton = False
    SUGridColumn4.HelpContextID = 0
    SUGridColumn4.LeaveIfEmpty = False
    SUGridColumn4.LeaveIfZero = False
    SUGridColumn4.Length = 0
    SUGridColumn4.Mask = "########0.00"
    SUGridColumn4.Required = False
    SUGridColumn4.VListType = SUControls.SUGridVListType.DataDefined
    SUGridColumn4.Visible = True
    SUGridColumn4.Width = 20
    '
    'SUGridColumn5
    '
    SUGridColumn5.Alignment = SUControls.SUGridAlignment.AlignRightMiddle
    SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Normal
    SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Long
    SUGridColumn5.Editable = True
    SUGridColumn5.FetchAttributes = False
    SUGridColumn5.Field = ""
    SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn5.Header = "Participação da Empresa"
    SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.AlignCenterMiddle
    SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn5.HelpButton = True
    SUGridColumn5.HelpContextID = 0
    SUGridColumn5.LeaveIfEmpty = False
    SUGridColumn5.LeaveIfZero = False
    SUGridColumn5.Length = 0
    SUGridColumn5.Mask = "#"
    SUGridColumn5.Required = False
    SUGridVListItem1.Data = "-1"
    SUGridVListItem1.Text = ""
    SUGridVListItem2.Data = "0"
    SUGridVListItem2.Text = "Não"
    SUGridVListItem3.Data = "1"
    SUGridVListItem3.Text = "Sim"
    SUGridColumn5.VList.Add(SUGridVListItem1)
    SUGridColumn5.VList.Add(SUGridVListItem2)
    SUGridColumn5.VList.Add(SUGridVListItem3)
    SUGridColumn5.VListDefault = 2
    SUGridColumn5.VListTranslate = True
    SUGridColumn5.VListType = SUControls.SUGridVListType.UserDefined
    SUGridColumn5.Visible = True
    SUGridColumn5.Width = 20
    '
    'SUGridColumn6
    '
    SUGridColumn6.Alignment = SUControls.SUGridAlignment.AlignLeftMiddle
    SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Normal
    SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Long
    SUGridColumn6.Editable = True
    SUGridColumn6.FetchAttributes = False
    SUGridColumn6.Field = ""
    SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn6.Header = "SOS"
    SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.AlignCenterMiddle
    SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn6.HelpButton = False
    SUGridColumn6.HelpContextID = 0
    SUGridColumn6.LeaveIfEmpty = False
    SUGridColumn6.LeaveIfZero = False
    SUGridColumn6.Length = 0
    SUGridColumn6.Mask = "########0.00"
    SUGridColumn6.Required = False
    SUGridColumn6.VListType = SUControls.SUGridVListType.DataDefined
    SUGridColumn6.Visible = True
    SUGridColumn6.Width = 15
    '
    'msknrANS
    '
    Me.msknrANS.Caption = "ANS:"
    Me.msknrANS.ConsiderNullAsZero = False
    Me.msknrANS.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.msknrANS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrANS.HelpContextID = 330040
    Me.msknrANS.Location = New System.Drawing.Point(248, 64)
    Me.msknrANS.Mask = "#####-#"
    Me.msknrANS.Name = "msknrANS"
    Me.msknrANS.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.msknrANS.Size = New System.Drawing.Size(99, 19)
    Me.msknrANS.TabIndex = 3
    Me.msknrANS.Text = ""
    '
    'mskcdOperadora
    '
    Me.mskcdOperadora.Caption = "Código:"
    Me.mskcdOperadora.ConsiderNullAsZero = False
    Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdOperadora.HelpButton = True
    Me.mskcdOperadora.HelpContextID = 330010
    Me.mskcdOperadora.Location = New System.Drawing.Point(30, 41)
    Me.mskcdOperadora.MaxLength = 50
    Me.mskcdOperadora.Name = "mskcdOperadora"
    Me.mskcdOperadora.Size = New System.Drawing.Size(96, 19)
    Me.mskcdOperadora.TabIndex = 0
    Me.mskcdOperadora.Text = ""
    '
    'msknrCNPJ
    '
    Me.msknrCNPJ.Caption = "CNPJ:"
    Me.msknrCNPJ.ConsiderNullAsZero = False
    Me.msknrCNPJ.DataType = SUControls.SUMaskDataType.ONLY_NUMBER
    Me.msknrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrCNPJ.HelpContextID = 330020
    Me.msknrCNPJ.Location = New System.Drawing.Point(34, 64)
    Me.msknrCNPJ.Mask = "0"
    Me.msknrCNPJ.Name = "msknrCNPJ"
    Me.msknrCNPJ.Size = New System.Drawing.Size(162, 19)
    Me.msknrCNPJ.TabIndex = 2
    Me.msknrCNPJ.Text = ""
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
    SUButtonBarButton2.CausesValidation = False
    SUButtonBarButton2.Default = True
    SUButtonBarButton2.Enabled = False
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton2.Visible = True
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = True
    SUButtonBarButton3.Enabled = True
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = False
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Limpa"
    SUButtonBarButton3.Visible = True
    SUButtonBarButton4.AccessKey = "F"
    SUButtonBarButton4.CausesValidation = False
    SUButtonBarButton4.Default = False
    SUButtonBarButton4.Enabled = False
    SUButtonBarButton4.Name = "sbbButtonBar_B04"
    SUButtonBarButton4.Picture = CType(resources.GetObject("sbbButtonBar_B04.Picture"), System.Drawing.Image)
    SUButtonBarButton4.SeparatorAfter = False
    SUButtonBarButton4.Tag = ""
    SUButtonBarButton4.Text = "Faixa de Participação"
    SUButtonBarButton4.Visible = True
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(735, 39)
    Me.sbbButtonBar.TabIndex = 11
    '
    'mskdsOperadora
    '
    Me.mskdsOperadora.Caption = "Descrição:"
    Me.mskdsOperadora.ConsiderNullAsZero = False
    Me.mskdsOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdsOperadora.HelpContextID = 330010
    Me.mskdsOperadora.Location = New System.Drawing.Point(136, 40)
    Me.mskdsOperadora.MaxLength = 50
    Me.mskdsOperadora.Name = "mskdsOperadora"
    Me.mskdsOperadora.Size = New System.Drawing.Size(592, 19)
    Me.mskdsOperadora.TabIndex = 1
    Me.mskdsOperadora.Text = ""
    '
    'mskdtMesAno
    '
    Me.mskdtMesAno.Caption = "Mês/Ano:"
    Me.mskdtMesAno.ConsiderNullAsZero = False
    Me.mskdtMesAno.DataType = SUControls.SUMaskDataType.ONLY_DATE
    Me.mskdtMesAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtMesAno.HelpButton = True
    Me.mskdtMesAno.HelpContextID = 330040
    Me.mskdtMesAno.Location = New System.Drawing.Point(400, 64)
    Me.mskdtMesAno.Mask = "MM/YYYY"
    Me.mskdtMesAno.Name = "mskdtMesAno"
    Me.mskdtMesAno.Scrollbars = SUControls.SUMaskScrollbars.suAutomatic
    Me.mskdtMesAno.Size = New System.Drawing.Size(129, 19)
    Me.mskdtMesAno.TabIndex = 4
    Me.mskdtMesAno.Text = ""
    Me.mskdtMesAno.Version = SUControls.SUMaskButton.SUButtonCalendar
    '
    'frmOperadoraConvenioSaude
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(735, 369)
    Me.HelpContextID = 603000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(61, 116)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmOperadoraConvenioSaude"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Tag = "menuMovimentosU"
    Me.Text = "Operadora de Convênios e Planos de Saúde"
    Me.Controls.Add(Me.fraVerba)
    Me.fraVerba.Controls.Add(Me.mskcdVerbaBaseEmpresa)
    Me.fraVerba.Controls.Add(Me.mskcdVerbaBaseFuncionario)
    Me.fraVerba.Controls.Add(Me.mskcdVerbaDifFuncionario)
    Me.fraVerba.Controls.Add(Me.mskcdVerbaBaseFaixaPart)
    Me.fraVerba.Controls.Add(Me.mskcdVerbaInscricaoFunc)
    Me.Controls.Add(Me.fraPlano)
    Me.fraPlano.Controls.Add(Me.trgPlanoSaude)
    Me.Controls.Add(Me.msknrANS)
    Me.Controls.Add(Me.mskcdOperadora)
    Me.Controls.Add(Me.msknrCNPJ)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskdsOperadora)
    Me.Controls.Add(Me.mskdtMesAno)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    Me.fraVerba.ResumeLayout(False)
    CType(Me.mskcdVerbaBaseEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdVerbaBaseFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdVerbaDifFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdVerbaBaseFaixaPart, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdVerbaInscricaoFunc, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraPlano.ResumeLayout(False)
    CType(Me.trgPlanoSaude, System.ComponentModel.ISupportInitialize).EndInit()
    Me.trgPlanoSaude.ResumeLayout(False)
    CType(Me.msknrANS, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    CType(Me.mskdsOperadora, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtMesAno, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
	Public WithEvents fraVerba As SUControls.SUFrame
	Public WithEvents mskcdVerbaBaseEmpresa As SUControls.SUMask
	Public WithEvents mskcdVerbaBaseFuncionario As SUControls.SUMask
	Public WithEvents mskcdVerbaDifFuncionario As SUControls.SUMask
	Public WithEvents mskcdVerbaBaseFaixaPart As SUControls.SUMask
	Public WithEvents mskcdVerbaInscricaoFunc As SUControls.SUMask
	Public WithEvents fraPlano As SUControls.SUFrame
	Public WithEvents trgPlanoSaude As SUControls.SUGrid
	Public WithEvents msknrANS As SUControls.SUMask
	Public WithEvents mskcdOperadora As SUControls.SUMask
	Public WithEvents msknrCNPJ As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents mskdsOperadora As SUControls.SUMask
	Public WithEvents mskdtMesAno As SUControls.SUMask
#End Region 
End Class
