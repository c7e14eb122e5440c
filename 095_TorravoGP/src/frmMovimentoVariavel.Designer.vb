<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoVariavel
    Inherits Torravo.GP.frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoVariavel))
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.cboSqCalculo2 = New SUControls.SUComboBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskDtMov = New SUControls.SUMask()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkGera = New SUControls.SUCheckBox()
        Me.chkSubstitui = New SUControls.SUCheckBox()
        Me.fraDados = New SUControls.SUFrame()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.cboInRetificacao = New SUControls.SUComboBox()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtValorAte = New SUControls.SUMask()
        Me.txtValorDe = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.lblSeq = New SUControls.SULabel()
        Me.lblRetificacao = New SUControls.SULabel()
        Me.lblNmFuncionario = New SUControls.SULabel()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optRendimentos = New SUControls.SUOptionButton()
        Me.optVerba = New SUControls.SUOptionButton()
        Me.optValor = New SUControls.SUOptionButton()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.pnlImprime = New SUControls.SUPictureBox()
        Me.cboSqCalculoImprime = New SUControls.SUComboBox()
        Me.mskIntegracao = New SUControls.SUMask()
        Me.cboTpCalculoImprime = New SUControls.SUComboBox()
        Me.txtIntervaloDe = New SUControls.SUMask()
        Me.txtIntervaloAte = New SUControls.SUMask()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.mskDataDe = New SUControls.SUMask()
        Me.Label6 = New SUControls.SULabel()
        Me.lblIntegracao = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.lblTotalFuncionarios = New SUControls.SULabel()
        Me.lblNroDigitados = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraDados.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImprime.SuspendLayout()
        CType(Me.mskIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSqCalculo2
        '
        Me.cboSqCalculo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo2.Location = New System.Drawing.Point(384, 174)
        Me.cboSqCalculo2.Name = "cboSqCalculo2"
        Me.cboSqCalculo2.Size = New System.Drawing.Size(54, 21)
        Me.cboSqCalculo2.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo2.TabIndex = 12
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(574, 298)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 26
        Me.cmdCancelaProcesso.Text = "C&ancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(284, 298)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 27
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgDataControl
        '
        Me.trgDataControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.AutoScroll = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.Normal
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem2.Data = "A"
        SuGridVListItem2.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem2)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 31
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn4.Field = "dsSituacao"
        SuGridColumn4.Header = "Situação"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 22
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn5.Field = "cdVerba"
        SuGridColumn5.Header = "Verba"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem3.Data = "N"
        SuGridVListItem3.Text = "N 4"
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = "S"
        SuGridVListItem5.Data = "O"
        SuGridVListItem5.Text = "O"
        SuGridColumn5.VList.Add(SuGridVListItem3)
        SuGridColumn5.VList.Add(SuGridVListItem4)
        SuGridColumn5.VList.Add(SuGridVListItem5)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 12
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn6.Field = "dsVerba"
        SuGridColumn6.Header = "Descrição"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 10
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem6.Data = "A"
        SuGridVListItem6.Text = "A"
        SuGridColumn6.VList.Add(SuGridVListItem6)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 37
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn7.Field = "vlMovimento"
        SuGridColumn7.Header = "Valor"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "0.00"
        SuGridColumn7.Required = True
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem7.Data = "N 9,2"
        SuGridVListItem7.Text = "N"
        SuGridVListItem8.Data = "O"
        SuGridVListItem8.Text = "O"
        SuGridColumn7.VList.Add(SuGridVListItem7)
        SuGridColumn7.VList.Add(SuGridVListItem8)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 20
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn8.Field = "inRetificacao"
        SuGridColumn8.Header = "Retificação"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Length = 1
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem9.Data = "A"
        SuGridVListItem9.Text = "N"
        SuGridColumn8.VList.Add(SuGridVListItem9)
        SuGridColumn8.VListDefault = 1
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 11
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn9.Field = "sqIntegracao"
        SuGridColumn9.Header = "Integração"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn9.Length = 3
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem10.Data = "A"
        SuGridVListItem10.Text = "A"
        SuGridColumn9.VList.Add(SuGridVListItem10)
        SuGridColumn9.VListDefault = 1
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 10
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn10.Field = "vlComplemento"
        SuGridColumn10.Header = "Complemento"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "&&&&&&&&"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 12
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn11.Field = "dsCor"
        SuGridColumn11.Header = "Calculado"
        SuGridColumn11.LeaveIfEmpty = True
        SuGridColumn11.LeaveIfZero = True
        SuGridColumn11.Length = 0
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem11.Data = "A"
        SuGridVListItem11.Text = "A"
        SuGridColumn11.VList.Add(SuGridVListItem11)
        SuGridColumn11.VListDefault = 1
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 11
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn12.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn12.Field = "IdCalculoRetroFuncionarioPagto"
        SuGridColumn12.Header = "CalculoSalarioRetroativo"
        SuGridColumn12.LeaveIfEmpty = True
        SuGridColumn12.LeaveIfZero = True
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.Visible = False
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 10
        SuGridColumn12.ZeroIsValid = False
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
        Me.trgDataControl.Layouts.Add(SuGridLayout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgDataControl.Location = New System.Drawing.Point(6, 215)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(791, 286)
        Me.trgDataControl.TabIndex = 19
        Me.trgDataControl.Visible = False
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Matrícula"
        SuGridColumn13.LeaveIfEmpty = True
        SuGridColumn13.LeaveIfZero = True
        SuGridColumn13.Length = 8
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem12.Data = "A"
        SuGridVListItem12.Text = ""
        SuGridVListItem13.Data = "S"
        SuGridVListItem13.Text = ""
        SuGridColumn13.VList.Add(SuGridVListItem12)
        SuGridColumn13.VList.Add(SuGridVListItem13)
        SuGridColumn13.VListDefault = 1
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 12
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn14.Header = "Cont"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "##"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 5
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn15.Header = "Nome"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn15.Length = 10
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 31
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn16.Header = "Situação"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn16.Length = 0
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 22
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn17.Editable = True
        SuGridColumn17.Header = "Verba"
        SuGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn17.LeaveIfEmpty = True
        SuGridColumn17.LeaveIfZero = True
        SuGridColumn17.Length = 0
        SuGridColumn17.Mask = "####"
        SuGridColumn17.Required = True
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem14.Data = "N"
        SuGridVListItem14.Text = ""
        SuGridVListItem15.Data = "O"
        SuGridVListItem15.Text = ""
        SuGridVListItem16.Data = "S"
        SuGridVListItem16.Text = ""
        SuGridColumn17.VList.Add(SuGridVListItem14)
        SuGridColumn17.VList.Add(SuGridVListItem15)
        SuGridColumn17.VList.Add(SuGridVListItem16)
        SuGridColumn17.VListDefault = 1
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.Width = 12
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn18.Header = "Descrição"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn18.Length = 10
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.Width = 37
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn19.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Valor"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn19.Length = 0
        SuGridColumn19.Mask = "########0.00"
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn19.ThousandDelimiter = True
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 20
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "Retificação"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn20.Length = 1
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem17.Data = " "
        SuGridVListItem17.Text = " "
        SuGridColumn20.VList.Add(SuGridVListItem17)
        SuGridColumn20.VListStyle = 0
        SuGridColumn20.Width = 11
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Header = "Integração"
        SuGridColumn21.Length = 3
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 10
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn22.Header = "Complemento"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn22.Length = 0
        SuGridColumn22.Mask = "&&&&&&&&"
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 12
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Header = "Calculado"
        SuGridColumn23.Length = 0
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.Width = 11
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Editable = True
        SuGridColumn24.Header = "Ato Legal"
        SuGridColumn24.Length = 0
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem18.Data = " "
        SuGridVListItem18.Picture = CType(resources.GetObject("SuGridVListItem18.Picture"), System.Drawing.Image)
        SuGridVListItem18.Text = ""
        SuGridColumn24.VList.Add(SuGridVListItem18)
        SuGridColumn24.VListDefault = 1
        SuGridColumn24.VListStyle = 16
        SuGridColumn24.VListTranslate = True
        SuGridColumn24.Width = 11
        SuGridColumn24.ZeroIsValid = False
        SuGridColumn25.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn25.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn25.Editable = True
        SuGridColumn25.Header = "Número de Meses"
        SuGridColumn25.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn25.Length = 0
        SuGridColumn25.Mask = "###"
        SuGridColumn25.Required = True
        SuGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn25.Visible = False
        SuGridColumn25.VListStyle = 0
        SuGridColumn25.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn13)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        SuGridLayout2.Columns.Add(SuGridColumn15)
        SuGridLayout2.Columns.Add(SuGridColumn16)
        SuGridLayout2.Columns.Add(SuGridColumn17)
        SuGridLayout2.Columns.Add(SuGridColumn18)
        SuGridLayout2.Columns.Add(SuGridColumn19)
        SuGridLayout2.Columns.Add(SuGridColumn20)
        SuGridLayout2.Columns.Add(SuGridColumn21)
        SuGridLayout2.Columns.Add(SuGridColumn22)
        SuGridLayout2.Columns.Add(SuGridColumn23)
        SuGridLayout2.Columns.Add(SuGridColumn24)
        SuGridLayout2.Columns.Add(SuGridColumn25)
        Me.trgMovimento.Layouts.Add(SuGridLayout2)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgMovimento.Location = New System.Drawing.Point(6, 215)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(791, 286)
        Me.trgMovimento.TabIndex = 18
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(281, 39)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 1
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Data de Referência:"
        Me.mskDtMov.ConsiderNullAsZero = False
        Me.mskDtMov.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtMov.Enabled = False
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.KeyPreview = True
        Me.mskDtMov.Location = New System.Drawing.Point(15, 42)
        Me.mskDtMov.Mask = "MM/YYYY"
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtMov.Size = New System.Drawing.Size(164, 20)
        Me.mskDtMov.TabIndex = 0
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkGera)
        Me.fraGera.Controls.Add(Me.chkSubstitui)
        Me.fraGera.Enabled = False
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(368, 63)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(277, 45)
        Me.fraGera.TabIndex = 7
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        '
        'chkGera
        '
        Me.chkGera.BackColor = System.Drawing.SystemColors.Control
        Me.chkGera.Enabled = False
        Me.chkGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGera.Location = New System.Drawing.Point(42, 22)
        Me.chkGera.Name = "chkGera"
        Me.chkGera.Size = New System.Drawing.Size(76, 18)
        Me.chkGera.TabIndex = 7
        Me.chkGera.Text = "Ge&rar"
        Me.chkGera.UseVisualStyleBackColor = False
        '
        'chkSubstitui
        '
        Me.chkSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubstitui.Enabled = False
        Me.chkSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubstitui.Location = New System.Drawing.Point(125, 22)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(148, 18)
        Me.chkSubstitui.TabIndex = 8
        Me.chkSubstitui.Text = "S&ubstituir Movimento"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.fraDados.Controls.Add(Me.cmdAtoLegal)
        Me.fraDados.Controls.Add(Me.cboInRetificacao)
        Me.fraDados.Controls.Add(Me.mskSqContrato)
        Me.fraDados.Controls.Add(Me.txtNmFuncionario)
        Me.fraDados.Controls.Add(Me.txtCdMatricula)
        Me.fraDados.Controls.Add(Me.txtValorAte)
        Me.fraDados.Controls.Add(Me.txtValorDe)
        Me.fraDados.Controls.Add(Me.txtValor)
        Me.fraDados.Controls.Add(Me.mskcdVerba)
        Me.fraDados.Controls.Add(Me.lblSeq)
        Me.fraDados.Controls.Add(Me.lblRetificacao)
        Me.fraDados.Controls.Add(Me.lblNmFuncionario)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(9, 138)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(618, 66)
        Me.fraDados.TabIndex = 9
        Me.fraDados.TabStop = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(296, 38)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 55
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.Enabled = False
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(362, 40)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(97, 19)
        Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 38
        Me.cmdAtoLegal.TabStop = False
        Me.cmdAtoLegal.Text = "Ato Bene&fício"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        Me.cmdAtoLegal.Visible = False
        '
        'cboInRetificacao
        '
        Me.cboInRetificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInRetificacao.Location = New System.Drawing.Point(530, 38)
        Me.cboInRetificacao.Name = "cboInRetificacao"
        Me.cboInRetificacao.Size = New System.Drawing.Size(79, 21)
        Me.cboInRetificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboInRetificacao.TabIndex = 17
        Me.cboInRetificacao.Visible = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(214, 38)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 11
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(69, 12)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(479, 20)
        Me.txtNmFuncionario.TabIndex = 9
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(60, 38)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 10
        '
        'txtValorAte
        '
        Me.txtValorAte.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorAte.Caption = "Valor Até:"
        Me.txtValorAte.ConsiderNullAsZero = False
        Me.txtValorAte.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtValorAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorAte.KeyPreview = True
        Me.txtValorAte.Location = New System.Drawing.Point(460, 14)
        Me.txtValorAte.Mask = "########0,00"
        Me.txtValorAte.Name = "txtValorAte"
        Me.txtValorAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValorAte.Size = New System.Drawing.Size(150, 20)
        Me.txtValorAte.TabIndex = 15
        Me.txtValorAte.Visible = False
        '
        'txtValorDe
        '
        Me.txtValorDe.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorDe.Caption = "Valor De:"
        Me.txtValorDe.ConsiderNullAsZero = False
        Me.txtValorDe.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtValorDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDe.HelpButton = True
        Me.txtValorDe.KeyPreview = True
        Me.txtValorDe.Location = New System.Drawing.Point(312, 12)
        Me.txtValorDe.Mask = "########0,00"
        Me.txtValorDe.Name = "txtValorDe"
        Me.txtValorDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValorDe.Size = New System.Drawing.Size(166, 20)
        Me.txtValorDe.TabIndex = 14
        Me.txtValorDe.Visible = False
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValor.BackColor = System.Drawing.Color.White
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(333, 40)
        Me.txtValor.Mask = "########0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValor.Size = New System.Drawing.Size(130, 20)
        Me.txtValor.TabIndex = 16
        Me.txtValor.Visible = False
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(3, 54)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdVerba.Size = New System.Drawing.Size(98, 20)
        Me.mskcdVerba.TabIndex = 13
        '
        'lblSeq
        '
        Me.lblSeq.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeq.Location = New System.Drawing.Point(344, 42)
        Me.lblSeq.Name = "lblSeq"
        Me.lblSeq.Size = New System.Drawing.Size(31, 17)
        Me.lblSeq.TabIndex = 57
        Me.lblSeq.Text = "Seq.:"
        '
        'lblRetificacao
        '
        Me.lblRetificacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblRetificacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRetificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRetificacao.Location = New System.Drawing.Point(456, 44)
        Me.lblRetificacao.Name = "lblRetificacao"
        Me.lblRetificacao.Size = New System.Drawing.Size(67, 15)
        Me.lblRetificacao.TabIndex = 51
        Me.lblRetificacao.Text = "Retificação:"
        Me.lblRetificacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblRetificacao.Visible = False
        '
        'lblNmFuncionario
        '
        Me.lblNmFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmFuncionario.Location = New System.Drawing.Point(167, 13)
        Me.lblNmFuncionario.Name = "lblNmFuncionario"
        Me.lblNmFuncionario.Size = New System.Drawing.Size(283, 28)
        Me.lblNmFuncionario.TabIndex = 50
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optRendimentos)
        Me.fraInformar.Controls.Add(Me.optVerba)
        Me.fraInformar.Controls.Add(Me.optValor)
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(9, 63)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(353, 75)
        Me.fraInformar.TabIndex = 3
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        '
        'optRendimentos
        '
        Me.optRendimentos.BackColor = System.Drawing.SystemColors.Control
        Me.optRendimentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRendimentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRendimentos.Location = New System.Drawing.Point(86, 42)
        Me.optRendimentos.Name = "optRendimentos"
        Me.optRendimentos.Size = New System.Drawing.Size(259, 26)
        Me.optRendimentos.TabIndex = 6
        Me.optRendimentos.TabStop = True
        Me.optRendimentos.Text = "Rendime&ntos Recebidos Acumuladamente (RRA)"
        Me.optRendimentos.UseVisualStyleBackColor = False
        '
        'optVerba
        '
        Me.optVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVerba.Location = New System.Drawing.Point(10, 48)
        Me.optVerba.Name = "optVerba"
        Me.optVerba.Size = New System.Drawing.Size(70, 18)
        Me.optVerba.TabIndex = 4
        Me.optVerba.Text = "&Verba"
        Me.optVerba.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(86, 22)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(142, 18)
        Me.optValor.TabIndex = 5
        Me.optValor.Text = "Ver&ba / Seleciona"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(9, 22)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(83, 18)
        Me.optMatricula.TabIndex = 3
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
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
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(809, 39)
        Me.sbbButtonBar.TabIndex = 43
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(500, 39)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(50, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'pnlImprime
        '
        Me.pnlImprime.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
        Me.pnlImprime.BackColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlImprime.Controls.Add(Me.cboSqCalculoImprime)
        Me.pnlImprime.Controls.Add(Me.mskIntegracao)
        Me.pnlImprime.Controls.Add(Me.cboTpCalculoImprime)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloDe)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloAte)
        Me.pnlImprime.Controls.Add(Me.cmdCancela)
        Me.pnlImprime.Controls.Add(Me.cmdOK)
        Me.pnlImprime.Controls.Add(Me.trgVerbas)
        Me.pnlImprime.Controls.Add(Me.mskDataDe)
        Me.pnlImprime.Controls.Add(Me.Label6)
        Me.pnlImprime.Controls.Add(Me.lblIntegracao)
        Me.pnlImprime.Controls.Add(Me.Label4)
        Me.pnlImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.Location = New System.Drawing.Point(9, 36)
        Me.pnlImprime.Name = "pnlImprime"
        Me.pnlImprime.Size = New System.Drawing.Size(502, 279)
        Me.pnlImprime.TabIndex = 20
        Me.pnlImprime.Visible = False
        '
        'cboSqCalculoImprime
        '
        Me.cboSqCalculoImprime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculoImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculoImprime.Location = New System.Drawing.Point(432, 3)
        Me.cboSqCalculoImprime.Name = "cboSqCalculoImprime"
        Me.cboSqCalculoImprime.Size = New System.Drawing.Size(50, 21)
        Me.cboSqCalculoImprime.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculoImprime.TabIndex = 29
        '
        'mskIntegracao
        '
        Me.mskIntegracao.Caption = "Lote:"
        Me.mskIntegracao.ConsiderNullAsZero = False
        Me.mskIntegracao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIntegracao.KeyPreview = True
        Me.mskIntegracao.Location = New System.Drawing.Point(81, 74)
        Me.mskIntegracao.Mask = "###"
        Me.mskIntegracao.Name = "mskIntegracao"
        Me.mskIntegracao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskIntegracao.Size = New System.Drawing.Size(61, 20)
        Me.mskIntegracao.TabIndex = 24
        '
        'cboTpCalculoImprime
        '
        Me.cboTpCalculoImprime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculoImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculoImprime.Location = New System.Drawing.Point(255, 74)
        Me.cboTpCalculoImprime.Name = "cboTpCalculoImprime"
        Me.cboTpCalculoImprime.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculoImprime.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculoImprime.TabIndex = 21
        '
        'txtIntervaloDe
        '
        Me.txtIntervaloDe.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtIntervaloDe.Caption = "Valor De:"
        Me.txtIntervaloDe.ConsiderNullAsZero = False
        Me.txtIntervaloDe.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtIntervaloDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloDe.KeyPreview = True
        Me.txtIntervaloDe.Location = New System.Drawing.Point(61, 43)
        Me.txtIntervaloDe.Mask = "########0,00"
        Me.txtIntervaloDe.Name = "txtIntervaloDe"
        Me.txtIntervaloDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtIntervaloDe.Size = New System.Drawing.Size(150, 20)
        Me.txtIntervaloDe.TabIndex = 22
        '
        'txtIntervaloAte
        '
        Me.txtIntervaloAte.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtIntervaloAte.Caption = "Até:"
        Me.txtIntervaloAte.ConsiderNullAsZero = False
        Me.txtIntervaloAte.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtIntervaloAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloAte.KeyPreview = True
        Me.txtIntervaloAte.Location = New System.Drawing.Point(227, 43)
        Me.txtIntervaloAte.Mask = "########0,00"
        Me.txtIntervaloAte.Name = "txtIntervaloAte"
        Me.txtIntervaloAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtIntervaloAte.Size = New System.Drawing.Size(126, 20)
        Me.txtIntervaloAte.TabIndex = 23
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(400, 242)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 30
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(300, 243)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 31
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn26.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn26.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn26.Editable = True
        SuGridColumn26.Header = "Verba"
        SuGridColumn26.LeaveIfEmpty = True
        SuGridColumn26.LeaveIfZero = True
        SuGridColumn26.Length = 4
        SuGridColumn26.Mask = "####"
        SuGridColumn26.Required = True
        SuGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem19.Data = "N"
        SuGridVListItem19.Text = "N 4"
        SuGridVListItem20.Data = "O"
        SuGridVListItem20.Text = "O"
        SuGridVListItem21.Data = "S"
        SuGridVListItem21.Text = "S"
        SuGridColumn26.VList.Add(SuGridVListItem19)
        SuGridColumn26.VList.Add(SuGridVListItem20)
        SuGridColumn26.VList.Add(SuGridVListItem21)
        SuGridColumn26.VListDefault = 1
        SuGridColumn26.VListStyle = 0
        SuGridColumn26.Width = 8
        SuGridColumn26.ZeroIsValid = False
        SuGridColumn27.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn27.Header = "Descrição"
        SuGridColumn27.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn27.Length = 25
        SuGridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem22.Data = "A"
        SuGridVListItem22.Text = "A"
        SuGridColumn27.VList.Add(SuGridVListItem22)
        SuGridColumn27.VListDefault = 1
        SuGridColumn27.VListStyle = 0
        SuGridColumn27.Width = 24
        SuGridColumn27.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn26)
        SuGridLayout3.Columns.Add(SuGridColumn27)
        Me.trgVerbas.Layouts.Add(SuGridLayout3)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgVerbas.Location = New System.Drawing.Point(188, 318)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(435, 142)
        Me.trgVerbas.TabIndex = 25
        Me.trgVerbas.Tag = "3"
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "Data de Referência:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataDe.Enabled = False
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(9, 20)
        Me.mskDataDe.Mask = "MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataDe.Size = New System.Drawing.Size(164, 20)
        Me.mskDataDe.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(399, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Seq.:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIntegracao
        '
        Me.lblIntegracao.BackColor = System.Drawing.SystemColors.Control
        Me.lblIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntegracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIntegracao.Location = New System.Drawing.Point(128, 67)
        Me.lblIntegracao.Name = "lblIntegracao"
        Me.lblIntegracao.Size = New System.Drawing.Size(332, 19)
        Me.lblIntegracao.TabIndex = 33
        Me.lblIntegracao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(182, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValorTotal
        '
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(325, 335)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(128, 18)
        Me.lblValorTotal.TabIndex = 44
        Me.lblValorTotal.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(284, 337)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(36, 14)
        Me.lblTotal.TabIndex = 45
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.Visible = False
        '
        'lblTotalFuncionarios
        '
        Me.lblTotalFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalFuncionarios.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblTotalFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalFuncionarios.Location = New System.Drawing.Point(124, 335)
        Me.lblTotalFuncionarios.Name = "lblTotalFuncionarios"
        Me.lblTotalFuncionarios.Size = New System.Drawing.Size(128, 17)
        Me.lblTotalFuncionarios.TabIndex = 46
        Me.lblTotalFuncionarios.Visible = False
        '
        'lblNroDigitados
        '
        Me.lblNroDigitados.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroDigitados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroDigitados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNroDigitados.Location = New System.Drawing.Point(18, 336)
        Me.lblNroDigitados.Name = "lblNroDigitados"
        Me.lblNroDigitados.Size = New System.Drawing.Size(106, 14)
        Me.lblNroDigitados.TabIndex = 47
        Me.lblNroDigitados.Text = "Nro. Funcionários:"
        Me.lblNroDigitados.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(191, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(467, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Seq.:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMovimentoVariavel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(809, 513)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboSqCalculo2)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskDtMov)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.lblValorTotal)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblTotalFuncionarios)
        Me.Controls.Add(Me.lblNroDigitados)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlImprime)
        Me.HelpContextID = 183000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(190, 227)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoVariavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Movimento Variável"
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraDados.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImprime.ResumeLayout(False)
        Me.pnlImprime.PerformLayout()
        CType(Me.mskIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboSqCalculo2 As SUControls.SUComboBox
    Friend WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Friend WithEvents pnlAviso As SUControls.SUSSPanel
    Friend WithEvents trgDataControl As SUControls.SUGrid
    Friend WithEvents trgMovimento As SUControls.SUGrid
    Friend WithEvents cboTpCalculo As SUControls.SUComboBox
    Friend WithEvents mskDtMov As SUControls.SUMask
    Friend WithEvents fraGera As SUControls.SUFrame
    Friend WithEvents chkGera As SUControls.SUCheckBox
    Friend WithEvents chkSubstitui As SUControls.SUCheckBox
    Friend WithEvents fraDados As SUControls.SUFrame
    Friend WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Friend WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Friend WithEvents cboInRetificacao As SUControls.SUComboBox
    Friend WithEvents mskSqContrato As SUControls.SUMask
    Friend WithEvents txtNmFuncionario As SUControls.SUMask
    Friend WithEvents txtCdMatricula As SUControls.SUMask
    Friend WithEvents txtValorAte As SUControls.SUMask
    Friend WithEvents txtValorDe As SUControls.SUMask
    Friend WithEvents txtValor As SUControls.SUMask
    Friend WithEvents mskcdVerba As SUControls.SUMask
    Friend WithEvents lblSeq As SUControls.SULabel
    Friend WithEvents lblRetificacao As SUControls.SULabel
    Friend WithEvents lblNmFuncionario As SUControls.SULabel
    Friend WithEvents fraInformar As SUControls.SUFrame
    Friend WithEvents optRendimentos As SUControls.SUOptionButton
    Friend WithEvents optVerba As SUControls.SUOptionButton
    Friend WithEvents optValor As SUControls.SUOptionButton
    Friend WithEvents optMatricula As SUControls.SUOptionButton
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents cboSqCalculo As SUControls.SUComboBox
    Friend WithEvents pnlImprime As SUControls.SUPictureBox
    Friend WithEvents cboSqCalculoImprime As SUControls.SUComboBox
    Friend WithEvents mskIntegracao As SUControls.SUMask
    Friend WithEvents cboTpCalculoImprime As SUControls.SUComboBox
    Friend WithEvents txtIntervaloDe As SUControls.SUMask
    Friend WithEvents txtIntervaloAte As SUControls.SUMask
    Friend WithEvents cmdCancela As SUControls.SUCommandButton
    Friend WithEvents cmdOK As SUControls.SUCommandButton
    Friend WithEvents trgVerbas As SUControls.SUGrid
    Friend WithEvents mskDataDe As SUControls.SUMask
    Friend WithEvents Label6 As SUControls.SULabel
    Friend WithEvents lblIntegracao As SUControls.SULabel
    Friend WithEvents Label4 As SUControls.SULabel
    Friend WithEvents lblValorTotal As SUControls.SULabel
    Friend WithEvents lblTotal As SUControls.SULabel
    Friend WithEvents lblTotalFuncionarios As SUControls.SULabel
    Friend WithEvents lblNroDigitados As SUControls.SULabel
    Friend WithEvents Label1 As SUControls.SULabel
    Friend WithEvents Label2 As SUControls.SULabel
End Class
