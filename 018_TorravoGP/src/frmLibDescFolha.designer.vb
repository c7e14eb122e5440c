<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLibDescFolha
    Inherits Torravo.GP.frmBase

    'Descartar substituições do formulário para limpar a lista de componentes.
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
    Private components As System.ComponentModel.IContainer

    'O designer do Windows Form requer esse procedimento
    'Pode ser modificado usando o designer do Windows Form.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLibDescFolha))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdMesAntes = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cmdMesProximo = New SUControls.SUFocusButton()
        Me.txtVinculo = New SUControls.SUMask()
        Me.txtCargo = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtLimite = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtSaldoDisponivel = New SUControls.SUMask()
        Me.txtSalarioBase = New SUControls.SUMask()
        Me.txtTotal = New SUControls.SUMask()
        Me.trgMovimento = New SUControls.SUGrid()
        CType(Me.txtVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSaldoDisponivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalarioBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdMesAntes
        '
        Me.cmdMesAntes.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesAntes.Enabled = False
        Me.cmdMesAntes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesAntes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesAntes.Image = CType(resources.GetObject("cmdMesAntes.Image"), System.Drawing.Image)
        Me.cmdMesAntes.Location = New System.Drawing.Point(186, 152)
        Me.cmdMesAntes.Name = "cmdMesAntes"
        Me.cmdMesAntes.Picture = CType(resources.GetObject("cmdMesAntes.Picture"), System.Drawing.Image)
        Me.cmdMesAntes.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesAntes.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMesAntes.TabIndex = 22
        Me.cmdMesAntes.TabStop = False
        Me.cmdMesAntes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesAntes.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(305, 73)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 21
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdMesProximo
        '
        Me.cmdMesProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesProximo.Enabled = False
        Me.cmdMesProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesProximo.Image = CType(resources.GetObject("cmdMesProximo.Image"), System.Drawing.Image)
        Me.cmdMesProximo.Location = New System.Drawing.Point(201, 152)
        Me.cmdMesProximo.Name = "cmdMesProximo"
        Me.cmdMesProximo.Picture = CType(resources.GetObject("cmdMesProximo.Picture"), System.Drawing.Image)
        Me.cmdMesProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMesProximo.TabIndex = 12
        Me.cmdMesProximo.TabStop = False
        Me.cmdMesProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesProximo.UseVisualStyleBackColor = False
        '
        'txtVinculo
        '
        Me.txtVinculo.Caption = "Vínculo:"
        Me.txtVinculo.ConsiderNullAsZero = False
        Me.txtVinculo.Enabled = False
        Me.txtVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVinculo.KeyPreview = True
        Me.txtVinculo.Location = New System.Drawing.Point(64, 121)
        Me.txtVinculo.MaxLength = 30
        Me.txtVinculo.Name = "txtVinculo"
        Me.txtVinculo.Size = New System.Drawing.Size(377, 20)
        Me.txtVinculo.TabIndex = 8
        Me.txtVinculo.TabStop = False
        '
        'txtCargo
        '
        Me.txtCargo.Caption = "Cargo:"
        Me.txtCargo.ConsiderNullAsZero = False
        Me.txtCargo.Enabled = False
        Me.txtCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCargo.KeyPreview = True
        Me.txtCargo.Location = New System.Drawing.Point(72, 96)
        Me.txtCargo.MaxLength = 30
        Me.txtCargo.Name = "txtCargo"
        Me.txtCargo.Size = New System.Drawing.Size(369, 20)
        Me.txtCargo.TabIndex = 7
        Me.txtCargo.TabStop = False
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
        Me.mskSqContrato.Location = New System.Drawing.Point(221, 74)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'txtLimite
        '
        Me.txtLimite.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtLimite.Caption = "50 %:"
        Me.txtLimite.ConsiderNullAsZero = False
        Me.txtLimite.Enabled = False
        Me.txtLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLimite.KeyPreview = True
        Me.txtLimite.Location = New System.Drawing.Point(416, 151)
        Me.txtLimite.MaxLength = 30
        Me.txtLimite.Name = "txtLimite"
        Me.txtLimite.Size = New System.Drawing.Size(125, 20)
        Me.txtLimite.TabIndex = 5
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Mês de Referência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(4, 151)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtCompetencia.Size = New System.Drawing.Size(182, 20)
        Me.mskdtCompetencia.TabIndex = 4
        Me.mskdtCompetencia.Version = CType(1, SUControls.SUMaskButton)
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(64, 49)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(440, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(56, 73)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(571, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'txtSaldoDisponivel
        '
        Me.txtSaldoDisponivel.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtSaldoDisponivel.Caption = "Saldo Disponível:"
        Me.txtSaldoDisponivel.ConsiderNullAsZero = False
        Me.txtSaldoDisponivel.Enabled = False
        Me.txtSaldoDisponivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaldoDisponivel.KeyPreview = True
        Me.txtSaldoDisponivel.Location = New System.Drawing.Point(344, 347)
        Me.txtSaldoDisponivel.MaxLength = 30
        Me.txtSaldoDisponivel.Name = "txtSaldoDisponivel"
        Me.txtSaldoDisponivel.Size = New System.Drawing.Size(181, 20)
        Me.txtSaldoDisponivel.TabIndex = 11
        '
        'txtSalarioBase
        '
        Me.txtSalarioBase.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtSalarioBase.Caption = "Salário Base:"
        Me.txtSalarioBase.ConsiderNullAsZero = False
        Me.txtSalarioBase.Enabled = False
        Me.txtSalarioBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSalarioBase.KeyPreview = True
        Me.txtSalarioBase.Location = New System.Drawing.Point(233, 151)
        Me.txtSalarioBase.MaxLength = 30
        Me.txtSalarioBase.Name = "txtSalarioBase"
        Me.txtSalarioBase.Size = New System.Drawing.Size(169, 20)
        Me.txtSalarioBase.TabIndex = 9
        '
        'txtTotal
        '
        Me.txtTotal.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtTotal.Caption = "Total Liberado:"
        Me.txtTotal.ConsiderNullAsZero = False
        Me.txtTotal.Enabled = False
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.KeyPreview = True
        Me.txtTotal.Location = New System.Drawing.Point(139, 347)
        Me.txtTotal.MaxLength = 30
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(183, 20)
        Me.txtTotal.TabIndex = 10
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SUGridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn1.Header = "Tipo"
        SUGridColumn1.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SUGridColumn1.Length = 1
        SUGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn1.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn1.Width = 6
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = CType(1, SUControls.SUGridAlignment)
        SUGridColumn2.DataType = CType(1, SUControls.SUGridColumnDataType)
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Verba"
        SUGridColumn2.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "####"
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn2.Width = 8
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn3.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn3.Width = 20
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = CType(1, SUControls.SUGridAlignment)
        SUGridColumn4.DataType = CType(1, SUControls.SUGridColumnDataType)
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal"
        SUGridColumn4.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "########0.00"
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "N"
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn4.Width = 16
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = CType(2, SUControls.SUGridColumnDataType)
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Data Inicial"
        SUGridColumn5.Length = 10
        SUGridColumn5.Mask = "DD/MM/YYYY"
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridVListItem5.Data = "D"
        SUGridVListItem5.Text = "A"
        SUGridVListItem6.Data = "O"
        SUGridVListItem6.Text = "O"
        SUGridColumn5.VList.Add(SUGridVListItem5)
        SUGridColumn5.VList.Add(SUGridVListItem6)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn5.Width = 12
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.DataType = CType(2, SUControls.SUGridColumnDataType)
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Data Final"
        SUGridColumn6.Length = 10
        SUGridColumn6.Mask = "DD/MM/YYYY"
        SUGridColumn6.Required = True
        SUGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridVListItem7.Data = "D"
        SUGridVListItem7.Text = "D"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridColumn6.VList.Add(SUGridVListItem7)
        SUGridColumn6.VList.Add(SUGridVListItem8)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn6.Width = 12
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = CType(1, SUControls.SUGridAlignment)
        SUGridColumn7.Header = "%"
        SUGridColumn7.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SUGridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn7.VListStyle = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdown
        SUGridColumn7.Width = 5
        SUGridColumn7.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        Me.trgMovimento.Layouts.Add(SUGridLayout1)
        Me.trgMovimento.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgMovimento.Location = New System.Drawing.Point(8, 183)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(557, 160)
        Me.trgMovimento.TabIndex = 6
        '
        'frmLibDescFolha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(571, 372)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdMesAntes)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.cmdMesProximo)
        Me.Controls.Add(Me.txtVinculo)
        Me.Controls.Add(Me.txtCargo)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtLimite)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtSaldoDisponivel)
        Me.Controls.Add(Me.txtSalarioBase)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.trgMovimento)
        Me.HelpContextID = 183000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(270, 325)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLibDescFolha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEspecifico1"
        Me.Text = "Reserva de Valores"
        CType(Me.txtVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSaldoDisponivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalarioBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdMesAntes As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdMesProximo As SUControls.SUFocusButton
    Public WithEvents txtVinculo As SUControls.SUMask
    Public WithEvents txtCargo As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtLimite As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtSaldoDisponivel As SUControls.SUMask
    Public WithEvents txtSalarioBase As SUControls.SUMask
    Public WithEvents txtTotal As SUControls.SUMask
    Public WithEvents trgMovimento As SUControls.SUGrid
End Class
