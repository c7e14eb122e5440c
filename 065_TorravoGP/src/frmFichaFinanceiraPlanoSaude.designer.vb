<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFichaFinanceiraPlanoSaude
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFichaFinanceiraPlanoSaude))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.Frame1 = New SUControls.SUFrame
        Me.lblVerbaInscricao = New SUControls.SULabel
        Me.lblVerbaFaixaPart = New SUControls.SULabel
        Me.lblVerbaDifFunc = New SUControls.SULabel
        Me.lblVerbaBaseFunc = New SUControls.SULabel
        Me.Label11 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.Label9 = New SUControls.SULabel
        Me.lbl = New SUControls.SULabel
        Me.txtCdMatricula = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgFicha = New SUControls.SUGrid
        Me.mskMesAno = New SUControls.SUMask
        Me.mskcdOperadora = New SUControls.SUMask
        Me.cmdMesProximo = New SUControls.SUFocusButton
        Me.cmdMesAnterior = New SUControls.SUFocusButton
        Me.lblDataPagamento = New SUControls.SULabel
        Me.Label12 = New SUControls.SULabel
        Me.Label15 = New SUControls.SULabel
        Me.lblTotalEmpresa = New SUControls.SULabel
        Me.lblTotalFuncionario = New SUControls.SULabel
        Me.lblTotalInscricao = New SUControls.SULabel
        Me.lblvlInscricao = New SUControls.SULabel
        Me.lblvlFuncionario = New SUControls.SULabel
        Me.lblvlEmpresa = New SUControls.SULabel
        Me.Label10 = New SUControls.SULabel
        Me.Label4_000 = New SUControls.SULabel
        Me.Label2_000 = New SUControls.SULabel
        Me.Label8 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.lblcdOrgaoReduzido = New SUControls.SULabel
        Me.Frame1.SuspendLayout()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFicha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMesAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lblVerbaInscricao)
        Me.Frame1.Controls.Add(Me.lblVerbaFaixaPart)
        Me.Frame1.Controls.Add(Me.lblVerbaDifFunc)
        Me.Frame1.Controls.Add(Me.lblVerbaBaseFunc)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.lbl)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 112)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(855, 93)
        Me.Frame1.TabIndex = 22
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Instalação das Verbas da Ficha Financeira"
        '
        'lblVerbaInscricao
        '
        Me.lblVerbaInscricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbaInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbaInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbaInscricao.Location = New System.Drawing.Point(298, 68)
        Me.lblVerbaInscricao.Name = "lblVerbaInscricao"
        Me.lblVerbaInscricao.Size = New System.Drawing.Size(481, 17)
        Me.lblVerbaInscricao.TabIndex = 30
        '
        'lblVerbaFaixaPart
        '
        Me.lblVerbaFaixaPart.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbaFaixaPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbaFaixaPart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbaFaixaPart.Location = New System.Drawing.Point(298, 52)
        Me.lblVerbaFaixaPart.Name = "lblVerbaFaixaPart"
        Me.lblVerbaFaixaPart.Size = New System.Drawing.Size(481, 17)
        Me.lblVerbaFaixaPart.TabIndex = 29
        '
        'lblVerbaDifFunc
        '
        Me.lblVerbaDifFunc.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbaDifFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbaDifFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbaDifFunc.Location = New System.Drawing.Point(298, 36)
        Me.lblVerbaDifFunc.Name = "lblVerbaDifFunc"
        Me.lblVerbaDifFunc.Size = New System.Drawing.Size(481, 17)
        Me.lblVerbaDifFunc.TabIndex = 28
        '
        'lblVerbaBaseFunc
        '
        Me.lblVerbaBaseFunc.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbaBaseFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbaBaseFunc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbaBaseFunc.Location = New System.Drawing.Point(298, 20)
        Me.lblVerbaBaseFunc.Name = "lblVerbaBaseFunc"
        Me.lblVerbaBaseFunc.Size = New System.Drawing.Size(481, 17)
        Me.lblVerbaBaseFunc.TabIndex = 27
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(62, 68)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(225, 17)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Verba do Valor da Inclusão do Funcionário:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(281, 17)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Verba do Valor da Faixa de Participação da Empresa:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(22, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(265, 17)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Verba Base para a Mensalidade do Plano:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.SystemColors.Control
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.Location = New System.Drawing.Point(22, 36)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(265, 17)
        Me.lbl.TabIndex = 23
        Me.lbl.Text = "Verba do Valor do Funcionário:"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.DataType = SUControls.SUMaskDataType.Integer
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(66, 64)
        Me.txtCdMatricula.Mask = "######-#"
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(225, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(74, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(480, 20)
        Me.txtNmFuncionario.TabIndex = 1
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
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Carga Inicial"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(866, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgFicha
        '
        Me.trgFicha.AutoRedraw = True
        Me.trgFicha.Editable = True
        Me.trgFicha.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFicha.KeyPreview = True
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.Horizontal
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Dependente"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Horizontal
        SuGridColumn15.HelpButton = True
        SuGridColumn15.LeaveIfEmpty = True
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = "###0"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn15.ValidateWithClick = True
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 10
        SuGridColumn15.ZeroIsValid = True
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn12.Header = "Nome"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn12.HelpButton = True
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 25
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn13.Header = "Grau de Parentesco"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 17
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "Plano / Descrição"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn20.HelpButton = True
        SuGridColumn20.Length = 3
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn20.VListStyle = 0
        SuGridColumn20.Width = 26
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Faixa Etária"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn14.HelpButton = True
        SuGridColumn14.Length = 2
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 10
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Horizontal
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Valor da Empresa"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Horizontal
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "########0.00"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 16
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Horizontal
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Valor do Funcionário"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Horizontal
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "########0.00"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 17
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.Horizontal
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn16.Editable = True
        SuGridColumn16.Header = "Valor da Inclusão"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Horizontal
        SuGridColumn16.Length = 0
        SuGridColumn16.Mask = "########0.00"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 16
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Horizontal
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn18.Editable = True
        SuGridColumn18.Header = "Valor do INSS"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Horizontal
        SuGridColumn18.Length = 0
        SuGridColumn18.Mask = "########0.00"
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Horizontal
        SuGridColumn19.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Valor das Despesas"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Horizontal
        SuGridColumn19.Length = 0
        SuGridColumn19.Mask = "########0.00"
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.Both
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 18
        SuGridColumn19.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn15)
        SuGridLayout2.Columns.Add(SuGridColumn12)
        SuGridLayout2.Columns.Add(SuGridColumn13)
        SuGridLayout2.Columns.Add(SuGridColumn20)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn16)
        SuGridLayout2.Columns.Add(SuGridColumn18)
        SuGridLayout2.Columns.Add(SuGridColumn19)
        Me.trgFicha.Layouts.Add(SuGridLayout2)
        Me.trgFicha.LineInsertType = SUControls.SUGridLineInsertType.InsertAfter
        Me.trgFicha.Location = New System.Drawing.Point(4, 232)
        Me.trgFicha.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCellOnly
        Me.trgFicha.Name = "trgFicha"
        Me.trgFicha.RemoveEmptyRowOnExit = True
        Me.trgFicha.Size = New System.Drawing.Size(857, 124)
        Me.trgFicha.TabIndex = 6
        '
        'mskMesAno
        '
        Me.mskMesAno.Caption = "Mês/Ano:"
        Me.mskMesAno.ConsiderNullAsZero = False
        Me.mskMesAno.DataType = SUControls.SUMaskDataType.Date
        Me.mskMesAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesAno.HelpButton = True
        Me.mskMesAno.KeyPreview = True
        Me.mskMesAno.Location = New System.Drawing.Point(66, 88)
        Me.mskMesAno.Mask = "MM/YYYY"
        Me.mskMesAno.Name = "mskMesAno"
        Me.mskMesAno.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskMesAno.Size = New System.Drawing.Size(133, 20)
        Me.mskMesAno.TabIndex = 4
        Me.mskMesAno.Version = SUControls.SUMaskButton.mskPesquisa
        '
        'mskcdOperadora
        '
        Me.mskcdOperadora.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskcdOperadora.Caption = "Operadora:"
        Me.mskcdOperadora.ConsiderNullAsZero = False
        Me.mskcdOperadora.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOperadora.DescriptionLength = 35
        Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOperadora.HelpButton = True
        Me.mskcdOperadora.KeyPreview = True
        Me.mskcdOperadora.Location = New System.Drawing.Point(248, 88)
        Me.mskcdOperadora.Mask = "###"
        Me.mskcdOperadora.Name = "mskcdOperadora"
        Me.mskcdOperadora.Size = New System.Drawing.Size(509, 20)
        Me.mskcdOperadora.TabIndex = 5
        '
        'cmdMesProximo
        '
        Me.cmdMesProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesProximo.Image = CType(resources.GetObject("cmdMesProximo.Image"), System.Drawing.Image)
        Me.cmdMesProximo.Location = New System.Drawing.Point(217, 88)
        Me.cmdMesProximo.Name = "cmdMesProximo"
        Me.cmdMesProximo.Picture = CType(resources.GetObject("cmdMesProximo.Picture"), System.Drawing.Image)
        Me.cmdMesProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMesProximo.TabIndex = 40
        Me.cmdMesProximo.TabStop = False
        Me.cmdMesProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesProximo.UseVisualStyleBackColor = False
        '
        'cmdMesAnterior
        '
        Me.cmdMesAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesAnterior.Image = CType(resources.GetObject("cmdMesAnterior.Image"), System.Drawing.Image)
        Me.cmdMesAnterior.Location = New System.Drawing.Point(200, 88)
        Me.cmdMesAnterior.Name = "cmdMesAnterior"
        Me.cmdMesAnterior.Picture = CType(resources.GetObject("cmdMesAnterior.Picture"), System.Drawing.Image)
        Me.cmdMesAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMesAnterior.TabIndex = 39
        Me.cmdMesAnterior.TabStop = False
        Me.cmdMesAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesAnterior.UseVisualStyleBackColor = False
        '
        'lblDataPagamento
        '
        Me.lblDataPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataPagamento.Location = New System.Drawing.Point(112, 360)
        Me.lblDataPagamento.Name = "lblDataPagamento"
        Me.lblDataPagamento.Size = New System.Drawing.Size(97, 17)
        Me.lblDataPagamento.TabIndex = 42
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(8, 360)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(105, 17)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "Data do Pagamento:"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(320, 360)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(225, 17)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "Total da Ficha Financeira do Plano de Saúde:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalEmpresa
        '
        Me.lblTotalEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalEmpresa.Location = New System.Drawing.Point(559, 360)
        Me.lblTotalEmpresa.Name = "lblTotalEmpresa"
        Me.lblTotalEmpresa.Size = New System.Drawing.Size(89, 17)
        Me.lblTotalEmpresa.TabIndex = 37
        Me.lblTotalEmpresa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalFuncionario
        '
        Me.lblTotalFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalFuncionario.Location = New System.Drawing.Point(652, 360)
        Me.lblTotalFuncionario.Name = "lblTotalFuncionario"
        Me.lblTotalFuncionario.Size = New System.Drawing.Size(105, 17)
        Me.lblTotalFuncionario.TabIndex = 36
        Me.lblTotalFuncionario.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalInscricao
        '
        Me.lblTotalInscricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalInscricao.Location = New System.Drawing.Point(768, 360)
        Me.lblTotalInscricao.Name = "lblTotalInscricao"
        Me.lblTotalInscricao.Size = New System.Drawing.Size(89, 17)
        Me.lblTotalInscricao.TabIndex = 35
        Me.lblTotalInscricao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlInscricao
        '
        Me.lblvlInscricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlInscricao.Location = New System.Drawing.Point(768, 216)
        Me.lblvlInscricao.Name = "lblvlInscricao"
        Me.lblvlInscricao.Size = New System.Drawing.Size(89, 17)
        Me.lblvlInscricao.TabIndex = 34
        Me.lblvlInscricao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlFuncionario
        '
        Me.lblvlFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlFuncionario.Location = New System.Drawing.Point(651, 216)
        Me.lblvlFuncionario.Name = "lblvlFuncionario"
        Me.lblvlFuncionario.Size = New System.Drawing.Size(105, 17)
        Me.lblvlFuncionario.TabIndex = 33
        Me.lblvlFuncionario.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlEmpresa
        '
        Me.lblvlEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlEmpresa.Location = New System.Drawing.Point(559, 216)
        Me.lblvlEmpresa.Name = "lblvlEmpresa"
        Me.lblvlEmpresa.Size = New System.Drawing.Size(89, 17)
        Me.lblvlEmpresa.TabIndex = 32
        Me.lblvlEmpresa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(416, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(129, 17)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Totais da Ficha Financeira:"
        '
        'Label4_000
        '
        Me.Label4_000.AutoSize = True
        Me.Label4_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label4_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_000.Location = New System.Drawing.Point(0, 14)
        Me.Label4_000.Name = "Label4_000"
        Me.Label4_000.Size = New System.Drawing.Size(100, 13)
        Me.Label4_000.TabIndex = 13
        Me.Label4_000.Text = "Matrícula/Contrato:"
        Me.Label4_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2_000
        '
        Me.Label2_000.AutoSize = True
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(0, 14)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(100, 13)
        Me.Label2_000.TabIndex = 12
        Me.Label2_000.Text = "Matrícula/Contrato:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 19)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Nome:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(0, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 19)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Nome:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Matrícula:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 8
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 259)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 7
        '
        'frmFichaFinanceiraPlanoSaude
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(866, 383)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.trgFicha)
        Me.Controls.Add(Me.mskMesAno)
        Me.Controls.Add(Me.mskcdOperadora)
        Me.Controls.Add(Me.cmdMesProximo)
        Me.Controls.Add(Me.cmdMesAnterior)
        Me.Controls.Add(Me.lblDataPagamento)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblTotalEmpresa)
        Me.Controls.Add(Me.lblTotalFuncionario)
        Me.Controls.Add(Me.lblTotalInscricao)
        Me.Controls.Add(Me.lblvlInscricao)
        Me.Controls.Add(Me.lblvlFuncionario)
        Me.Controls.Add(Me.lblvlEmpresa)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label4_000)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 605000
        Me.HelpFile = frmBase.HelpFiles.GP_Plano_de_Saude
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(153, 205)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFichaFinanceiraPlanoSaude"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ficha Financeira do Plano de Saúde"
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFicha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMesAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents Frame1 As SUControls.SUFrame
	Public WithEvents lblVerbaInscricao As SUControls.SULabel
	Public WithEvents lblVerbaFaixaPart As SUControls.SULabel
	Public WithEvents lblVerbaDifFunc As SUControls.SULabel
	Public WithEvents lblVerbaBaseFunc As SUControls.SULabel
	Public WithEvents Label11 As SUControls.SULabel
	Public WithEvents Label1 As SUControls.SULabel
	Public WithEvents Label9 As SUControls.SULabel
	Public WithEvents lbl As SUControls.SULabel
	Public WithEvents txtCdMatricula As SUControls.SUMask
	Public WithEvents mskSqContrato As SUControls.SUMask
	Public WithEvents txtNmFuncionario As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents trgFicha As SUControls.SUGrid
	Public WithEvents mskMesAno As SUControls.SUMask
	Public WithEvents mskcdOperadora As SUControls.SUMask
	Public WithEvents cmdMesProximo As SUControls.SUFocusButton
	Public WithEvents cmdMesAnterior As SUControls.SUFocusButton
	Public WithEvents lblDataPagamento As SUControls.SULabel
	Public WithEvents Label12 As SUControls.SULabel
	Public WithEvents Label15 As SUControls.SULabel
	Public WithEvents lblTotalEmpresa As SUControls.SULabel
	Public WithEvents lblTotalFuncionario As SUControls.SULabel
	Public WithEvents lblTotalInscricao As SUControls.SULabel
	Public WithEvents lblvlInscricao As SUControls.SULabel
	Public WithEvents lblvlFuncionario As SUControls.SULabel
	Public WithEvents lblvlEmpresa As SUControls.SULabel
	Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents Label4_000 As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
	Public WithEvents Label8 As SUControls.SULabel
	Public WithEvents Label7 As SUControls.SULabel
	Public WithEvents Label6 As SUControls.SULabel
	Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class
