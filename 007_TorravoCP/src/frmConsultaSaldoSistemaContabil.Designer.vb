<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaSaldoSistemaContabil
    Inherits SUControls.SUForm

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  Não o modifique
    'usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaSaldoSistemaContabil))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblVlPatrimAnterior = New SUControls.SULabel()
        Me.lblVlTotalAtual = New SUControls.SULabel()
        Me.lblVlCompenAtual = New SUControls.SULabel()
        Me.lblVlOrcamAtual = New SUControls.SULabel()
        Me.lblVlPatrimAtual = New SUControls.SULabel()
        Me.lblVlFinancAtual = New SUControls.SULabel()
        Me.lblVlTotalCredito = New SUControls.SULabel()
        Me.lblVlCompenCredito = New SUControls.SULabel()
        Me.lblVlOrcamCredito = New SUControls.SULabel()
        Me.lblVlPatrimCredito = New SUControls.SULabel()
        Me.lblVlFinancCredito = New SUControls.SULabel()
        Me.lblVlTotalDebito = New SUControls.SULabel()
        Me.lblVlCompenDebito = New SUControls.SULabel()
        Me.lblVlOrcamDebito = New SUControls.SULabel()
        Me.lblVlPatrimDebito = New SUControls.SULabel()
        Me.lblVlFinancDebito = New SUControls.SULabel()
        Me.lblVlTotalAnterior = New SUControls.SULabel()
        Me.lblVlCompenAnterior = New SUControls.SULabel()
        Me.lblVlOrcamAnterior = New SUControls.SULabel()
        Me.lblVlFinancAnterior = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(8, 64)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(205, 77)
        Me.fraPeriodo.TabIndex = 1
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(8, 24)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.umbNone
        Me.mskdtInicial.Size = New System.Drawing.Size(164, 19)
        Me.mskdtInicial.TabIndex = 2
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.txtCalendar
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(12, 48)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.umbNone
        Me.mskdtFinal.Size = New System.Drawing.Size(160, 19)
        Me.mskdtFinal.TabIndex = 3
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.txtCalendar
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.sumInteger
        Me.mskcdUG.DescriptionLength = 33
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.umbNone
        Me.mskcdUG.Size = New System.Drawing.Size(513, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'sbbButtonBar
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(526, 39)
        Me.sbbButtonBar.TabIndex = 9
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'lblVlPatrimAnterior
        '
        Me.lblVlPatrimAnterior.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlPatrimAnterior.AutoSize = False
        Me.lblVlPatrimAnterior.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlPatrimAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPatrimAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPatrimAnterior.Location = New System.Drawing.Point(104, 200)
        Me.lblVlPatrimAnterior.Name = "lblVlPatrimAnterior"
        Me.lblVlPatrimAnterior.Size = New System.Drawing.Size(97, 17)
        Me.lblVlPatrimAnterior.TabIndex = 34
        '
        'lblVlTotalAtual
        '
        Me.lblVlTotalAtual.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlTotalAtual.AutoSize = False
        Me.lblVlTotalAtual.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlTotalAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlTotalAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlTotalAtual.Location = New System.Drawing.Point(416, 272)
        Me.lblVlTotalAtual.Name = "lblVlTotalAtual"
        Me.lblVlTotalAtual.Size = New System.Drawing.Size(97, 17)
        Me.lblVlTotalAtual.TabIndex = 33
        '
        'lblVlCompenAtual
        '
        Me.lblVlCompenAtual.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlCompenAtual.AutoSize = False
        Me.lblVlCompenAtual.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlCompenAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlCompenAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlCompenAtual.Location = New System.Drawing.Point(416, 248)
        Me.lblVlCompenAtual.Name = "lblVlCompenAtual"
        Me.lblVlCompenAtual.Size = New System.Drawing.Size(97, 17)
        Me.lblVlCompenAtual.TabIndex = 32
        '
        'lblVlOrcamAtual
        '
        Me.lblVlOrcamAtual.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlOrcamAtual.AutoSize = False
        Me.lblVlOrcamAtual.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlOrcamAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlOrcamAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlOrcamAtual.Location = New System.Drawing.Point(416, 224)
        Me.lblVlOrcamAtual.Name = "lblVlOrcamAtual"
        Me.lblVlOrcamAtual.Size = New System.Drawing.Size(97, 17)
        Me.lblVlOrcamAtual.TabIndex = 31
        '
        'lblVlPatrimAtual
        '
        Me.lblVlPatrimAtual.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlPatrimAtual.AutoSize = False
        Me.lblVlPatrimAtual.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlPatrimAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPatrimAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPatrimAtual.Location = New System.Drawing.Point(416, 200)
        Me.lblVlPatrimAtual.Name = "lblVlPatrimAtual"
        Me.lblVlPatrimAtual.Size = New System.Drawing.Size(97, 17)
        Me.lblVlPatrimAtual.TabIndex = 30
        '
        'lblVlFinancAtual
        '
        Me.lblVlFinancAtual.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlFinancAtual.AutoSize = False
        Me.lblVlFinancAtual.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlFinancAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlFinancAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlFinancAtual.Location = New System.Drawing.Point(416, 176)
        Me.lblVlFinancAtual.Name = "lblVlFinancAtual"
        Me.lblVlFinancAtual.Size = New System.Drawing.Size(97, 17)
        Me.lblVlFinancAtual.TabIndex = 29
        '
        'lblVlTotalCredito
        '
        Me.lblVlTotalCredito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlTotalCredito.AutoSize = False
        Me.lblVlTotalCredito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlTotalCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlTotalCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlTotalCredito.Location = New System.Drawing.Point(312, 272)
        Me.lblVlTotalCredito.Name = "lblVlTotalCredito"
        Me.lblVlTotalCredito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlTotalCredito.TabIndex = 28
        '
        'lblVlCompenCredito
        '
        Me.lblVlCompenCredito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlCompenCredito.AutoSize = False
        Me.lblVlCompenCredito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlCompenCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlCompenCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlCompenCredito.Location = New System.Drawing.Point(312, 248)
        Me.lblVlCompenCredito.Name = "lblVlCompenCredito"
        Me.lblVlCompenCredito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlCompenCredito.TabIndex = 27
        '
        'lblVlOrcamCredito
        '
        Me.lblVlOrcamCredito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlOrcamCredito.AutoSize = False
        Me.lblVlOrcamCredito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlOrcamCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlOrcamCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlOrcamCredito.Location = New System.Drawing.Point(312, 224)
        Me.lblVlOrcamCredito.Name = "lblVlOrcamCredito"
        Me.lblVlOrcamCredito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlOrcamCredito.TabIndex = 26
        '
        'lblVlPatrimCredito
        '
        Me.lblVlPatrimCredito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlPatrimCredito.AutoSize = False
        Me.lblVlPatrimCredito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlPatrimCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPatrimCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPatrimCredito.Location = New System.Drawing.Point(312, 200)
        Me.lblVlPatrimCredito.Name = "lblVlPatrimCredito"
        Me.lblVlPatrimCredito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlPatrimCredito.TabIndex = 25
        '
        'lblVlFinancCredito
        '
        Me.lblVlFinancCredito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlFinancCredito.AutoSize = False
        Me.lblVlFinancCredito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlFinancCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlFinancCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlFinancCredito.Location = New System.Drawing.Point(312, 176)
        Me.lblVlFinancCredito.Name = "lblVlFinancCredito"
        Me.lblVlFinancCredito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlFinancCredito.TabIndex = 24
        '
        'lblVlTotalDebito
        '
        Me.lblVlTotalDebito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlTotalDebito.AutoSize = False
        Me.lblVlTotalDebito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlTotalDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlTotalDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlTotalDebito.Location = New System.Drawing.Point(208, 272)
        Me.lblVlTotalDebito.Name = "lblVlTotalDebito"
        Me.lblVlTotalDebito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlTotalDebito.TabIndex = 23
        '
        'lblVlCompenDebito
        '
        Me.lblVlCompenDebito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlCompenDebito.AutoSize = False
        Me.lblVlCompenDebito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlCompenDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlCompenDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlCompenDebito.Location = New System.Drawing.Point(208, 248)
        Me.lblVlCompenDebito.Name = "lblVlCompenDebito"
        Me.lblVlCompenDebito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlCompenDebito.TabIndex = 22
        '
        'lblVlOrcamDebito
        '
        Me.lblVlOrcamDebito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlOrcamDebito.AutoSize = False
        Me.lblVlOrcamDebito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlOrcamDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlOrcamDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlOrcamDebito.Location = New System.Drawing.Point(208, 224)
        Me.lblVlOrcamDebito.Name = "lblVlOrcamDebito"
        Me.lblVlOrcamDebito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlOrcamDebito.TabIndex = 21
        '
        'lblVlPatrimDebito
        '
        Me.lblVlPatrimDebito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlPatrimDebito.AutoSize = False
        Me.lblVlPatrimDebito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlPatrimDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPatrimDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPatrimDebito.Location = New System.Drawing.Point(208, 200)
        Me.lblVlPatrimDebito.Name = "lblVlPatrimDebito"
        Me.lblVlPatrimDebito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlPatrimDebito.TabIndex = 20
        '
        'lblVlFinancDebito
        '
        Me.lblVlFinancDebito.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlFinancDebito.AutoSize = False
        Me.lblVlFinancDebito.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlFinancDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlFinancDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlFinancDebito.Location = New System.Drawing.Point(208, 176)
        Me.lblVlFinancDebito.Name = "lblVlFinancDebito"
        Me.lblVlFinancDebito.Size = New System.Drawing.Size(97, 17)
        Me.lblVlFinancDebito.TabIndex = 19
        '
        'lblVlTotalAnterior
        '
        Me.lblVlTotalAnterior.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlTotalAnterior.AutoSize = False
        Me.lblVlTotalAnterior.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlTotalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlTotalAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlTotalAnterior.Location = New System.Drawing.Point(104, 272)
        Me.lblVlTotalAnterior.Name = "lblVlTotalAnterior"
        Me.lblVlTotalAnterior.Size = New System.Drawing.Size(97, 17)
        Me.lblVlTotalAnterior.TabIndex = 18
        '
        'lblVlCompenAnterior
        '
        Me.lblVlCompenAnterior.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlCompenAnterior.AutoSize = False
        Me.lblVlCompenAnterior.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlCompenAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlCompenAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlCompenAnterior.Location = New System.Drawing.Point(104, 248)
        Me.lblVlCompenAnterior.Name = "lblVlCompenAnterior"
        Me.lblVlCompenAnterior.Size = New System.Drawing.Size(97, 17)
        Me.lblVlCompenAnterior.TabIndex = 17
        '
        'lblVlOrcamAnterior
        '
        Me.lblVlOrcamAnterior.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlOrcamAnterior.AutoSize = False
        Me.lblVlOrcamAnterior.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlOrcamAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlOrcamAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlOrcamAnterior.Location = New System.Drawing.Point(104, 224)
        Me.lblVlOrcamAnterior.Name = "lblVlOrcamAnterior"
        Me.lblVlOrcamAnterior.Size = New System.Drawing.Size(97, 17)
        Me.lblVlOrcamAnterior.TabIndex = 16
        '
        'lblVlFinancAnterior
        '
        Me.lblVlFinancAnterior.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlFinancAnterior.AutoSize = False
        Me.lblVlFinancAnterior.BackColor = VBLibrary.VB6Support.FromOleColor6(8421631)
        Me.lblVlFinancAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlFinancAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlFinancAnterior.Location = New System.Drawing.Point(104, 176)
        Me.lblVlFinancAnterior.Name = "lblVlFinancAnterior"
        Me.lblVlFinancAnterior.Size = New System.Drawing.Size(97, 17)
        Me.lblVlFinancAnterior.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = False
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(8, 272)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 17)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Total"
        '
        'Label9
        '
        Me.Label9.AutoSize = False
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 17)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Compensado"
        '
        'Label8
        '
        Me.Label8.AutoSize = False
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 224)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 17)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Orçamentário"
        '
        'Label7
        '
        Me.Label7.AutoSize = False
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 200)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 17)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Patrimonial"
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Financeiro"
        '
        'Label6
        '
        Me.Label6.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(416, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(97, 17)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Saldo Atual"
        '
        'Label5
        '
        Me.Label5.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label5.AutoSize = False
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(304, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Crédito"
        '
        'Label4
        '
        Me.Label4.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(208, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Débito"
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(104, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Saldo Anterior"
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 152)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Sistema"
        '
        'frmConsultaSaldoSistemaContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(526, 294)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, -2)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmConsultaSaldoSistemaContabil"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Saldo por Sistema Contábil"
        Me.Controls.Add(Me.fraPeriodo)
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblVlPatrimAnterior)
        Me.Controls.Add(Me.lblVlTotalAtual)
        Me.Controls.Add(Me.lblVlCompenAtual)
        Me.Controls.Add(Me.lblVlOrcamAtual)
        Me.Controls.Add(Me.lblVlPatrimAtual)
        Me.Controls.Add(Me.lblVlFinancAtual)
        Me.Controls.Add(Me.lblVlTotalCredito)
        Me.Controls.Add(Me.lblVlCompenCredito)
        Me.Controls.Add(Me.lblVlOrcamCredito)
        Me.Controls.Add(Me.lblVlPatrimCredito)
        Me.Controls.Add(Me.lblVlFinancCredito)
        Me.Controls.Add(Me.lblVlTotalDebito)
        Me.Controls.Add(Me.lblVlCompenDebito)
        Me.Controls.Add(Me.lblVlOrcamDebito)
        Me.Controls.Add(Me.lblVlPatrimDebito)
        Me.Controls.Add(Me.lblVlFinancDebito)
        Me.Controls.Add(Me.lblVlTotalAnterior)
        Me.Controls.Add(Me.lblVlCompenAnterior)
        Me.Controls.Add(Me.lblVlOrcamAnterior)
        Me.Controls.Add(Me.lblVlFinancAnterior)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblVlPatrimAnterior As SUControls.SULabel
    Public WithEvents lblVlTotalAtual As SUControls.SULabel
    Public WithEvents lblVlCompenAtual As SUControls.SULabel
    Public WithEvents lblVlOrcamAtual As SUControls.SULabel
    Public WithEvents lblVlPatrimAtual As SUControls.SULabel
    Public WithEvents lblVlFinancAtual As SUControls.SULabel
    Public WithEvents lblVlTotalCredito As SUControls.SULabel
    Public WithEvents lblVlCompenCredito As SUControls.SULabel
    Public WithEvents lblVlOrcamCredito As SUControls.SULabel
    Public WithEvents lblVlPatrimCredito As SUControls.SULabel
    Public WithEvents lblVlFinancCredito As SUControls.SULabel
    Public WithEvents lblVlTotalDebito As SUControls.SULabel
    Public WithEvents lblVlCompenDebito As SUControls.SULabel
    Public WithEvents lblVlOrcamDebito As SUControls.SULabel
    Public WithEvents lblVlPatrimDebito As SUControls.SULabel
    Public WithEvents lblVlFinancDebito As SUControls.SULabel
    Public WithEvents lblVlTotalAnterior As SUControls.SULabel
    Public WithEvents lblVlCompenAnterior As SUControls.SULabel
    Public WithEvents lblVlOrcamAnterior As SUControls.SULabel
    Public WithEvents lblVlFinancAnterior As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
