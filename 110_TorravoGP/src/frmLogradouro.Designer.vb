Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogradouro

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogradouro))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoLogradouro = New SUControls.SUFocusButton()
        Me.cmdLogradouroAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoLogradouro = New SUControls.SUFocusButton()
        Me.cmdPrimeiroLogradouro = New SUControls.SUFocusButton()
        Me.mskCdPais = New SUControls.SUMask()
        Me.txtCdSgUF = New SUControls.SUMask()
        Me.mskCdMunicipio = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgPosicaoLogradouro = New SUControls.SUGrid()
        Me.txtnaLogradouro = New SUControls.SUMask()
        Me.mskcdLogradouro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmLogradouro = New SUControls.SUMask()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdSgUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgPosicaoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgPosicaoLogradouro.SuspendLayout()
        CType(Me.txtnaLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtnmLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoLogradouro
        '
        Me.cmdUltimoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoLogradouro.Location = New System.Drawing.Point(252, 111)
        Me.cmdUltimoLogradouro.Name = "cmdUltimoLogradouro"
        Me.cmdUltimoLogradouro.Picture = CType(resources.GetObject("cmdUltimoLogradouro.Picture"), System.Drawing.Image)
        Me.cmdUltimoLogradouro.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoLogradouro.TabIndex = 7
        Me.cmdUltimoLogradouro.TabStop = False
        '
        'cmdLogradouroAnterior
        '
        Me.cmdLogradouroAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogradouroAnterior.Location = New System.Drawing.Point(220, 111)
        Me.cmdLogradouroAnterior.Name = "cmdLogradouroAnterior"
        Me.cmdLogradouroAnterior.Picture = CType(resources.GetObject("cmdLogradouroAnterior.Picture"), System.Drawing.Image)
        Me.cmdLogradouroAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdLogradouroAnterior.TabIndex = 8
        Me.cmdLogradouroAnterior.TabStop = False
        '
        'cmdProximoLogradouro
        '
        Me.cmdProximoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoLogradouro.Location = New System.Drawing.Point(237, 111)
        Me.cmdProximoLogradouro.Name = "cmdProximoLogradouro"
        Me.cmdProximoLogradouro.Picture = CType(resources.GetObject("cmdProximoLogradouro.Picture"), System.Drawing.Image)
        Me.cmdProximoLogradouro.Size = New System.Drawing.Size(16, 19)
        Me.cmdProximoLogradouro.TabIndex = 9
        Me.cmdProximoLogradouro.TabStop = False
        '
        'cmdPrimeiroLogradouro
        '
        Me.cmdPrimeiroLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroLogradouro.Location = New System.Drawing.Point(207, 111)
        Me.cmdPrimeiroLogradouro.Name = "cmdPrimeiroLogradouro"
        Me.cmdPrimeiroLogradouro.Picture = CType(resources.GetObject("cmdPrimeiroLogradouro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroLogradouro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroLogradouro.TabIndex = 10
        Me.cmdPrimeiroLogradouro.TabStop = False
        '
        'mskCdPais
        '
        Me.mskCdPais.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdPais.Caption = "País:"
        Me.mskCdPais.ConsiderNullAsZero = False
        Me.mskCdPais.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdPais.DescriptionLength = 35
        Me.mskCdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPais.HelpButton = True
        Me.mskCdPais.Location = New System.Drawing.Point(97, 39)
        Me.mskCdPais.Mask = "###0"
        Me.mskCdPais.Name = "mskCdPais"
        Me.mskCdPais.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdPais.Size = New System.Drawing.Size(491, 19)
        Me.mskCdPais.TabIndex = 0
        Me.mskCdPais.Text = ""
        '
        'txtCdSgUF
        '
        Me.txtCdSgUF.Caption = "UF:"
        Me.txtCdSgUF.ConsiderNullAsZero = False
        Me.txtCdSgUF.DescriptionLength = 30
        Me.txtCdSgUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdSgUF.HelpButton = True
        Me.txtCdSgUF.Location = New System.Drawing.Point(105, 63)
        Me.txtCdSgUF.MaxLength = 2
        Me.txtCdSgUF.Name = "txtCdSgUF"
        Me.txtCdSgUF.Size = New System.Drawing.Size(429, 19)
        Me.txtCdSgUF.TabIndex = 1
        Me.txtCdSgUF.Text = ""
        '
        'mskCdMunicipio
        '
        Me.mskCdMunicipio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdMunicipio.Caption = "Município:"
        Me.mskCdMunicipio.ConsiderNullAsZero = False
        Me.mskCdMunicipio.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdMunicipio.DescriptionLength = 30
        Me.mskCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMunicipio.HelpButton = True
        Me.mskCdMunicipio.Location = New System.Drawing.Point(72, 87)
        Me.mskCdMunicipio.Mask = "####0"
        Me.mskCdMunicipio.Name = "mskCdMunicipio"
        Me.mskCdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskCdMunicipio.Size = New System.Drawing.Size(463, 19)
        Me.mskCdMunicipio.TabIndex = 2
        Me.mskCdMunicipio.Text = ""
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 183)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(617, 169)
        Me.Frame3D1.TabIndex = 6
        Me.Frame3D1.Text = "Posição do Logradouro"
        '
        'trgPosicaoLogradouro
        '
        Me.trgPosicaoLogradouro.Editable = True
        Me.trgPosicaoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPosicaoLogradouro.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgPosicaoLogradouro.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgPosicaoLogradouro.Layouts.Add(SUGridLayout1)
        Me.trgPosicaoLogradouro.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
        Me.trgPosicaoLogradouro.Location = New System.Drawing.Point(9, 16)
        Me.trgPosicaoLogradouro.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgPosicaoLogradouro.Name = "trgPosicaoLogradouro"
        Me.trgPosicaoLogradouro.RemoveEmptyRowOnExit = True
        Me.trgPosicaoLogradouro.Size = New System.Drawing.Size(601, 142)
        Me.trgPosicaoLogradouro.TabIndex = 6
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VList.Add(SUGridVListItem6)
        SUGridColumn5.VList.Add(SUGridVListItem7)
        SUGridColumn6.VList.Add(SUGridVListItem8)
        SUGridColumn6.VList.Add(SUGridVListItem9)
        SUGridColumn7.VList.Add(SUGridVListItem10)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Seq."
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = False
        SUGridColumn1.Width = 5
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Bairro"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 13000
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "###0"
        SUGridColumn2.Required = True
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 8
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Nome"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 20
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 20
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "CEP"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 13000
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "00000-000"
        SUGridColumn4.Required = True
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 11
        SUGridVListItem5.Data = "N"
        SUGridVListItem5.Text = "N"
        SUGridVListItem6.Data = "O"
        SUGridVListItem6.Text = "O"
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Segmento do Logradouro"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 13000
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 20
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = False
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.None
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 22
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "A"
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.Header = "Tipo de Logr."
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 13000
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###0"
        SUGridColumn6.Required = True
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListType = SUControls.SUGridVListType.None
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 13
        SUGridVListItem8.Data = "N"
        SUGridVListItem8.Text = "N"
        SUGridVListItem9.Data = "O"
        SUGridVListItem9.Text = "O"
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn7.Editable = False
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.Header = "Descrição"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 11
        SUGridColumn7.Mask = ""
        SUGridColumn7.Required = False
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListType = SUControls.SUGridVListType.None
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 11
        SUGridVListItem10.Data = "A"
        SUGridVListItem10.Text = "A"
        '
        'txtnaLogradouro
        '
        Me.txtnaLogradouro.Caption = "Descrição Abreviada:"
        Me.txtnaLogradouro.ConsiderNullAsZero = False
        Me.txtnaLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnaLogradouro.Location = New System.Drawing.Point(20, 159)
        Me.txtnaLogradouro.MaxLength = 30
        Me.txtnaLogradouro.Name = "txtnaLogradouro"
        Me.txtnaLogradouro.Size = New System.Drawing.Size(362, 19)
        Me.txtnaLogradouro.TabIndex = 5
        Me.txtnaLogradouro.Text = ""
        '
        'mskcdLogradouro
        '
        Me.mskcdLogradouro.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdLogradouro.Caption = "Código do Logradouro:"
        Me.mskcdLogradouro.ConsiderNullAsZero = False
        Me.mskcdLogradouro.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLogradouro.HelpButton = True
        Me.mskcdLogradouro.Location = New System.Drawing.Point(16, 111)
        Me.mskcdLogradouro.Mask = "#####0"
        Me.mskcdLogradouro.Name = "mskcdLogradouro"
        Me.mskcdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdLogradouro.Size = New System.Drawing.Size(189, 19)
        Me.mskcdLogradouro.TabIndex = 3
        Me.mskcdLogradouro.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(631, 39)
        Me.sbbButtonBar.TabIndex = 11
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
        '
        'txtnmLogradouro
        '
        Me.txtnmLogradouro.Caption = "Descrição:"
        Me.txtnmLogradouro.ConsiderNullAsZero = False
        Me.txtnmLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmLogradouro.Location = New System.Drawing.Point(72, 135)
        Me.txtnmLogradouro.MaxLength = 50
        Me.txtnmLogradouro.Name = "txtnmLogradouro"
        Me.txtnmLogradouro.Size = New System.Drawing.Size(470, 19)
        Me.txtnmLogradouro.TabIndex = 4
        Me.txtnmLogradouro.Text = ""
        '
        'frmLogradouro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(631, 356)
        Me.HelpContextID = 13000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(214, 399)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmLogradouro"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Logradouro"
        Me.Controls.Add(Me.cmdUltimoLogradouro)
        Me.Controls.Add(Me.cmdLogradouroAnterior)
        Me.Controls.Add(Me.cmdProximoLogradouro)
        Me.Controls.Add(Me.cmdPrimeiroLogradouro)
        Me.Controls.Add(Me.mskCdPais)
        Me.Controls.Add(Me.txtCdSgUF)
        Me.Controls.Add(Me.mskCdMunicipio)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.trgPosicaoLogradouro)
        Me.Controls.Add(Me.txtnaLogradouro)
        Me.Controls.Add(Me.mskcdLogradouro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnmLogradouro)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdSgUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgPosicaoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgPosicaoLogradouro.ResumeLayout(False)
        CType(Me.txtnaLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtnmLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdUltimoLogradouro As SUControls.SUFocusButton
    Public WithEvents cmdLogradouroAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoLogradouro As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroLogradouro As SUControls.SUFocusButton
    Public WithEvents mskCdPais As SUControls.SUMask
    Public WithEvents txtCdSgUF As SUControls.SUMask
    Public WithEvents mskCdMunicipio As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgPosicaoLogradouro As SUControls.SUGrid
    Public WithEvents txtnaLogradouro As SUControls.SUMask
    Public WithEvents mskcdLogradouro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtnmLogradouro As SUControls.SUMask
End Class
