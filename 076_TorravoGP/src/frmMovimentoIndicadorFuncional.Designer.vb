<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoIndicadorFuncional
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoIndicadorFuncional))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.pnlImprime = New SUControls.SUPictureBox()
        Me.chkSemMovimento = New SUControls.SUCheckBox()
        Me.txtIntervaloDe = New SUControls.SUMask()
        Me.txtIntervaloAte = New SUControls.SUMask()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.trgIndicadores = New SUControls.SUGrid()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkGera = New SUControls.SUCheckBox()
        Me.chkSubstitui = New SUControls.SUCheckBox()
        Me.fraDados = New SUControls.SUFrame()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtValorAte = New SUControls.SUMask()
        Me.txtValorDe = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.lbldsGrupo = New SUControls.SULabel()
        Me.lblNmFuncionario = New SUControls.SULabel()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optIndicador = New SUControls.SUOptionButton()
        Me.optValor = New SUControls.SUOptionButton()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LabelPessoa_000 = New SUControls.SULabel()
        Me.panAviso = New SUControls.SUPictureBox()
        Me.lblAviso = New SUControls.SULabel()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImprime.SuspendLayout()
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgIndicadores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraDados.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panAviso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAviso.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlImprime
        '
        Me.pnlImprime.BackColor = System.Drawing.Color.LightYellow
        Me.pnlImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlImprime.Controls.Add(Me.chkSemMovimento)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloDe)
        Me.pnlImprime.Controls.Add(Me.txtIntervaloAte)
        Me.pnlImprime.Controls.Add(Me.cmdCancela)
        Me.pnlImprime.Controls.Add(Me.cmdOK)
        Me.pnlImprime.Controls.Add(Me.trgIndicadores)
        Me.pnlImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.Location = New System.Drawing.Point(272, 176)
        Me.pnlImprime.Name = "pnlImprime"
        Me.pnlImprime.Size = New System.Drawing.Size(628, 304)
        Me.pnlImprime.TabIndex = 14
        Me.pnlImprime.Visible = False
        '
        'chkSemMovimento
        '
        Me.chkSemMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkSemMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSemMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSemMovimento.Location = New System.Drawing.Point(13, 73)
        Me.chkSemMovimento.Name = "chkSemMovimento"
        Me.chkSemMovimento.Size = New System.Drawing.Size(409, 18)
        Me.chkSemMovimento.TabIndex = 16
        Me.chkSemMovimento.Text = "Imprimir somente funcionários sem Movimento de Indicador Funcional obrigatório"
        Me.chkSemMovimento.UseVisualStyleBackColor = False
        '
        'txtIntervaloDe
        '
        Me.txtIntervaloDe.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.txtIntervaloDe.Caption = "Sequência De:"
        Me.txtIntervaloDe.ConsiderNullAsZero = False
        Me.txtIntervaloDe.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.txtIntervaloDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloDe.KeyPreview = True
        Me.txtIntervaloDe.Location = New System.Drawing.Point(12, 35)
        Me.txtIntervaloDe.Mask = "###0,0"
        Me.txtIntervaloDe.Name = "txtIntervaloDe"
        Me.txtIntervaloDe.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.txtIntervaloDe.Size = New System.Drawing.Size(125, 20)
        Me.txtIntervaloDe.TabIndex = 14
        '
        'txtIntervaloAte
        '
        Me.txtIntervaloAte.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.txtIntervaloAte.Caption = "Até:"
        Me.txtIntervaloAte.ConsiderNullAsZero = False
        Me.txtIntervaloAte.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.txtIntervaloAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntervaloAte.KeyPreview = True
        Me.txtIntervaloAte.Location = New System.Drawing.Point(149, 35)
        Me.txtIntervaloAte.Mask = "###0,0"
        Me.txtIntervaloAte.Name = "txtIntervaloAte"
        Me.txtIntervaloAte.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.txtIntervaloAte.Size = New System.Drawing.Size(74, 20)
        Me.txtIntervaloAte.TabIndex = 15
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(400, 268)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 20
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(298, 269)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 21
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'trgIndicadores
        '
        Me.trgIndicadores.AutoRedraw = True
        Me.trgIndicadores.Editable = True
        Me.trgIndicadores.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgIndicadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIndicadores.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Indicador"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###0"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N 4"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = True
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn2.Length = 25
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn2.Width = 24
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgIndicadores.Layouts.Add(SuGridLayout1)
        Me.trgIndicadores.LineInsertType = SUControls.SUGridLineInsertType.suInsertInLast
        Me.trgIndicadores.Location = New System.Drawing.Point(47, 111)
        Me.trgIndicadores.Name = "trgIndicadores"
        Me.trgIndicadores.Size = New System.Drawing.Size(435, 142)
        Me.trgIndicadores.TabIndex = 17
        Me.trgIndicadores.Tag = "3"
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(570, 278)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 41
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.suNone
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn3.Field = "cdMatricula"
        SuGridColumn3.Header = "Matrícula"
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 7
        SuGridColumn3.Mask = "&&&&&&-&"
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn3.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn3.Width = 12
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn4.Field = "sqContrato"
        SuGridColumn4.Header = "Cont"
        SuGridColumn4.Length = 2
        SuGridColumn4.Mask = "##"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn4.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn4.Width = 5
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn5.Field = "nmPessoa"
        SuGridColumn5.Header = "Nome"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn5.Length = 10
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn5.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn5.Width = 31
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn6.Field = "cdIndicador"
        SuGridColumn6.Header = "Indicador"
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 4
        SuGridColumn6.Mask = "####"
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn6.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn6.Width = 10
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn7.Field = "dsIndicador"
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn7.Length = 10
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn7.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn7.Width = 30
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn8.Field = "nrSequencia"
        SuGridColumn8.Header = "Sequência"
        SuGridColumn8.Length = 4
        SuGridColumn8.Mask = "####"
        SuGridColumn8.Required = True
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn8.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn8.Width = 10
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.suVirtual
        SuGridColumn9.Field = "dsSequencia"
        SuGridColumn9.Header = "Descrição"
        SuGridColumn9.Length = 30
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn9.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn9.Width = 20
        SuGridColumn9.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        Me.trgDataControl.Layouts.Add(SuGridLayout2)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.suInsertInLast
        Me.trgDataControl.Location = New System.Drawing.Point(26, 194)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(756, 160)
        Me.trgDataControl.TabIndex = 13
        Me.trgDataControl.Visible = False
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Matrícula"
        SuGridColumn10.LeaveIfEmpty = True
        SuGridColumn10.LeaveIfZero = True
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "#####0-0"
        SuGridColumn10.Required = True
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn10.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn10.Width = 12
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Cont"
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "##"
        SuGridColumn11.Required = True
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn11.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn11.Width = 5
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn12.Header = "Nome"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn12.Length = 10
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn12.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn12.Width = 31
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn13.Header = "Grupo"
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "###0"
        SuGridColumn13.Required = True
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn13.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn13.Width = 10
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn14.Header = "Descrição"
        SuGridColumn14.Length = 50
        SuGridColumn14.Mask = "&&&&&"
        SuGridColumn14.Required = True
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn14.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn14.Width = 50
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.suInteger
        SuGridColumn15.Header = "Indicador"
        SuGridColumn15.LeaveIfEmpty = True
        SuGridColumn15.LeaveIfZero = True
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = "###0"
        SuGridColumn15.Required = True
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn15.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn15.Width = 9
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn16.Header = "Descrição"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn16.Length = 10
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn16.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn16.Width = 30
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.suCenter
        SuGridColumn17.Editable = True
        SuGridColumn17.Header = "Sequência"
        SuGridColumn17.LeaveIfEmpty = True
        SuGridColumn17.LeaveIfZero = True
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn17.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn17.Width = 11
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn18.Header = "Descrição"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.suLeftJustify
        SuGridColumn18.Length = 30
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.suNone
        SuGridColumn18.VListStyle = SUControls.SUGridColumnVListStyle.suVListComboBox
        SuGridColumn18.Width = 20
        SuGridColumn18.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn10)
        SuGridLayout3.Columns.Add(SuGridColumn11)
        SuGridLayout3.Columns.Add(SuGridColumn12)
        SuGridLayout3.Columns.Add(SuGridColumn13)
        SuGridLayout3.Columns.Add(SuGridColumn14)
        SuGridLayout3.Columns.Add(SuGridColumn15)
        SuGridLayout3.Columns.Add(SuGridColumn16)
        SuGridLayout3.Columns.Add(SuGridColumn17)
        SuGridLayout3.Columns.Add(SuGridColumn18)
        Me.trgMovimento.Layouts.Add(SuGridLayout3)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.suInsertInLast
        Me.trgMovimento.Location = New System.Drawing.Point(5, 161)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(810, 232)
        Me.trgMovimento.TabIndex = 12
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkGera)
        Me.fraGera.Controls.Add(Me.chkSubstitui)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(434, 43)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(381, 45)
        Me.fraGera.TabIndex = 3
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        '
        'chkGera
        '
        Me.chkGera.BackColor = System.Drawing.SystemColors.Control
        Me.chkGera.Enabled = False
        Me.chkGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGera.Location = New System.Drawing.Point(92, 22)
        Me.chkGera.Name = "chkGera"
        Me.chkGera.Size = New System.Drawing.Size(76, 18)
        Me.chkGera.TabIndex = 3
        Me.chkGera.Text = "Ge&rar"
        Me.chkGera.UseVisualStyleBackColor = False
        '
        'chkSubstitui
        '
        Me.chkSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubstitui.Enabled = False
        Me.chkSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubstitui.Location = New System.Drawing.Point(188, 21)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(148, 18)
        Me.chkSubstitui.TabIndex = 4
        Me.chkSubstitui.Text = "S&ubstituir Movimento"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.mskSqContrato)
        Me.fraDados.Controls.Add(Me.txtNmFuncionario)
        Me.fraDados.Controls.Add(Me.txtCdMatricula)
        Me.fraDados.Controls.Add(Me.txtValorAte)
        Me.fraDados.Controls.Add(Me.txtValorDe)
        Me.fraDados.Controls.Add(Me.txtValor)
        Me.fraDados.Controls.Add(Me.mskcdIndicador)
        Me.fraDados.Controls.Add(Me.lbldsGrupo)
        Me.fraDados.Controls.Add(Me.lblNmFuncionario)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(4, 91)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(811, 68)
        Me.fraDados.TabIndex = 5
        Me.fraDados.TabStop = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(219, 42)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 7
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(68, 19)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(450, 20)
        Me.txtNmFuncionario.TabIndex = 5
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(60, 42)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 6
        '
        'txtValorAte
        '
        Me.txtValorAte.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.txtValorAte.Caption = "Sequência(Até):"
        Me.txtValorAte.ConsiderNullAsZero = False
        Me.txtValorAte.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.txtValorAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorAte.HelpButton = True
        Me.txtValorAte.KeyPreview = True
        Me.txtValorAte.Location = New System.Drawing.Point(524, 16)
        Me.txtValorAte.Mask = "###0"
        Me.txtValorAte.Name = "txtValorAte"
        Me.txtValorAte.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.txtValorAte.Size = New System.Drawing.Size(138, 20)
        Me.txtValorAte.TabIndex = 10
        Me.txtValorAte.Visible = False
        '
        'txtValorDe
        '
        Me.txtValorDe.Caption = "Sequência(De):"
        Me.txtValorDe.ConsiderNullAsZero = False
        Me.txtValorDe.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.txtValorDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDe.HelpButton = True
        Me.txtValorDe.KeyPreview = True
        Me.txtValorDe.Location = New System.Drawing.Point(380, 15)
        Me.txtValorDe.Mask = "###0"
        Me.txtValorDe.Name = "txtValorDe"
        Me.txtValorDe.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.txtValorDe.Size = New System.Drawing.Size(138, 20)
        Me.txtValorDe.TabIndex = 9
        Me.txtValorDe.Visible = False
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.txtValor.Caption = "Sequência:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.HelpButton = True
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(353, 41)
        Me.txtValor.Mask = "###0"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.txtValor.Size = New System.Drawing.Size(118, 20)
        Me.txtValor.TabIndex = 11
        Me.txtValor.Visible = False
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.suMaskRight
        Me.mskcdIndicador.Caption = "Indicador:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(7, 50)
        Me.mskcdIndicador.Mask = "###0"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdIndicador.Size = New System.Drawing.Size(126, 20)
        Me.mskcdIndicador.TabIndex = 8
        '
        'lbldsGrupo
        '
        Me.lbldsGrupo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsGrupo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsGrupo.Location = New System.Drawing.Point(589, 42)
        Me.lbldsGrupo.Name = "lbldsGrupo"
        Me.lbldsGrupo.Size = New System.Drawing.Size(171, 15)
        Me.lbldsGrupo.TabIndex = 30
        '
        'lblNmFuncionario
        '
        Me.lblNmFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmFuncionario.Location = New System.Drawing.Point(170, 20)
        Me.lblNmFuncionario.Name = "lblNmFuncionario"
        Me.lblNmFuncionario.Size = New System.Drawing.Size(295, 38)
        Me.lblNmFuncionario.TabIndex = 40
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optIndicador)
        Me.fraInformar.Controls.Add(Me.optValor)
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(4, 43)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(423, 45)
        Me.fraInformar.TabIndex = 0
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Geração por:"
        '
        'optIndicador
        '
        Me.optIndicador.BackColor = System.Drawing.SystemColors.Control
        Me.optIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndicador.Location = New System.Drawing.Point(166, 22)
        Me.optIndicador.Name = "optIndicador"
        Me.optIndicador.Size = New System.Drawing.Size(83, 18)
        Me.optIndicador.TabIndex = 1
        Me.optIndicador.Text = "&Indicador"
        Me.optIndicador.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(269, 23)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(142, 18)
        Me.optValor.TabIndex = 2
        Me.optValor.Text = "Indica&dor/Seleciona"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(63, 21)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(89, 18)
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
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(820, 39)
        Me.sbbButtonBar.TabIndex = 35
        '
        'LabelPessoa_000
        '
        Me.LabelPessoa_000.AutoSize = True
        Me.LabelPessoa_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_000.Location = New System.Drawing.Point(8, 374)
        Me.LabelPessoa_000.Name = "LabelPessoa_000"
        Me.LabelPessoa_000.Size = New System.Drawing.Size(263, 13)
        Me.LabelPessoa_000.TabIndex = 42
        Me.LabelPessoa_000.Text = "Os indicadores com (*) são obrigatórios por funcionário"
        '
        'panAviso
        '
        Me.panAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.panAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.panAviso.Controls.Add(Me.lblAviso)
        Me.panAviso.ForeColor = System.Drawing.SystemColors.Control
        Me.panAviso.Location = New System.Drawing.Point(26, 294)
        Me.panAviso.Name = "panAviso"
        Me.panAviso.Size = New System.Drawing.Size(292, 21)
        Me.panAviso.TabIndex = 43
        Me.panAviso.Visible = False
        '
        'lblAviso
        '
        Me.lblAviso.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblAviso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAviso.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblAviso.Location = New System.Drawing.Point(0, 0)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(288, 17)
        Me.lblAviso.TabIndex = 0
        Me.lblAviso.Text = "Aguarde..."
        Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMovimentoIndicadorFuncional
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(820, 403)
        Me.Controls.Add(Me.panAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlImprime)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.LabelPessoa_000)
        Me.HelpContextID = 446000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(160, 295)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoIndicadorFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuContratosM"
        Me.Text = "Indicador Funcional"
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImprime.ResumeLayout(False)
        CType(Me.txtIntervaloDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIntervaloAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgIndicadores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraDados.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panAviso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAviso.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents pnlImprime As SUControls.SUPictureBox
    Public WithEvents chkSemMovimento As SUControls.SUCheckBox
    Public WithEvents txtIntervaloDe As SUControls.SUMask
    Public WithEvents txtIntervaloAte As SUControls.SUMask
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents trgIndicadores As SUControls.SUGrid
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents chkGera As SUControls.SUCheckBox
    Public WithEvents chkSubstitui As SUControls.SUCheckBox
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtValorAte As SUControls.SUMask
    Public WithEvents txtValorDe As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents lbldsGrupo As SUControls.SULabel
    Public WithEvents lblNmFuncionario As SUControls.SULabel
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optIndicador As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LabelPessoa_000 As SUControls.SULabel
    Friend WithEvents panAviso As SUControls.SUPictureBox
    Friend WithEvents lblAviso As SUControls.SULabel
End Class
