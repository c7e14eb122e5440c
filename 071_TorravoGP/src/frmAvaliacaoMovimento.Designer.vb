<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoMovimento
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvaliacaoMovimento))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraAvaliacao = New SUControls.SUFrame()
        Me.chkIgnora = New SUControls.SUCheckBox()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.fraPessoa = New SUControls.SUFrame()
        Me.mskDataAdmissao = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.trgSequencia = New SUControls.SUGrid()
        Me.lblSituacaoContrato = New SUControls.SULabel()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.optSeleciona = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.fraAvaliacao.SuspendLayout()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPessoa.SuspendLayout()
        CType(Me.mskDataAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraAvaliacao
        '
        Me.fraAvaliacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAvaliacao.Controls.Add(Me.chkIgnora)
        Me.fraAvaliacao.Controls.Add(Me.trgMovimento)
        Me.fraAvaliacao.Controls.Add(Me.mskdtAte)
        Me.fraAvaliacao.Controls.Add(Me.mskDtDe)
        Me.fraAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAvaliacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAvaliacao.Location = New System.Drawing.Point(-8, 176)
        Me.fraAvaliacao.Name = "fraAvaliacao"
        Me.fraAvaliacao.Size = New System.Drawing.Size(800, 353)
        Me.fraAvaliacao.TabIndex = 13
        Me.fraAvaliacao.TabStop = False
        Me.fraAvaliacao.Visible = False
        '
        'chkIgnora
        '
        Me.chkIgnora.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnora.Location = New System.Drawing.Point(321, 18)
        Me.chkIgnora.Name = "chkIgnora"
        Me.chkIgnora.Size = New System.Drawing.Size(138, 18)
        Me.chkIgnora.TabIndex = 23
        Me.chkIgnora.Text = "&Não mostrar criticados"
        Me.chkIgnora.UseVisualStyleBackColor = False
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.DataMode = CType(0, SUControls.SUGridDataMode)
        Me.trgMovimento.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn1.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn1.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn1.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "#######"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Seq."
        SuGridColumn2.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn3.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 30
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn4.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn4.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn4.Field = "nrCiclo"
        SuGridColumn4.Header = "Ciclo"
        SuGridColumn4.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "###0"
        SuGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 5
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn5.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn5.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn5.Field = "dtAvaliacao"
        SuGridColumn5.Header = "Data"
        SuGridColumn5.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn5.Length = 50
        SuGridColumn5.Mask = "DD/MM/YY"
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 10
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn6.ColumnType = CType(0, SUControls.SUGridColumnType)
        SuGridColumn6.Field = "dsObs"
        SuGridColumn6.Header = "Observação"
        SuGridColumn6.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn6.Mask = "&&&&&"
        SuGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 30
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridColumn7.Editable = True
        SuGridColumn7.Mask = "&&&&&"
        SuGridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn7)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.Layouts.Add(SuGridLayout3)
        Me.trgMovimento.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgMovimento.Location = New System.Drawing.Point(8, 39)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(784, 304)
        Me.trgMovimento.TabIndex = 15
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(177, 15)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtAte.Size = New System.Drawing.Size(130, 20)
        Me.mskdtAte.TabIndex = 14
        Me.mskdtAte.Version = CType(1, SUControls.SUMaskButton)
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(9, 15)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtDe.Size = New System.Drawing.Size(154, 20)
        Me.mskDtDe.TabIndex = 13
        Me.mskDtDe.Version = CType(1, SUControls.SUMaskButton)
        '
        'fraPessoa
        '
        Me.fraPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPessoa.Controls.Add(Me.mskDataAdmissao)
        Me.fraPessoa.Controls.Add(Me.mskSqContrato)
        Me.fraPessoa.Controls.Add(Me.txtNmFuncionario)
        Me.fraPessoa.Controls.Add(Me.txtCdMatricula)
        Me.fraPessoa.Controls.Add(Me.trgSequencia)
        Me.fraPessoa.Controls.Add(Me.lblSituacaoContrato)
        Me.fraPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPessoa.Location = New System.Drawing.Point(7, 76)
        Me.fraPessoa.Name = "fraPessoa"
        Me.fraPessoa.Size = New System.Drawing.Size(800, 353)
        Me.fraPessoa.TabIndex = 0
        Me.fraPessoa.TabStop = False
        '
        'mskDataAdmissao
        '
        Me.mskDataAdmissao.Caption = "Admissão:"
        Me.mskDataAdmissao.ConsiderNullAsZero = False
        Me.mskDataAdmissao.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDataAdmissao.Enabled = False
        Me.mskDataAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAdmissao.KeyPreview = True
        Me.mskDataAdmissao.Location = New System.Drawing.Point(603, 17)
        Me.mskDataAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDataAdmissao.Name = "mskDataAdmissao"
        Me.mskDataAdmissao.Size = New System.Drawing.Size(137, 20)
        Me.mskDataAdmissao.TabIndex = 25
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(226, 46)
        Me.mskSqContrato.Mask = "##0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskSqContrato.Size = New System.Drawing.Size(83, 20)
        Me.mskSqContrato.TabIndex = 10
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(73, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(65, 46)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 5
        '
        'trgSequencia
        '
        Me.trgSequencia.AutoRedraw = True
        Me.trgSequencia.Editable = True
        Me.trgSequencia.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencia.KeyPreview = True
        SuGridColumn8.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn8.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Ciclo"
        SuGridColumn8.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "###0"
        SuGridColumn8.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 5
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn9.Header = "Cargo"
        SuGridColumn9.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "####"
        SuGridColumn9.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn9.ToolTipType = CType(4, SUControls.SUGridToolTipType)
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 6
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn10.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn10.Header = "Sit. Cont."
        SuGridColumn10.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "####"
        SuGridColumn10.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 10
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn11.Header = "Avaliação"
        SuGridColumn11.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn11.LeaveIfEmpty = True
        SuGridColumn11.LeaveIfZero = True
        SuGridColumn11.Length = 4
        SuGridColumn11.Required = True
        SuGridColumn11.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 40
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn12.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "Data"
        SuGridColumn12.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn12.LeaveIfEmpty = True
        SuGridColumn12.Length = 10
        SuGridColumn12.Mask = "DD/MM/YYYY"
        SuGridColumn12.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 14
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn13.Header = "Tipo"
        SuGridColumn13.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn13.Length = 10
        SuGridColumn13.Mask = "&&&&&"
        SuGridColumn13.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 10
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn14.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn14.Header = "Pontos"
        SuGridColumn14.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "###0.0000"
        SuGridColumn14.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn15.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn15.Header = "Nota"
        SuGridColumn15.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = "###0.0000"
        SuGridColumn15.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 9
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn16.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn16.Editable = True
        SuGridColumn16.Header = "Sit. Avaliação"
        SuGridColumn16.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn16.HelpButton = True
        SuGridColumn16.Length = 0
        SuGridColumn16.Mask = "####"
        SuGridColumn16.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn16.ToolTipType = CType(4, SUControls.SUGridToolTipType)
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 10
        SuGridColumn16.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn12)
        SuGridLayout2.Columns.Add(SuGridColumn13)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        SuGridLayout2.Columns.Add(SuGridColumn15)
        SuGridLayout2.Columns.Add(SuGridColumn16)
        SuGridColumn17.Editable = True
        SuGridColumn17.Mask = "&&&&&"
        SuGridColumn17.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn17)
        Me.trgSequencia.Layouts.Add(SuGridLayout2)
        Me.trgSequencia.Layouts.Add(SuGridLayout4)
        Me.trgSequencia.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgSequencia.Location = New System.Drawing.Point(9, 76)
        Me.trgSequencia.Name = "trgSequencia"
        Me.trgSequencia.RemoveEmptyRowOnExit = True
        Me.trgSequencia.Size = New System.Drawing.Size(784, 268)
        Me.trgSequencia.TabIndex = 11
        '
        'lblSituacaoContrato
        '
        Me.lblSituacaoContrato.Appearance = CType(0, VBLibrary.VB6AppearanceConstants)
        Me.lblSituacaoContrato.BackColor = System.Drawing.SystemColors.Window
        Me.lblSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacaoContrato.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSituacaoContrato.Location = New System.Drawing.Point(315, 48)
        Me.lblSituacaoContrato.Name = "lblSituacaoContrato"
        Me.lblSituacaoContrato.Size = New System.Drawing.Size(246, 18)
        Me.lblSituacaoContrato.TabIndex = 24
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Controls.Add(Me.optSeleciona)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(7, 38)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(806, 34)
        Me.fraInformar.TabIndex = 18
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Geração por:"
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(118, 14)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(89, 18)
        Me.optMatricula.TabIndex = 18
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'optSeleciona
        '
        Me.optSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.optSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeleciona.Location = New System.Drawing.Point(286, 14)
        Me.optSeleciona.Name = "optSeleciona"
        Me.optSeleciona.Size = New System.Drawing.Size(90, 18)
        Me.optSeleciona.TabIndex = 17
        Me.optSeleciona.Text = "Sele&ciona"
        Me.optSeleciona.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "G"
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Grava"
        SuButtonBarButton5.AccessKey = "E"
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Text = "Exclui"
        SuButtonBarButton6.AccessKey = "B"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Enabled = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Gera"
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(816, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(451, 258)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 21
        Me.cmdCancelaProcesso.Text = "C&ancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = CType(0, VBLibrary.Threed.Constants_BackStyle)
        Me.pnlAviso.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.pnlAviso.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(161, 258)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 22
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'frmAvaliacaoMovimento
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(816, 439)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraAvaliacao)
        Me.Controls.Add(Me.fraPessoa)
        Me.Controls.Add(Me.fraInformar)
        Me.HelpContextID = 429000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAvaliacaoMovimento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Movimento"
        Me.fraAvaliacao.ResumeLayout(False)
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPessoa.ResumeLayout(False)
        CType(Me.mskDataAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraAvaliacao As SUControls.SUFrame
    Public WithEvents chkIgnora As SUControls.SUCheckBox
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents fraPessoa As SUControls.SUFrame
    Public WithEvents mskDataAdmissao As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents trgSequencia As SUControls.SUGrid
    Public WithEvents lblSituacaoContrato As SUControls.SULabel
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents optSeleciona As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
