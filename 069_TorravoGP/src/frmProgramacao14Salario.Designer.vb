<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramacao14Salario
    Inherits Torravo.GP.frmBase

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
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkPagarMesesPerdidos = New SUControls.SUCheckBox()
        Me.chkinPagaMedia14s = New SUControls.SUCheckBox()
        Me.msknrMesAniversario = New SUControls.SUMask()
        Me.frmIndividual = New SUControls.SUFrame()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.lblNmFuncionario = New SUControls.SULabel()
        Me.mskDtPagamento = New SUControls.SUMask()
        Me.mskDtPeriodo = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.optIndividual = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtParcela = New SUControls.SUMask()
        Me.lbldsCalculado = New SUControls.SULabel()
        Me.lblvlCalculado = New SUControls.SULabel()
        Me.lblinParcela = New SUControls.SULabel()
        CType(Me.msknrMesAniversario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmIndividual.SuspendLayout()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtParcela, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkPagarMesesPerdidos
        '
        Me.chkPagarMesesPerdidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagarMesesPerdidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagarMesesPerdidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagarMesesPerdidos.Location = New System.Drawing.Point(24, 216)
        Me.chkPagarMesesPerdidos.Name = "chkPagarMesesPerdidos"
        Me.chkPagarMesesPerdidos.Size = New System.Drawing.Size(130, 18)
        Me.chkPagarMesesPerdidos.TabIndex = 13
        Me.chkPagarMesesPerdidos.Text = "Pagar Av&os Perdidos"
        Me.chkPagarMesesPerdidos.UseVisualStyleBackColor = False
        '
        'chkinPagaMedia14s
        '
        Me.chkinPagaMedia14s.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaMedia14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaMedia14s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaMedia14s.Location = New System.Drawing.Point(174, 216)
        Me.chkinPagaMedia14s.Name = "chkinPagaMedia14s"
        Me.chkinPagaMedia14s.Size = New System.Drawing.Size(101, 18)
        Me.chkinPagaMedia14s.TabIndex = 15
        Me.chkinPagaMedia14s.Text = "Pagar &Média"
        Me.chkinPagaMedia14s.UseVisualStyleBackColor = False
        '
        'msknrMesAniversario
        '
        Me.msknrMesAniversario.Alignment = SUControls.SUMaskAlignment.LeftText
        Me.msknrMesAniversario.Caption = "Mês de Aniversário:"
        Me.msknrMesAniversario.ConsiderNullAsZero = False
        Me.msknrMesAniversario.DataType = SUControls.SUMaskDataType.Numerico
        Me.msknrMesAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesAniversario.KeyPreview = True
        Me.msknrMesAniversario.Location = New System.Drawing.Point(16, 76)
        Me.msknrMesAniversario.Mask = "#0"
        Me.msknrMesAniversario.Name = "msknrMesAniversario"
        Me.msknrMesAniversario.Size = New System.Drawing.Size(134, 20)
        Me.msknrMesAniversario.TabIndex = 3
        '
        'frmIndividual
        '
        Me.frmIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.frmIndividual.Controls.Add(Me.txtCdMatricula)
        Me.frmIndividual.Controls.Add(Me.txtNmFuncionario)
        Me.frmIndividual.Controls.Add(Me.mskSqContrato)
        Me.frmIndividual.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.frmIndividual.Controls.Add(Me.lblNmFuncionario)
        Me.frmIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmIndividual.Location = New System.Drawing.Point(8, 98)
        Me.frmIndividual.Name = "frmIndividual"
        Me.frmIndividual.Size = New System.Drawing.Size(561, 57)
        Me.frmIndividual.TabIndex = 4
        Me.frmIndividual.TabStop = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.LeftText
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(62, 33)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 5
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(70, 12)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(419, 20)
        Me.txtNmFuncionario.TabIndex = 4
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.LeftText
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(224, 33)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Padrao
        Me.mskSqContrato.Size = New System.Drawing.Size(79, 20)
        Me.mskSqContrato.TabIndex = 7
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(309, 33)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 20
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'lblNmFuncionario
        '
        Me.lblNmFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmFuncionario.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmFuncionario.Location = New System.Drawing.Point(250, 10)
        Me.lblNmFuncionario.Name = "lblNmFuncionario"
        Me.lblNmFuncionario.Size = New System.Drawing.Size(279, 17)
        Me.lblNmFuncionario.TabIndex = 21
        '
        'mskDtPagamento
        '
        Me.mskDtPagamento.Caption = "Data de Pagamento:"
        Me.mskDtPagamento.ConsiderNullAsZero = False
        Me.mskDtPagamento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamento.HelpButton = True
        Me.mskDtPagamento.KeyPreview = True
        Me.mskDtPagamento.Location = New System.Drawing.Point(18, 188)
        Me.mskDtPagamento.Mask = "DD/MM/YYYY"
        Me.mskDtPagamento.Name = "mskDtPagamento"
        Me.mskDtPagamento.Scrollbars = SUControls.SUMaskScrollbars.Padrao
        Me.mskDtPagamento.Size = New System.Drawing.Size(208, 20)
        Me.mskDtPagamento.TabIndex = 11
        Me.mskDtPagamento.Version = SUControls.SUMaskButton.SUMonthCalendar
        '
        'mskDtPeriodo
        '
        Me.mskDtPeriodo.Alignment = SUControls.SUMaskAlignment.LeftText
        Me.mskDtPeriodo.Caption = "Período:"
        Me.mskDtPeriodo.ConsiderNullAsZero = False
        Me.mskDtPeriodo.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskDtPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPeriodo.KeyPreview = True
        Me.mskDtPeriodo.Location = New System.Drawing.Point(18, 49)
        Me.mskDtPeriodo.Mask = "0000"
        Me.mskDtPeriodo.Name = "mskDtPeriodo"
        Me.mskDtPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Padrao
        Me.mskDtPeriodo.Size = New System.Drawing.Size(89, 20)
        Me.mskDtPeriodo.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optLotacao)
        Me.Frame2.Controls.Add(Me.optIndividual)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(142, 41)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(189, 31)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(112, 10)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(71, 18)
        Me.optLotacao.TabIndex = 2
        Me.optLotacao.TabStop = True
        Me.optLotacao.Text = "Lo&tação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'optIndividual
        '
        Me.optIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.optIndividual.Checked = True
        Me.optIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndividual.Location = New System.Drawing.Point(17, 10)
        Me.optIndividual.Name = "optIndividual"
        Me.optIndividual.Size = New System.Drawing.Size(89, 18)
        Me.optIndividual.TabIndex = 1
        Me.optIndividual.TabStop = True
        Me.optIndividual.Text = "&Individual"
        Me.optIndividual.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Enabled = False
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button2.AccessKey = "E"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Enabled = False
        sbbButtonBar_Button2.Text = "Exclui"
        sbbButtonBar_Button3.AccessKey = "L"
        sbbButtonBar_Button3.CausesValidation = False
        sbbButtonBar_Button3.Default = True
        sbbButtonBar_Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 22
        '
        'mskDtParcela
        '
        Me.mskDtParcela.Caption = "Mês/Ano:"
        Me.mskDtParcela.ConsiderNullAsZero = False
        Me.mskDtParcela.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtParcela.HelpButton = True
        Me.mskDtParcela.KeyPreview = True
        Me.mskDtParcela.Location = New System.Drawing.Point(70, 162)
        Me.mskDtParcela.Mask = "MM/YYYY"
        Me.mskDtParcela.Name = "mskDtParcela"
        Me.mskDtParcela.Scrollbars = SUControls.SUMaskScrollbars.Padrao
        Me.mskDtParcela.Size = New System.Drawing.Size(156, 20)
        Me.mskDtParcela.TabIndex = 9
        Me.mskDtParcela.Version = SUControls.SUMaskButton.SUMonthCalendar
        '
        'lbldsCalculado
        '
        Me.lbldsCalculado.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsCalculado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCalculado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCalculado.Location = New System.Drawing.Point(324, 188)
        Me.lbldsCalculado.Name = "lbldsCalculado"
        Me.lbldsCalculado.Size = New System.Drawing.Size(119, 17)
        Me.lbldsCalculado.TabIndex = 26
        Me.lbldsCalculado.Text = "Valor Calculado:"
        Me.lbldsCalculado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlCalculado
        '
        Me.lblvlCalculado.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlCalculado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlCalculado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlCalculado.Location = New System.Drawing.Point(452, 187)
        Me.lblvlCalculado.Name = "lblvlCalculado"
        Me.lblvlCalculado.Size = New System.Drawing.Size(119, 17)
        Me.lblvlCalculado.TabIndex = 25
        '
        'lblinParcela
        '
        Me.lblinParcela.BackColor = System.Drawing.SystemColors.Control
        Me.lblinParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblinParcela.Location = New System.Drawing.Point(288, 164)
        Me.lblinParcela.Name = "lblinParcela"
        Me.lblinParcela.Size = New System.Drawing.Size(199, 17)
        Me.lblinParcela.TabIndex = 24
        '
        'frmProgramacao14Salario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(579, 245)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkPagarMesesPerdidos)
        Me.Controls.Add(Me.chkinPagaMedia14s)
        Me.Controls.Add(Me.msknrMesAniversario)
        Me.Controls.Add(Me.frmIndividual)
        Me.Controls.Add(Me.mskDtPagamento)
        Me.Controls.Add(Me.mskDtPeriodo)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.mskDtParcela)
        Me.Controls.Add(Me.lbldsCalculado)
        Me.Controls.Add(Me.lblvlCalculado)
        Me.Controls.Add(Me.lblinParcela)
        Me.HelpContextID = 99830
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(289, 404)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgramacao14Salario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Programação 14º Salário"
        CType(Me.msknrMesAniversario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmIndividual.ResumeLayout(False)
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtParcela, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkPagarMesesPerdidos As SUControls.SUCheckBox
    Public WithEvents chkinPagaMedia14s As SUControls.SUCheckBox
    Public WithEvents msknrMesAniversario As SUControls.SUMask
    Public WithEvents frmIndividual As SUControls.SUFrame
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents lblNmFuncionario As SUControls.SULabel
    Public WithEvents mskDtPagamento As SUControls.SUMask
    Public WithEvents mskDtPeriodo As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents optIndividual As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtParcela As SUControls.SUMask
    Public WithEvents lbldsCalculado As SUControls.SULabel
    Public WithEvents lblvlCalculado As SUControls.SULabel
    Public WithEvents lblinParcela As SUControls.SULabel

End Class
