<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTORSATECCadastramentoDiaria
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTORSATECCadastramentoDiaria))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.pnlImprime = New SUControls.SUPictureBox()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.mskDtInicioDe = New SUControls.SUMask()
        Me.mskDtFimAte = New SUControls.SUMask()
        Me.mskDtpagamento2 = New SUControls.SUMask()
        Me.txtIntervaloDe = New SUControls.SUMask()
        Me.txtIntervaloAte = New SUControls.SUMask()
        Me.FraMatricula = New SUControls.SUFrame()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.fraDados = New SUControls.SUFrame()
        Me.txtValorDe = New SUControls.SUMask()
        Me.mskdtPagamento = New SUControls.SUMask()
        Me.mskDtInicio = New SUControls.SUMask()
        Me.mskDtFim = New SUControls.SUMask()
        Me.txtValorAte = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optDiaria = New SUControls.SUOptionButton()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.lblTotalFuncionarios = New SUControls.SULabel()
        Me.lblNroDigitados = New SUControls.SULabel()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImprime.SuspendLayout()
        CType(Me.mskDtInicioDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtpagamento2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraMatricula.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados.SuspendLayout()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlImprime
        '
        Me.pnlImprime.BackColor = System.Drawing.Color.LightYellow
        Me.pnlImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlImprime.Controls.Add(Me.cmdCancela)
        Me.pnlImprime.Controls.Add(Me.cmdOK)
        Me.pnlImprime.Controls.Add(Me.mskDtInicioDe)
        Me.pnlImprime.Controls.Add(Me.mskDtFimAte)
        Me.pnlImprime.Controls.Add(Me.mskDtpagamento2)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloDe)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloAte)
        Me.pnlImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.Location = New System.Drawing.Point(562, 360)
        Me.pnlImprime.Name = "pnlImprime"
        Me.pnlImprime.Size = New System.Drawing.Size(550, 220)
        Me.pnlImprime.TabIndex = 15
        Me.pnlImprime.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 175007
        Me.cmdCancela.Location = New System.Drawing.Point(400, 268)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 21
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.HelpContextID = 175008
        Me.cmdOK.Location = New System.Drawing.Point(298, 269)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'mskDtInicioDe
        '
        Me.mskDtInicioDe.Caption = "Dt. Início/Fim:"
        Me.mskDtInicioDe.ConsiderNullAsZero = False
        Me.mskDtInicioDe.DataType = SUControls.SUMaskDataType.mskDateTime
        Me.mskDtInicioDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioDe.HelpContextID = 99922
        Me.mskDtInicioDe.KeyPreview = True
        Me.mskDtInicioDe.Location = New System.Drawing.Point(61, 82)
        Me.mskDtInicioDe.Mask = "DD/MM/YYYY"
        Me.mskDtInicioDe.Name = "mskDtInicioDe"
        Me.mskDtInicioDe.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskDtInicioDe.Size = New System.Drawing.Size(158, 20)
        Me.mskDtInicioDe.TabIndex = 18
        '
        'mskDtFimAte
        '
        Me.mskDtFimAte.ConsiderNullAsZero = False
        Me.mskDtFimAte.DataType = SUControls.SUMaskDataType.mskDateTime
        Me.mskDtFimAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimAte.HelpContextID = 99922
        Me.mskDtFimAte.KeyPreview = True
        Me.mskDtFimAte.Location = New System.Drawing.Point(229, 82)
        Me.mskDtFimAte.Mask = "DD/MM/YYYY"
        Me.mskDtFimAte.Name = "mskDtFimAte"
        Me.mskDtFimAte.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskDtFimAte.Size = New System.Drawing.Size(82, 20)
        Me.mskDtFimAte.TabIndex = 19
        '
        'mskDtpagamento2
        '
        Me.mskDtpagamento2.Caption = "Dt. Pagto:"
        Me.mskDtpagamento2.ConsiderNullAsZero = False
        Me.mskDtpagamento2.DataType = SUControls.SUMaskDataType.mskDateTime
        Me.mskDtpagamento2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtpagamento2.HelpContextID = 99922
        Me.mskDtpagamento2.KeyPreview = True
        Me.mskDtpagamento2.Location = New System.Drawing.Point(80, 56)
        Me.mskDtpagamento2.Mask = "DD/MM/YYYY"
        Me.mskDtpagamento2.Name = "mskDtpagamento2"
        Me.mskDtpagamento2.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskDtpagamento2.Size = New System.Drawing.Size(137, 20)
        Me.mskDtpagamento2.TabIndex = 17
        '
        'txtIntervaloDe
        '
        Me.txtIntervaloDe.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtIntervaloDe.Caption = "Valor De:"
        Me.txtIntervaloDe.ConsiderNullAsZero = False
        Me.txtIntervaloDe.DataType = SUControls.SUMaskDataType.mskNumeric
        Me.txtIntervaloDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloDe.HelpContextID = 175041
        Me.txtIntervaloDe.KeyPreview = True
        Me.txtIntervaloDe.Location = New System.Drawing.Point(84, 29)
        Me.txtIntervaloDe.Mask = "########0,00"
        Me.txtIntervaloDe.Name = "txtIntervaloDe"
        Me.txtIntervaloDe.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.txtIntervaloDe.Size = New System.Drawing.Size(150, 20)
        Me.txtIntervaloDe.TabIndex = 15
        '
        'txtIntervaloAte
        '
        Me.txtIntervaloAte.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtIntervaloAte.Caption = "Até:"
        Me.txtIntervaloAte.ConsiderNullAsZero = False
        Me.txtIntervaloAte.DataType = SUControls.SUMaskDataType.mskNumeric
        Me.txtIntervaloAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloAte.HelpContextID = 175041
        Me.txtIntervaloAte.KeyPreview = True
        Me.txtIntervaloAte.Location = New System.Drawing.Point(271, 29)
        Me.txtIntervaloAte.Mask = "########0,00"
        Me.txtIntervaloAte.Name = "txtIntervaloAte"
        Me.txtIntervaloAte.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.txtIntervaloAte.Size = New System.Drawing.Size(126, 20)
        Me.txtIntervaloAte.TabIndex = 16
        '
        'FraMatricula
        '
        Me.FraMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.FraMatricula.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.FraMatricula.Controls.Add(Me.mskSqContrato)
        Me.FraMatricula.Controls.Add(Me.txtNmFuncionario)
        Me.FraMatricula.Controls.Add(Me.txtCdMatricula)
        Me.FraMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraMatricula.Location = New System.Drawing.Point(190, 18)
        Me.FraMatricula.Name = "FraMatricula"
        Me.FraMatricula.Size = New System.Drawing.Size(656, 79)
        Me.FraMatricula.TabIndex = 2
        Me.FraMatricula.TabStop = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(296, 38)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 4
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.mskNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(213, 38)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 5
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(68, 10)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(443, 20)
        Me.txtNmFuncionario.TabIndex = 2
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(60, 38)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 3
        '
        'trgDataControl
        '
        Me.trgDataControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.BoundMode
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridVListItem2.Data = "A"
        SuGridVListItem2.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem2)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 30
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn4.Field = "dtPagamento"
        SuGridColumn4.Header = "Dt. Pagamento"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 13
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn5.Field = "VlMovimento"
        SuGridColumn5.Header = "Valor"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "0.00"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridVListItem3.Data = "N 9,2"
        SuGridVListItem3.Text = ""
        SuGridColumn5.VList.Add(SuGridVListItem3)
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 12
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn6.Field = "dsMotivo"
        SuGridColumn6.Header = "Motivo"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 30
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn7.Field = "cdMunicipio"
        SuGridColumn7.Header = "Município"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "#######0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn7.VList.Add(SuGridVListItem4)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 9
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn8.Field = "nmMunicipio"
        SuGridColumn8.Header = "Nome Município"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn8.Length = 50
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 30
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn9.Field = "DtInicioDiaria"
        SuGridColumn9.Header = "Dt. Início Diária"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn9.Length = 10
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 13
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn10.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn10.Field = "nrDias"
        SuGridColumn10.Header = "Nr. Dias"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "###0"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 7
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn11.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn11.Field = "DtFimDiaria"
        SuGridColumn11.Header = "Dt. Fim Diária"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn11.Length = 10
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 13
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn12.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn12.Field = "nrDocumentoLegal"
        SuGridColumn12.Header = "Nr. Doc. Ato Legal"
        SuGridColumn12.Length = 15
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn13.Field = "DtAnoDocumentoLegal"
        SuGridColumn13.Header = "Ano Doc. Ato Legal"
        SuGridColumn13.Length = 4
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 17
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn14.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn14.Field = "NrDocumentoAto"
        SuGridColumn14.Header = "Nr. Documento Ato"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 17
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn15.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.mskDateTime
        SuGridColumn15.Field = "DtAto"
        SuGridColumn15.Header = "Data Ato"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn15.Length = 10
        SuGridColumn15.Mask = "DD/MM/YYYY"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 10
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn16.Field = "sequencia"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn16.Visible = False
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn17.Field = "sqMovimento"
        SuGridColumn17.Mask = "&&&&&"
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn17.Visible = False
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn18.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn18.Field = "cdLocal"
        SuGridColumn18.Header = "Local"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn18.Length = 0
        SuGridColumn18.Mask = "####"
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.Width = 8
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn19.ColumnType = SUControls.SUGridColumnType.mskAny
        SuGridColumn19.Field = "dsLocal"
        SuGridColumn19.Header = "Descrição"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn19.Mask = "&&&&&"
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 30
        SuGridColumn19.ZeroIsValid = False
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
        Me.trgDataControl.Layouts.Add(SuGridLayout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.Linear
        Me.trgDataControl.Location = New System.Drawing.Point(2, 192)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(779, 196)
        Me.trgDataControl.TabIndex = 13
        Me.trgDataControl.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(570, 298)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 22
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.AlignCenterCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.FloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(280, 298)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 23
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn21.Editable = True
        SuGridColumn21.Header = "Matrícula"
        SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn21.LeaveIfEmpty = True
        SuGridColumn21.LeaveIfZero = True
        SuGridColumn21.Length = 8
        SuGridColumn21.Required = True
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridVListItem5.Data = "A"
        SuGridVListItem5.Text = ""
        SuGridVListItem6.Data = "S"
        SuGridVListItem6.Text = ""
        SuGridColumn21.VList.Add(SuGridVListItem5)
        SuGridColumn21.VList.Add(SuGridVListItem6)
        SuGridColumn21.VListDefault = 1
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 12
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn22.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn22.Header = "Cont"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn22.Length = 0
        SuGridColumn22.Mask = "##"
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 5
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn23.Header = "Nome"
        SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn23.Length = 0
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.Width = 31
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn24.DataType = SUControls.SUGridColumnDataType.mskDateTime
        SuGridColumn24.Editable = True
        SuGridColumn24.Header = "Dt. Pagamento"
        SuGridColumn24.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn24.LeaveIfEmpty = True
        SuGridColumn24.LeaveIfZero = True
        SuGridColumn24.Length = 10
        SuGridColumn24.Mask = "DD/MM/YYYY"
        SuGridColumn24.Required = True
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn24.VListStyle = 0
        SuGridColumn24.Width = 13
        SuGridColumn24.ZeroIsValid = False
        SuGridColumn25.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn25.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn25.Editable = True
        SuGridColumn25.Header = "Valor"
        SuGridColumn25.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn25.Length = 0
        SuGridColumn25.Mask = "#########0.00"
        SuGridColumn25.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn25.VListStyle = 0
        SuGridColumn25.Width = 12
        SuGridColumn25.ZeroIsValid = False
        SuGridColumn26.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn26.Editable = True
        SuGridColumn26.Header = "Motivo"
        SuGridColumn26.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn26.Length = 200
        SuGridColumn26.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn26.VListStyle = 0
        SuGridColumn26.Width = 30
        SuGridColumn26.ZeroIsValid = False
        SuGridColumn27.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn27.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn27.Editable = True
        SuGridColumn27.Header = "Município"
        SuGridColumn27.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn27.Length = 0
        SuGridColumn27.Mask = "#######0"
        SuGridColumn27.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn27.VListStyle = 0
        SuGridColumn27.Width = 9
        SuGridColumn27.ZeroIsValid = False
        SuGridColumn28.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn28.Header = "Nome Município"
        SuGridColumn28.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn28.Length = 50
        SuGridColumn28.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn28.VListStyle = 0
        SuGridColumn28.Width = 30
        SuGridColumn28.ZeroIsValid = False
        SuGridColumn29.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn29.DataType = SUControls.SUGridColumnDataType.mskDateTime
        SuGridColumn29.Editable = True
        SuGridColumn29.Header = "Dt. Início Diária"
        SuGridColumn29.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn29.Length = 10
        SuGridColumn29.Mask = "DD/MM/YYYY"
        SuGridColumn29.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridVListItem7.Data = " "
        SuGridVListItem7.Text = " "
        SuGridColumn29.VList.Add(SuGridVListItem7)
        SuGridColumn29.VListStyle = 0
        SuGridColumn29.Width = 13
        SuGridColumn29.ZeroIsValid = False
        SuGridColumn30.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn30.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn30.Editable = True
        SuGridColumn30.Header = "Nr. Dias"
        SuGridColumn30.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn30.Length = 0
        SuGridColumn30.Mask = "###0"
        SuGridColumn30.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn30.VListStyle = 0
        SuGridColumn30.Width = 7
        SuGridColumn30.ZeroIsValid = False
        SuGridColumn31.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn31.DataType = SUControls.SUGridColumnDataType.mskDateTime
        SuGridColumn31.Editable = True
        SuGridColumn31.Header = "Dt. Fim Diária"
        SuGridColumn31.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn31.Length = 10
        SuGridColumn31.Mask = "DD/MM/YYYY"
        SuGridColumn31.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn31.VListStyle = 0
        SuGridColumn31.Width = 13
        SuGridColumn31.ZeroIsValid = False
        SuGridColumn32.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn32.Editable = True
        SuGridColumn32.Header = "Nr. Doc. Ato Legal"
        SuGridColumn32.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn32.HelpButton = True
        SuGridColumn32.Length = 15
        SuGridColumn32.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn32.VListStyle = 0
        SuGridColumn32.ZeroIsValid = False
        SuGridColumn33.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn33.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn33.Editable = True
        SuGridColumn33.Header = "Ano Doc. Ato Legal"
        SuGridColumn33.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn33.Length = 0
        SuGridColumn33.Mask = "0000"
        SuGridColumn33.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn33.VListStyle = 0
        SuGridColumn33.Width = 17
        SuGridColumn33.ZeroIsValid = False
        SuGridColumn34.Editable = True
        SuGridColumn34.Header = "Nr. Documento Ato"
        SuGridColumn34.Length = 10
        SuGridColumn34.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn34.VListStyle = 0
        SuGridColumn34.Width = 17
        SuGridColumn34.ZeroIsValid = False
        SuGridColumn35.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn35.DataType = SUControls.SUGridColumnDataType.mskDateTime
        SuGridColumn35.Editable = True
        SuGridColumn35.Header = "Data Ato"
        SuGridColumn35.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn35.Length = 10
        SuGridColumn35.Mask = "DD/MM/YYYY"
        SuGridColumn35.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn35.VListStyle = 0
        SuGridColumn35.Width = 10
        SuGridColumn35.ZeroIsValid = False
        SuGridColumn36.Alignment = SUControls.SUGridAlignment.mskCenter
        SuGridColumn36.DataType = SUControls.SUGridColumnDataType.mskNumeric
        SuGridColumn36.Editable = True
        SuGridColumn36.Header = "Local"
        SuGridColumn36.HeaderAlign = SUControls.SUGridAlignment.mskCenter
        SuGridColumn36.HelpButton = True
        SuGridColumn36.Length = 0
        SuGridColumn36.Mask = "####"
        SuGridColumn36.Required = True
        SuGridColumn36.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn36.VListStyle = 0
        SuGridColumn36.Width = 8
        SuGridColumn36.ZeroIsValid = False
        SuGridColumn37.Alignment = SUControls.SUGridAlignment.mskLeft
        SuGridColumn37.Header = "Descrição"
        SuGridColumn37.HeaderAlign = SUControls.SUGridAlignment.mskLeft
        SuGridColumn37.Mask = "&&&&&"
        SuGridColumn37.Scrollbar = SUControls.SUGridScrollBar.mskScrollNone
        SuGridColumn37.VListStyle = 0
        SuGridColumn37.Width = 30
        SuGridColumn37.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn21)
        SuGridLayout3.Columns.Add(SuGridColumn22)
        SuGridLayout3.Columns.Add(SuGridColumn23)
        SuGridLayout3.Columns.Add(SuGridColumn24)
        SuGridLayout3.Columns.Add(SuGridColumn25)
        SuGridLayout3.Columns.Add(SuGridColumn26)
        SuGridLayout3.Columns.Add(SuGridColumn27)
        SuGridLayout3.Columns.Add(SuGridColumn28)
        SuGridLayout3.Columns.Add(SuGridColumn29)
        SuGridLayout3.Columns.Add(SuGridColumn30)
        SuGridLayout3.Columns.Add(SuGridColumn31)
        SuGridLayout3.Columns.Add(SuGridColumn32)
        SuGridLayout3.Columns.Add(SuGridColumn33)
        SuGridLayout3.Columns.Add(SuGridColumn34)
        SuGridLayout3.Columns.Add(SuGridColumn35)
        SuGridLayout3.Columns.Add(SuGridColumn36)
        SuGridLayout3.Columns.Add(SuGridColumn37)
        Me.trgMovimento.Layouts.Add(SuGridLayout3)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Linear
        Me.trgMovimento.Location = New System.Drawing.Point(2, 192)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(779, 196)
        Me.trgMovimento.TabIndex = 12
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.txtValorDe)
        Me.fraDados.Controls.Add(Me.mskdtPagamento)
        Me.fraDados.Controls.Add(Me.mskDtInicio)
        Me.fraDados.Controls.Add(Me.mskDtFim)
        Me.fraDados.Controls.Add(Me.txtValorAte)
        Me.fraDados.Controls.Add(Me.txtValor)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(2, 103)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(656, 79)
        Me.fraDados.TabIndex = 6
        Me.fraDados.TabStop = False
        '
        'txtValorDe
        '
        Me.txtValorDe.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorDe.Caption = "Valor De:"
        Me.txtValorDe.ConsiderNullAsZero = False
        Me.txtValorDe.DataType = SUControls.SUMaskDataType.mskNumeric
        Me.txtValorDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDe.HelpContextID = 175041
        Me.txtValorDe.KeyPreview = True
        Me.txtValorDe.Location = New System.Drawing.Point(164, 44)
        Me.txtValorDe.Mask = "########0,00"
        Me.txtValorDe.Name = "txtValorDe"
        Me.txtValorDe.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.txtValorDe.Size = New System.Drawing.Size(133, 20)
        Me.txtValorDe.TabIndex = 10
        '
        'mskdtPagamento
        '
        Me.mskdtPagamento.Caption = "Dt. Pagto:"
        Me.mskdtPagamento.ConsiderNullAsZero = False
        Me.mskdtPagamento.DataType = SUControls.SUMaskDataType.mskDateTime
        Me.mskdtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPagamento.HelpContextID = 99922
        Me.mskdtPagamento.KeyPreview = True
        Me.mskdtPagamento.Location = New System.Drawing.Point(9, 16)
        Me.mskdtPagamento.Mask = "DD/MM/YYYY"
        Me.mskdtPagamento.Name = "mskdtPagamento"
        Me.mskdtPagamento.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskdtPagamento.Size = New System.Drawing.Size(137, 20)
        Me.mskdtPagamento.TabIndex = 6
        '
        'mskDtInicio
        '
        Me.mskDtInicio.Caption = "Dt. Início:"
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.mskDateTime
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.HelpContextID = 99922
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(160, 16)
        Me.mskDtInicio.Mask = "DD/MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskDtInicio.Size = New System.Drawing.Size(138, 20)
        Me.mskDtInicio.TabIndex = 7
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Dt. Fim:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.mskDateTime
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.HelpContextID = 99922
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(316, 16)
        Me.mskDtFim.Mask = "DD/MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.mskDtFim.Size = New System.Drawing.Size(126, 20)
        Me.mskDtFim.TabIndex = 8
        '
        'txtValorAte
        '
        Me.txtValorAte.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorAte.Caption = "Até:"
        Me.txtValorAte.ConsiderNullAsZero = False
        Me.txtValorAte.DataType = SUControls.SUMaskDataType.mskNumeric
        Me.txtValorAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorAte.HelpContextID = 175041
        Me.txtValorAte.KeyPreview = True
        Me.txtValorAte.Location = New System.Drawing.Point(332, 44)
        Me.txtValorAte.Mask = "########0,00"
        Me.txtValorAte.Name = "txtValorAte"
        Me.txtValorAte.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.txtValorAte.Size = New System.Drawing.Size(106, 20)
        Me.txtValorAte.TabIndex = 11
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValor.BackColor = System.Drawing.Color.White
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.mskNumeric
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.HelpContextID = 99923
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(29, 45)
        Me.txtValor.Mask = "########0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.mskScrollboth
        Me.txtValor.Size = New System.Drawing.Size(118, 20)
        Me.txtValor.TabIndex = 9
        Me.txtValor.Visible = False
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optDiaria)
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(2, 47)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(185, 45)
        Me.fraInformar.TabIndex = 0
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        '
        'optDiaria
        '
        Me.optDiaria.BackColor = System.Drawing.SystemColors.Control
        Me.optDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDiaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDiaria.HelpContextID = 183020
        Me.optDiaria.Location = New System.Drawing.Point(112, 22)
        Me.optDiaria.Name = "optDiaria"
        Me.optDiaria.Size = New System.Drawing.Size(70, 18)
        Me.optDiaria.TabIndex = 1
        Me.optDiaria.Text = "&Diária"
        Me.optDiaria.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.HelpContextID = 183020
        Me.optMatricula.Location = New System.Drawing.Point(9, 22)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(93, 18)
        Me.optMatricula.TabIndex = 0
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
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
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(782, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'lblValorTotal
        '
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(309, 335)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(128, 18)
        Me.lblValorTotal.TabIndex = 25
        Me.lblValorTotal.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(268, 337)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(36, 14)
        Me.lblTotal.TabIndex = 26
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.Visible = False
        '
        'lblTotalFuncionarios
        '
        Me.lblTotalFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalFuncionarios.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.lblTotalFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalFuncionarios.Location = New System.Drawing.Point(108, 335)
        Me.lblTotalFuncionarios.Name = "lblTotalFuncionarios"
        Me.lblTotalFuncionarios.Size = New System.Drawing.Size(128, 17)
        Me.lblTotalFuncionarios.TabIndex = 27
        Me.lblTotalFuncionarios.Visible = False
        '
        'lblNroDigitados
        '
        Me.lblNroDigitados.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroDigitados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroDigitados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNroDigitados.Location = New System.Drawing.Point(2, 336)
        Me.lblNroDigitados.Name = "lblNroDigitados"
        Me.lblNroDigitados.Size = New System.Drawing.Size(106, 14)
        Me.lblNroDigitados.TabIndex = 28
        Me.lblNroDigitados.Text = "Nro. Funcionários:"
        Me.lblNroDigitados.Visible = False
        '
        'frmTORSATECCadastramentoDiaria
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(782, 398)
        Me.Controls.Add(Me.FraMatricula)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlImprime)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.lblValorTotal)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblTotalFuncionarios)
        Me.Controls.Add(Me.lblNroDigitados)
        Me.HelpContextID = 183000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(243, 97)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTORSATECCadastramentoDiaria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Movimento Diária"
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImprime.ResumeLayout(False)
        CType(Me.mskDtInicioDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtpagamento2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraMatricula.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados.ResumeLayout(False)
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents pnlImprime As SUControls.SUPictureBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents mskDtInicioDe As SUControls.SUMask
    Public WithEvents mskDtFimAte As SUControls.SUMask
    Public WithEvents mskDtpagamento2 As SUControls.SUMask
    Public WithEvents txtIntervaloDe As SUControls.SUMask
    Public WithEvents txtIntervaloAte As SUControls.SUMask
    Public WithEvents FraMatricula As SUControls.SUFrame
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents txtValorDe As SUControls.SUMask
    Public WithEvents mskdtPagamento As SUControls.SUMask
    Public WithEvents mskDtInicio As SUControls.SUMask
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents txtValorAte As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optDiaria As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblValorTotal As SUControls.SULabel
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents lblTotalFuncionarios As SUControls.SULabel
    Public WithEvents lblNroDigitados As SUControls.SULabel
End Class
