<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransferenciaFilial
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frameInicioValidade = New SUControls.SUFrame()
        Me.chkAssumirTranferenciaCargo = New SUControls.SUCheckBox()
        Me.chkAssumirTranferenciaNivel = New SUControls.SUCheckBox()
        Me.chkAssumirTranferenciaFaixa = New SUControls.SUCheckBox()
        Me.chkAssumirTranferenciaSalario = New SUControls.SUCheckBox()
        Me.trgLotacao = New SUControls.SUGrid()
        Me.FraOrigem = New SUControls.SUFrame()
        Me.FraDestino = New SUControls.SUFrame()
        Me.TrgMatricula = New SUControls.SUGrid()
        Me.MskCdAdmissao = New SUControls.SUMask()
        Me.MskCdRescisao = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.optFilial = New SUControls.SUOptionButton()
        Me.OptMatricula = New SUControls.SUOptionButton()
        Me.TrgFilial = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LblDsAdmissao = New SUControls.SULabel()
        Me.LblDsRescisao = New SUControls.SULabel()
        Me.frameInicioValidade.SuspendLayout()
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.TrgFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameInicioValidade
        '
        Me.frameInicioValidade.BackColor = System.Drawing.SystemColors.Control
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaCargo)
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaNivel)
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaFaixa)
        Me.frameInicioValidade.Controls.Add(Me.chkAssumirTranferenciaSalario)
        Me.frameInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameInicioValidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameInicioValidade.Location = New System.Drawing.Point(88, 156)
        Me.frameInicioValidade.Name = "frameInicioValidade"
        Me.frameInicioValidade.Size = New System.Drawing.Size(426, 53)
        Me.frameInicioValidade.TabIndex = 6
        Me.frameInicioValidade.TabStop = False
        Me.frameInicioValidade.Text = "Assumir a data de transferência como data de início de validade para: "
        '
        'chkAssumirTranferenciaCargo
        '
        Me.chkAssumirTranferenciaCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaCargo.HelpContextID = 190031
        Me.chkAssumirTranferenciaCargo.Location = New System.Drawing.Point(20, 16)
        Me.chkAssumirTranferenciaCargo.Name = "chkAssumirTranferenciaCargo"
        Me.chkAssumirTranferenciaCargo.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaCargo.TabIndex = 7
        Me.chkAssumirTranferenciaCargo.Text = "&Cargo"
        Me.chkAssumirTranferenciaCargo.UseVisualStyleBackColor = False
        '
        'chkAssumirTranferenciaNivel
        '
        Me.chkAssumirTranferenciaNivel.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaNivel.HelpContextID = 190032
        Me.chkAssumirTranferenciaNivel.Location = New System.Drawing.Point(20, 32)
        Me.chkAssumirTranferenciaNivel.Name = "chkAssumirTranferenciaNivel"
        Me.chkAssumirTranferenciaNivel.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaNivel.TabIndex = 9
        Me.chkAssumirTranferenciaNivel.Text = "&Nível"
        Me.chkAssumirTranferenciaNivel.UseVisualStyleBackColor = False
        '
        'chkAssumirTranferenciaFaixa
        '
        Me.chkAssumirTranferenciaFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaFaixa.HelpContextID = 190033
        Me.chkAssumirTranferenciaFaixa.Location = New System.Drawing.Point(224, 16)
        Me.chkAssumirTranferenciaFaixa.Name = "chkAssumirTranferenciaFaixa"
        Me.chkAssumirTranferenciaFaixa.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaFaixa.TabIndex = 8
        Me.chkAssumirTranferenciaFaixa.Text = "Fai&xa"
        Me.chkAssumirTranferenciaFaixa.UseVisualStyleBackColor = False
        '
        'chkAssumirTranferenciaSalario
        '
        Me.chkAssumirTranferenciaSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkAssumirTranferenciaSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssumirTranferenciaSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAssumirTranferenciaSalario.HelpContextID = 190034
        Me.chkAssumirTranferenciaSalario.Location = New System.Drawing.Point(224, 32)
        Me.chkAssumirTranferenciaSalario.Name = "chkAssumirTranferenciaSalario"
        Me.chkAssumirTranferenciaSalario.Size = New System.Drawing.Size(197, 18)
        Me.chkAssumirTranferenciaSalario.TabIndex = 11
        Me.chkAssumirTranferenciaSalario.Text = "&Salário"
        Me.chkAssumirTranferenciaSalario.UseVisualStyleBackColor = False
        '
        'trgLotacao
        '
        Me.trgLotacao.AutoRedraw = True
        Me.trgLotacao.Editable = True
        Me.trgLotacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLotacao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Lotação"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 30
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn1.Width = 22
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn2.Width = 29
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Filial"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "N"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn3.Width = 7
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn4.Width = 25
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Local"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "N"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        SUGridColumn5.VList.Add(SUGridVListItem6)
        SUGridColumn5.VList.Add(SUGridVListItem7)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn5.Width = 8
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 20
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn6.Width = 30
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgLotacao.Layouts.Add(SUGridLayout1)
        Me.trgLotacao.LineInsertType = SUControls.SUGridLineInsertType.stNewLine
        Me.trgLotacao.Location = New System.Drawing.Point(8, 276)
        Me.trgLotacao.Name = "trgLotacao"
        Me.trgLotacao.RemoveEmptyRowOnExit = True
        Me.trgLotacao.Size = New System.Drawing.Size(621, 142)
        Me.trgLotacao.TabIndex = 13
        '
        'FraOrigem
        '
        Me.FraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.FraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraOrigem.Location = New System.Drawing.Point(8, 211)
        Me.FraOrigem.Name = "FraOrigem"
        Me.FraOrigem.Size = New System.Drawing.Size(315, 18)
        Me.FraOrigem.TabIndex = 14
        Me.FraOrigem.TabStop = False
        Me.FraOrigem.Text = "Origem"
        '
        'FraDestino
        '
        Me.FraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.FraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDestino.Location = New System.Drawing.Point(318, 211)
        Me.FraDestino.Name = "FraDestino"
        Me.FraDestino.Size = New System.Drawing.Size(311, 18)
        Me.FraDestino.TabIndex = 15
        Me.FraDestino.TabStop = False
        Me.FraDestino.Text = "Destino"
        '
        'TrgMatricula
        '
        Me.TrgMatricula.AutoRedraw = True
        Me.TrgMatricula.Editable = True
        Me.TrgMatricula.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgMatricula.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Matrícula"
        SUGridColumn7.HelpButton = True
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 8
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn7.Width = 10
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Contr."
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "#"
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn8.Width = 6
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn9.Header = "Filial"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn9.Length = 3
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn9.Width = 16
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn10.Header = "Local"
        SUGridColumn10.Length = 4
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn10.Width = 18
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Filial"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "###"
        SUGridColumn11.Required = True
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem8.Data = "N"
        SUGridVListItem8.Text = "N"
        SUGridVListItem9.Data = "O"
        SUGridVListItem9.Text = "O"
        SUGridColumn11.VList.Add(SUGridVListItem8)
        SUGridColumn11.VList.Add(SUGridVListItem9)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn11.Width = 7
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn12.Length = 4
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn12.Width = 25
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Local"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "####"
        SUGridColumn13.Required = True
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem10.Data = "N"
        SUGridVListItem10.Text = "N"
        SUGridVListItem11.Data = "O"
        SUGridVListItem11.Text = "O"
        SUGridColumn13.VList.Add(SUGridVListItem10)
        SUGridColumn13.VList.Add(SUGridVListItem11)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn13.Width = 8
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn14.Length = 4
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn14.Width = 30
        SUGridColumn14.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        SUGridLayout2.Columns.Add(SUGridColumn12)
        SUGridLayout2.Columns.Add(SUGridColumn13)
        SUGridLayout2.Columns.Add(SUGridColumn14)
        Me.TrgMatricula.Layouts.Add(SUGridLayout2)
        Me.TrgMatricula.LineInsertType = SUControls.SUGridLineInsertType.stNewLine
        Me.TrgMatricula.Location = New System.Drawing.Point(8, 253)
        Me.TrgMatricula.Name = "TrgMatricula"
        Me.TrgMatricula.RemoveEmptyRowOnExit = True
        Me.TrgMatricula.Size = New System.Drawing.Size(621, 142)
        Me.TrgMatricula.TabIndex = 12
        Me.TrgMatricula.Visible = False
        '
        'MskCdAdmissao
        '
        Me.MskCdAdmissao.Caption = "Código da Entrada:"
        Me.MskCdAdmissao.ConsiderNullAsZero = False
        Me.MskCdAdmissao.DataType = SUControls.SUMaskDataType.dtInteger
        Me.MskCdAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdAdmissao.HelpButton = True
        Me.MskCdAdmissao.HelpContextID = 190020
        Me.MskCdAdmissao.KeyPreview = True
        Me.MskCdAdmissao.Location = New System.Drawing.Point(140, 81)
        Me.MskCdAdmissao.Mask = "#0"
        Me.MskCdAdmissao.Name = "MskCdAdmissao"
        Me.MskCdAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.MskCdAdmissao.Size = New System.Drawing.Size(142, 20)
        Me.MskCdAdmissao.TabIndex = 1
        '
        'MskCdRescisao
        '
        Me.MskCdRescisao.Caption = "Código da Saída:"
        Me.MskCdRescisao.ConsiderNullAsZero = False
        Me.MskCdRescisao.DataType = SUControls.SUMaskDataType.dtInteger
        Me.MskCdRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdRescisao.HelpButton = True
        Me.MskCdRescisao.HelpContextID = 190010
        Me.MskCdRescisao.KeyPreview = True
        Me.MskCdRescisao.Location = New System.Drawing.Point(147, 42)
        Me.MskCdRescisao.Mask = "#0"
        Me.MskCdRescisao.Name = "MskCdRescisao"
        Me.MskCdRescisao.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.MskCdRescisao.Size = New System.Drawing.Size(134, 20)
        Me.MskCdRescisao.TabIndex = 0
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.optLotacao)
        Me.Frame3D2.Controls.Add(Me.optFilial)
        Me.Frame3D2.Controls.Add(Me.OptMatricula)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(60, 120)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(495, 36)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Seleção:"
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Checked = True
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.HelpContextID = 190030
        Me.optLotacao.Location = New System.Drawing.Point(360, 12)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(110, 21)
        Me.optLotacao.TabIndex = 5
        Me.optLotacao.TabStop = True
        Me.optLotacao.Text = "L&otação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'optFilial
        '
        Me.optFilial.BackColor = System.Drawing.SystemColors.Control
        Me.optFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFilial.HelpContextID = 190030
        Me.optFilial.Location = New System.Drawing.Point(222, 10)
        Me.optFilial.Name = "optFilial"
        Me.optFilial.Size = New System.Drawing.Size(109, 21)
        Me.optFilial.TabIndex = 4
        Me.optFilial.TabStop = True
        Me.optFilial.Text = "&Filial"
        Me.optFilial.UseVisualStyleBackColor = False
        '
        'OptMatricula
        '
        Me.OptMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.OptMatricula.Enabled = False
        Me.OptMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptMatricula.HelpContextID = 190030
        Me.OptMatricula.Location = New System.Drawing.Point(76, 11)
        Me.OptMatricula.Name = "OptMatricula"
        Me.OptMatricula.Size = New System.Drawing.Size(103, 21)
        Me.OptMatricula.TabIndex = 3
        Me.OptMatricula.TabStop = True
        Me.OptMatricula.Text = "&Específico"
        Me.OptMatricula.UseVisualStyleBackColor = False
        '
        'TrgFilial
        '
        Me.TrgFilial.AutoRedraw = True
        Me.TrgFilial.Editable = True
        Me.TrgFilial.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgFilial.KeyPreview = True
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Filial"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn15.LeaveIfEmpty = True
        SUGridColumn15.LeaveIfZero = True
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "###"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem12.Data = "N"
        SUGridVListItem12.Text = "N"
        SUGridVListItem13.Data = "O"
        SUGridVListItem13.Text = "O"
        SUGridVListItem14.Data = "S"
        SUGridVListItem14.Text = "S"
        SUGridColumn15.VList.Add(SUGridVListItem12)
        SUGridColumn15.VList.Add(SUGridVListItem13)
        SUGridColumn15.VList.Add(SUGridVListItem14)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn15.Width = 7
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn16.Length = 0
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn16.Width = 18
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Local"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "####"
        SUGridColumn17.Required = True
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem15.Data = "N"
        SUGridVListItem15.Text = "S"
        SUGridVListItem16.Data = "O"
        SUGridVListItem16.Text = "O"
        SUGridColumn17.VList.Add(SUGridVListItem15)
        SUGridColumn17.VList.Add(SUGridVListItem16)
        SUGridColumn17.VListDefault = 1
        SUGridColumn17.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn17.Width = 8
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn18.Length = 0
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn18.Width = 20
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Filial"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "###"
        SUGridColumn19.Required = True
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem17.Data = "N"
        SUGridVListItem17.Text = "N"
        SUGridVListItem18.Data = "O"
        SUGridVListItem18.Text = "O"
        SUGridColumn19.VList.Add(SUGridVListItem17)
        SUGridColumn19.VList.Add(SUGridVListItem18)
        SUGridColumn19.VListDefault = 1
        SUGridColumn19.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn19.Width = 7
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn20.Length = 0
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn20.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn20.Width = 25
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.dtNumeric
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Local"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn21.Length = 0
        SUGridColumn21.Mask = "####"
        SUGridColumn21.Required = True
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem19.Data = "N"
        SUGridVListItem19.Text = "N"
        SUGridVListItem20.Data = "O"
        SUGridVListItem20.Text = "O"
        SUGridColumn21.VList.Add(SUGridVListItem19)
        SUGridColumn21.VList.Add(SUGridVListItem20)
        SUGridColumn21.VListDefault = 1
        SUGridColumn21.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn21.Width = 8
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn22.Length = 20
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = SUControls.SUGridVListStyleType.stComboBox
        SUGridColumn22.Width = 30
        SUGridColumn22.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn15)
        SUGridLayout3.Columns.Add(SUGridColumn16)
        SUGridLayout3.Columns.Add(SUGridColumn17)
        SUGridLayout3.Columns.Add(SUGridColumn18)
        SUGridLayout3.Columns.Add(SUGridColumn19)
        SUGridLayout3.Columns.Add(SUGridColumn20)
        SUGridLayout3.Columns.Add(SUGridColumn21)
        SUGridLayout3.Columns.Add(SUGridColumn22)
        Me.TrgFilial.Layouts.Add(SUGridLayout3)
        Me.TrgFilial.LineInsertType = SUControls.SUGridLineInsertType.stNewLine
        Me.TrgFilial.Location = New System.Drawing.Point(8, 231)
        Me.TrgFilial.Name = "TrgFilial"
        Me.TrgFilial.RemoveEmptyRowOnExit = True
        Me.TrgFilial.Size = New System.Drawing.Size(621, 142)
        Me.TrgFilial.TabIndex = 10
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(633, 39)
        Me.sbbButtonBar.TabIndex = 18
        '
        'LblDsAdmissao
        '
        Me.LblDsAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.LblDsAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDsAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDsAdmissao.Location = New System.Drawing.Point(285, 83)
        Me.LblDsAdmissao.Name = "LblDsAdmissao"
        Me.LblDsAdmissao.Size = New System.Drawing.Size(268, 32)
        Me.LblDsAdmissao.TabIndex = 16
        '
        'LblDsRescisao
        '
        Me.LblDsRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.LblDsRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDsRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDsRescisao.Location = New System.Drawing.Point(286, 43)
        Me.LblDsRescisao.Name = "LblDsRescisao"
        Me.LblDsRescisao.Size = New System.Drawing.Size(268, 32)
        Me.LblDsRescisao.TabIndex = 17
        '
        'frmTransferenciaFilial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(633, 396)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameInicioValidade)
        Me.Controls.Add(Me.trgLotacao)
        Me.Controls.Add(Me.FraOrigem)
        Me.Controls.Add(Me.FraDestino)
        Me.Controls.Add(Me.TrgMatricula)
        Me.Controls.Add(Me.MskCdAdmissao)
        Me.Controls.Add(Me.MskCdRescisao)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.TrgFilial)
        Me.Controls.Add(Me.LblDsAdmissao)
        Me.Controls.Add(Me.LblDsRescisao)
        Me.HelpContextID = 190000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(177, 113)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTransferenciaFilial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Transferência entre Filial"
        Me.frameInicioValidade.ResumeLayout(False)
        CType(Me.trgLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.TrgFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents frameInicioValidade As SUControls.SUFrame
    Public WithEvents chkAssumirTranferenciaCargo As SUControls.SUCheckBox
    Public WithEvents chkAssumirTranferenciaNivel As SUControls.SUCheckBox
    Public WithEvents chkAssumirTranferenciaFaixa As SUControls.SUCheckBox
    Public WithEvents chkAssumirTranferenciaSalario As SUControls.SUCheckBox
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents FraOrigem As SUControls.SUFrame
    Public WithEvents FraDestino As SUControls.SUFrame
    Public WithEvents TrgMatricula As SUControls.SUGrid
    Public WithEvents MskCdAdmissao As SUControls.SUMask
    Public WithEvents MskCdRescisao As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents optFilial As SUControls.SUOptionButton
    Public WithEvents OptMatricula As SUControls.SUOptionButton
    Public WithEvents TrgFilial As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LblDsAdmissao As SUControls.SULabel
    Public WithEvents LblDsRescisao As SUControls.SULabel
End Class
