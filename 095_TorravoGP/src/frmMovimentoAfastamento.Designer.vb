<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoAfastamento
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

    'OBSERVAÇÃO: o procedimento abaixo é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoAfastamento))
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgMovimento = New SUControls.SUGrid
        Me.chkAfastVencidos = New SUControls.SUCheckBox
        Me.Panel3D1 = New SUControls.SUPictureBox
        Me.Label6 = New SUControls.SULabel
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.frmImprime = New SUControls.SUFrame
        Me.txtdsTexto = New SUControls.SUMask
        Me.mskcdTexto = New SUControls.SUMask
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmImprime.SuspendLayout()
        CType(Me.txtdsTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Afast."
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "##"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.ToolTipType = SUControls.SUGridToolTipType.ToolTipType_Cell
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 6.0!
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 27.0!
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Data Início"
        SuGridColumn3.Length = 10
        SuGridColumn3.Mask = "DD/MM/YYYY"
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 14.0!
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Num. Dias"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "####"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 10.0!
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Data Fim"
        SuGridColumn5.Length = 10
        SuGridColumn5.Mask = "DD/MM/YYYY"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 13.0!
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn6.Header = "Cedido"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 10.0!
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "CID"
        SuGridColumn7.Length = 10
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 14.0!
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Ato Legal"
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridColumn8.VList.Add(SuGridVListItem1)
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = 16
        SuGridColumn8.VListTranslate = True
        SuGridColumn8.Width = 8.0!
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 7.0!
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Participa SEFIP"
        SuGridColumn10.Mask = "&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem2.Data = "0"
        SuGridVListItem2.Text = "Não"
        SuGridVListItem3.Data = "-1"
        SuGridVListItem3.Text = "Sim"
        SuGridColumn10.VList.Add(SuGridVListItem2)
        SuGridColumn10.VList.Add(SuGridVListItem3)
        SuGridColumn10.VListStyle = CType(49, Short)
        SuGridColumn10.VListTranslate = True
        SuGridColumn10.VListType = SUControls.SUGridVListType.VListHotList
        SuGridColumn10.VListValidate = True
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Gerou Benefício"
        SuGridColumn11.Mask = "&&&&&"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem4.Data = "0"
        SuGridVListItem4.Text = "Não"
        SuGridVListItem5.Data = "-1"
        SuGridVListItem5.Text = "Sim"
        SuGridColumn11.VList.Add(SuGridVListItem4)
        SuGridColumn11.VList.Add(SuGridVListItem5)
        SuGridColumn11.VListStyle = 17
        SuGridColumn11.VListTranslate = True
        SuGridColumn11.VListType = SUControls.SUGridVListType.VListHotList
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn12.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "Cód.Benefício"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn12.HelpButton = True
        SuGridColumn12.Length = 0
        SuGridColumn12.Mask = "###"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn13.Header = "Desc.Benefício"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn13.Length = 0
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 30.0!
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Nr. Benefício"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.AlignRightCenter
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "##########"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Header = "Observações"
        SuGridColumn15.Mask = "&&&&&"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn15.ToolTipType = SUControls.SUGridToolTipType.ToolTipType_Cell
        SuGridVListItem6.Data = " "
        SuGridVListItem6.Picture = CType(resources.GetObject("SuGridVListItem6.Picture"), System.Drawing.Image)
        SuGridVListItem6.Text = ""
        SuGridColumn15.VList.Add(SuGridVListItem6)
        SuGridColumn15.VListDefault = 1
        SuGridColumn15.VListStyle = 16
        SuGridColumn15.VListTranslate = True
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Editable = True
        SuGridColumn16.Header = "Tipo Acidente de Trânsito"
        SuGridColumn16.Mask = "&&&&&"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem7.Data = " "
        SuGridVListItem7.Text = ""
        SuGridColumn16.VList.Add(SuGridVListItem7)
        SuGridColumn16.VListStyle = 17
        SuGridColumn16.VListTranslate = True
        SuGridColumn16.VListType = SUControls.SUGridVListType.VListHotList
        SuGridColumn16.Width = 25.0!
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Editable = True
        SuGridColumn17.Header = "Emissor"
        SuGridColumn17.Length = 60
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.Width = 78.0!
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Editable = True
        SuGridColumn18.Header = "Orgão de Classe"
        SuGridColumn18.Mask = "&&&&&"
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem8.Data = " "
        SuGridVListItem8.Text = ""
        SuGridColumn18.VList.Add(SuGridVListItem8)
        SuGridColumn18.VListStyle = 17
        SuGridColumn18.VListTranslate = True
        SuGridColumn18.VListType = SUControls.SUGridVListType.VListHotList
        SuGridColumn18.Width = 38.0!
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Número de Inscrição no Orgão de Classe"
        SuGridColumn19.Length = 14
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 38.0!
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "U.F."
        SuGridColumn20.Length = 2
        SuGridColumn20.Mask = "&&"
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn20.ToolTipType = SUControls.SUGridToolTipType.ToolTipType_Cell
        SuGridColumn20.VListStyle = 0
        SuGridColumn20.Width = 10.0!
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Ônus da Remuneração"
        SuGridColumn21.Length = 0
        SuGridColumn21.Required = True
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn21.ToolTipType = SUControls.SUGridToolTipType.ToolTipType_Cell
        SuGridVListItem9.Data = " "
        SuGridVListItem9.Text = ""
        SuGridColumn21.VList.Add(SuGridVListItem9)
        SuGridColumn21.VListStyle = 16
        SuGridColumn21.VListTranslate = True
        SuGridColumn21.Width = 20.0!
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn22.Editable = True
        SuGridColumn22.Header = "Data Prevista Retorno"
        SuGridColumn22.Length = 10
        SuGridColumn22.Mask = "DD/MM/YYYY"
        SuGridColumn22.Required = True
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn22.Visible = False
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 22.0!
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Tipo de Processo"
        SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem10.Data = " "
        SuGridVListItem10.Text = " "
        SuGridVListItem11.Data = " "
        SuGridVListItem11.Text = "Novo"
        SuGridVListItem12.Data = " "
        SuGridVListItem12.Text = ""
        SuGridColumn23.VList.Add(SuGridVListItem10)
        SuGridColumn23.VList.Add(SuGridVListItem11)
        SuGridColumn23.VList.Add(SuGridVListItem12)
        SuGridColumn23.VListDefault = 1
        SuGridColumn23.VListStyle = 1
        SuGridColumn23.VListType = SUControls.SUGridVListType.VListHotList
        SuGridColumn23.Width = 31.0!
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Alignment = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn24.Editable = True
        SuGridColumn24.Header = "Número do Processo"
        SuGridColumn24.HeaderAlign = SUControls.SUGridAlignment.AlignLeftCenter
        SuGridColumn24.HelpButton = True
        SuGridColumn24.Length = 22
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem13.Data = " "
        SuGridVListItem13.Text = ""
        SuGridColumn24.VList.Add(SuGridVListItem13)
        SuGridColumn24.VListDefault = 1
        SuGridColumn24.VListStyle = 0
        SuGridColumn24.Width = 22.0!
        SuGridColumn24.ZeroIsValid = False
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
        SuGridLayout1.Columns.Add(SuGridColumn21)
        SuGridLayout1.Columns.Add(SuGridColumn22)
        SuGridLayout1.Columns.Add(SuGridColumn23)
        SuGridLayout1.Columns.Add(SuGridColumn24)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.FollowLine
        Me.trgMovimento.Location = New System.Drawing.Point(7, 88)
        Me.trgMovimento.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowRaiseCell
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(845, 178)
        Me.trgMovimento.TabIndex = 4
        '
        'chkAfastVencidos
        '
        Me.chkAfastVencidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastVencidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastVencidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastVencidos.Location = New System.Drawing.Point(348, 64)
        Me.chkAfastVencidos.Name = "chkAfastVencidos"
        Me.chkAfastVencidos.Size = New System.Drawing.Size(207, 18)
        Me.chkAfastVencidos.TabIndex = 3
        Me.chkAfastVencidos.Text = "&Mostrar Afastamentos Vencidos"
        Me.chkAfastVencidos.UseVisualStyleBackColor = False
        '
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1.Controls.Add(Me.Label6)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.Location = New System.Drawing.Point(54, 295)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(429, 35)
        Me.Panel3D1.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(10, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(411, 33)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Os dias que correrem por conta da empresa não devem ser incluídos no período de A" & _
            "fastamento"
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(304, 59)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 11
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Int
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(220, 59)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(72, 38)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(432, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(64, 59)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(858, 39)
        Me.sbbButtonBar.TabIndex = 18
        '
        'frmImprime
        '
        Me.frmImprime.BackColor = System.Drawing.SystemColors.Control
        Me.frmImprime.Controls.Add(Me.txtdsTexto)
        Me.frmImprime.Controls.Add(Me.mskcdTexto)
        Me.frmImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmImprime.Location = New System.Drawing.Point(288, 75)
        Me.frmImprime.Name = "frmImprime"
        Me.frmImprime.Size = New System.Drawing.Size(557, 185)
        Me.frmImprime.TabIndex = 20
        Me.frmImprime.TabStop = False
        Me.frmImprime.Visible = False
        '
        'txtdsTexto
        '
        Me.txtdsTexto.ConsiderNullAsZero = False
        Me.txtdsTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTexto.KeyPreview = True
        Me.txtdsTexto.Location = New System.Drawing.Point(4, 38)
        Me.txtdsTexto.MaxLength = 32000
        Me.txtdsTexto.MultiLine = True
        Me.txtdsTexto.Name = "txtdsTexto"
        Me.txtdsTexto.Size = New System.Drawing.Size(537, 141)
        Me.txtdsTexto.TabIndex = 6
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Caption = "Texto:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdTexto.DescriptionLength = 30
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.KeyPreview = True
        Me.mskcdTexto.Location = New System.Drawing.Point(48, 14)
        Me.mskcdTexto.Mask = "##"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTexto.Size = New System.Drawing.Size(440, 20)
        Me.mskcdTexto.TabIndex = 7
        '
        'frmMovimentoAfastamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(858, 272)
        Me.Controls.Add(Me.frmImprime)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.chkAfastVencidos)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(338, 313)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoAfastamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosF"
        Me.Text = "Movimento Afastamento"
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmImprime.ResumeLayout(False)
        CType(Me.txtdsTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents chkAfastVencidos As SUControls.SUCheckBox
    Public WithEvents Panel3D1 As SUControls.SUPictureBox
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents frmImprime As SUControls.SUFrame
    Public WithEvents txtdsTexto As SUControls.SUMask
    Public WithEvents mskcdTexto As SUControls.SUMask

End Class
