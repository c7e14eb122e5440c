<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoFerias
    Inherits Torravo.GP.frmBase

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If components IsNot Nothing Then
          components.Dispose()
        End If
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
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoFerias))
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.chkImprimirObservacoes = New SUControls.SUCheckBox()
    Me.chkAssinatura = New SUControls.SUCheckBox()
    Me.chkIncluirFaltas = New SUControls.SUCheckBox()
    Me.chkIncluirAfastamento = New SUControls.SUCheckBox()
    Me.chkSoAfastamento = New SUControls.SUCheckBox()
    Me.chkSem = New SUControls.SUCheckBox()
    Me.chkImprimeLiquido = New SUControls.SUCheckBox()
    Me.Frame3D1 = New SUControls.SUFrame()
    Me.optTodosPeriodos = New SUControls.SUOptionButton()
    Me.optPeriodoAberto = New SUControls.SUOptionButton()
    Me.optPeriodoFechado = New SUControls.SUOptionButton()
    Me.optVencidoSaldo = New SUControls.SUOptionButton()
    Me.optTerminoMes = New SUControls.SUOptionButton()
    Me.optTodos = New SUControls.SUOptionButton()
    Me.mskDtDe = New SUControls.SUMask()
    Me.MskDtAte = New SUControls.SUMask()
    Me.optProgramadas = New SUControls.SUOptionButton()
    Me.optEmAberto = New SUControls.SUOptionButton()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskNrMinimoPeriodosVencidos = New SUControls.SUMask()
    Me.Frame3D1.SuspendLayout
    CType(Me.mskDtDe,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.MskDtAte,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskNrMinimoPeriodosVencidos,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'chkImprimirObservacoes
    '
    Me.chkImprimirObservacoes.BackColor = System.Drawing.SystemColors.Control
    Me.chkImprimirObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkImprimirObservacoes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkImprimirObservacoes.Location = New System.Drawing.Point(44, 300)
    Me.chkImprimirObservacoes.Name = "chkImprimirObservacoes"
    Me.chkImprimirObservacoes.Size = New System.Drawing.Size(180, 18)
    Me.chkImprimirObservacoes.TabIndex = 15
    Me.chkImprimirObservacoes.Text = "Imp&rimir Observações"
    Me.chkImprimirObservacoes.UseVisualStyleBackColor = false
    '
    'chkAssinatura
    '
    Me.chkAssinatura.BackColor = System.Drawing.SystemColors.Control
    Me.chkAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAssinatura.Location = New System.Drawing.Point(44, 198)
    Me.chkAssinatura.Name = "chkAssinatura"
    Me.chkAssinatura.Size = New System.Drawing.Size(239, 18)
    Me.chkAssinatura.TabIndex = 9
    Me.chkAssinatura.Text = "Listar Lin&ha de Assinatura"
    Me.chkAssinatura.UseVisualStyleBackColor = false
    '
    'chkIncluirFaltas
    '
    Me.chkIncluirFaltas.BackColor = System.Drawing.SystemColors.Control
    Me.chkIncluirFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkIncluirFaltas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkIncluirFaltas.Location = New System.Drawing.Point(44, 215)
    Me.chkIncluirFaltas.Name = "chkIncluirFaltas"
    Me.chkIncluirFaltas.Size = New System.Drawing.Size(239, 18)
    Me.chkIncluirFaltas.TabIndex = 10
    Me.chkIncluirFaltas.Text = "In&cluir Faltas no Período"
    Me.chkIncluirFaltas.UseVisualStyleBackColor = false
    '
    'chkIncluirAfastamento
    '
    Me.chkIncluirAfastamento.BackColor = System.Drawing.SystemColors.Control
    Me.chkIncluirAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkIncluirAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkIncluirAfastamento.Location = New System.Drawing.Point(44, 231)
    Me.chkIncluirAfastamento.Name = "chkIncluirAfastamento"
    Me.chkIncluirAfastamento.Size = New System.Drawing.Size(303, 18)
    Me.chkIncluirAfastamento.TabIndex = 11
    Me.chkIncluirAfastamento.Text = "Incluir Afastamentos do Período (com per&da de Férias) "
    Me.chkIncluirAfastamento.UseVisualStyleBackColor = false
    '
    'chkSoAfastamento
    '
    Me.chkSoAfastamento.BackColor = System.Drawing.SystemColors.Control
    Me.chkSoAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkSoAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSoAfastamento.Location = New System.Drawing.Point(44, 265)
    Me.chkSoAfastamento.Name = "chkSoAfastamento"
    Me.chkSoAfastamento.Size = New System.Drawing.Size(191, 18)
    Me.chkSoAfastamento.TabIndex = 13
    Me.chkSoAfastamento.Text = "Some&nte em Afastamento"
    Me.chkSoAfastamento.UseVisualStyleBackColor = false
    '
    'chkSem
    '
    Me.chkSem.BackColor = System.Drawing.SystemColors.Control
    Me.chkSem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkSem.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkSem.Location = New System.Drawing.Point(44, 248)
    Me.chkSem.Name = "chkSem"
    Me.chkSem.Size = New System.Drawing.Size(300, 18)
    Me.chkSem.TabIndex = 12
    Me.chkSem.Text = "Incl&uir Afastamentos do Período (sem perda de Férias) "
    Me.chkSem.UseVisualStyleBackColor = false
    '
    'chkImprimeLiquido
    '
    Me.chkImprimeLiquido.BackColor = System.Drawing.SystemColors.Control
    Me.chkImprimeLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.chkImprimeLiquido.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkImprimeLiquido.Location = New System.Drawing.Point(44, 282)
    Me.chkImprimeLiquido.Name = "chkImprimeLiquido"
    Me.chkImprimeLiquido.Size = New System.Drawing.Size(191, 18)
    Me.chkImprimeLiquido.TabIndex = 14
    Me.chkImprimeLiquido.Text = "Imprime o Valor Lí&quido"
    Me.chkImprimeLiquido.UseVisualStyleBackColor = false
    '
    'Frame3D1
    '
    Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D1.Controls.Add(Me.optTodosPeriodos)
    Me.Frame3D1.Controls.Add(Me.optPeriodoAberto)
    Me.Frame3D1.Controls.Add(Me.optPeriodoFechado)
    Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D1.Location = New System.Drawing.Point(8, 37)
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.Size = New System.Drawing.Size(425, 50)
    Me.Frame3D1.TabIndex = 0
    Me.Frame3D1.TabStop = false
    Me.Frame3D1.Text = "Situação do Período"
    '
    'optTodosPeriodos
    '
    Me.optTodosPeriodos.BackColor = System.Drawing.SystemColors.Control
    Me.optTodosPeriodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optTodosPeriodos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optTodosPeriodos.Location = New System.Drawing.Point(8, 24)
    Me.optTodosPeriodos.Name = "optTodosPeriodos"
    Me.optTodosPeriodos.Size = New System.Drawing.Size(63, 19)
    Me.optTodosPeriodos.TabIndex = 0
    Me.optTodosPeriodos.TabStop = true
    Me.optTodosPeriodos.Text = "&Todos"
    Me.optTodosPeriodos.UseVisualStyleBackColor = false
    '
    'optPeriodoAberto
    '
    Me.optPeriodoAberto.BackColor = System.Drawing.SystemColors.Control
    Me.optPeriodoAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optPeriodoAberto.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optPeriodoAberto.Location = New System.Drawing.Point(168, 24)
    Me.optPeriodoAberto.Name = "optPeriodoAberto"
    Me.optPeriodoAberto.Size = New System.Drawing.Size(69, 19)
    Me.optPeriodoAberto.TabIndex = 1
    Me.optPeriodoAberto.TabStop = true
    Me.optPeriodoAberto.Text = "&Aberto"
    Me.optPeriodoAberto.UseVisualStyleBackColor = false
    '
    'optPeriodoFechado
    '
    Me.optPeriodoFechado.BackColor = System.Drawing.SystemColors.Control
    Me.optPeriodoFechado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optPeriodoFechado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optPeriodoFechado.Location = New System.Drawing.Point(304, 24)
    Me.optPeriodoFechado.Name = "optPeriodoFechado"
    Me.optPeriodoFechado.Size = New System.Drawing.Size(75, 19)
    Me.optPeriodoFechado.TabIndex = 2
    Me.optPeriodoFechado.TabStop = true
    Me.optPeriodoFechado.Text = "&Fechado"
    Me.optPeriodoFechado.UseVisualStyleBackColor = false
    '
    'optVencidoSaldo
    '
    Me.optVencidoSaldo.BackColor = System.Drawing.SystemColors.Control
    Me.optVencidoSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optVencidoSaldo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optVencidoSaldo.Location = New System.Drawing.Point(17, 140)
    Me.optVencidoSaldo.Name = "optVencidoSaldo"
    Me.optVencidoSaldo.Size = New System.Drawing.Size(212, 22)
    Me.optVencidoSaldo.TabIndex = 7
    Me.optVencidoSaldo.TabStop = true
    Me.optVencidoSaldo.Text = "Períodos &Vencidos com Saldo"
    Me.optVencidoSaldo.UseVisualStyleBackColor = false
    '
    'optTerminoMes
    '
    Me.optTerminoMes.BackColor = System.Drawing.SystemColors.Control
    Me.optTerminoMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optTerminoMes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optTerminoMes.Location = New System.Drawing.Point(232, 115)
    Me.optTerminoMes.Name = "optTerminoMes"
    Me.optTerminoMes.Size = New System.Drawing.Size(206, 19)
    Me.optTerminoMes.TabIndex = 6
    Me.optTerminoMes.TabStop = true
    Me.optTerminoMes.Text = "Períodos com Término no &Mês"
    Me.optTerminoMes.UseVisualStyleBackColor = false
    '
    'optTodos
    '
    Me.optTodos.BackColor = System.Drawing.SystemColors.Control
    Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optTodos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optTodos.Location = New System.Drawing.Point(17, 114)
    Me.optTodos.Name = "optTodos"
    Me.optTodos.Size = New System.Drawing.Size(147, 18)
    Me.optTodos.TabIndex = 5
    Me.optTodos.TabStop = true
    Me.optTodos.Text = "T&odos os Períodos"
    Me.optTodos.UseVisualStyleBackColor = false
    '
    'mskDtDe
    '
    Me.mskDtDe.Caption = "Data Programação de:"
    Me.mskDtDe.ConsiderNullAsZero = false
    Me.mskDtDe.DataType = SUControls.SUMaskDataType.miDate
    Me.mskDtDe.Enabled = false
    Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskDtDe.KeyPreview = true
    Me.mskDtDe.Location = New System.Drawing.Point(37, 318)
    Me.mskDtDe.Mask = "DD/MM/YYYY"
    Me.mskDtDe.Name = "mskDtDe"
    Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
    Me.mskDtDe.Size = New System.Drawing.Size(198, 20)
    Me.mskDtDe.TabIndex = 16
    '
    'MskDtAte
    '
    Me.MskDtAte.Caption = "Até:"
    Me.MskDtAte.ConsiderNullAsZero = false
    Me.MskDtAte.DataType = SUControls.SUMaskDataType.miDate
    Me.MskDtAte.Enabled = false
    Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.MskDtAte.KeyPreview = true
    Me.MskDtAte.Location = New System.Drawing.Point(247, 318)
    Me.MskDtAte.Mask = "DD/MM/YYYY"
    Me.MskDtAte.Name = "MskDtAte"
    Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
    Me.MskDtAte.Size = New System.Drawing.Size(110, 20)
    Me.MskDtAte.TabIndex = 17
    '
    'optProgramadas
    '
    Me.optProgramadas.BackColor = System.Drawing.SystemColors.Control
    Me.optProgramadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optProgramadas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optProgramadas.Location = New System.Drawing.Point(232, 85)
    Me.optProgramadas.Name = "optProgramadas"
    Me.optProgramadas.Size = New System.Drawing.Size(192, 23)
    Me.optProgramadas.TabIndex = 4
    Me.optProgramadas.TabStop = true
    Me.optProgramadas.Text = "P&eríodos com Programação"
    Me.optProgramadas.UseVisualStyleBackColor = false
    '
    'optEmAberto
    '
    Me.optEmAberto.BackColor = System.Drawing.SystemColors.Control
    Me.optEmAberto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.optEmAberto.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optEmAberto.Location = New System.Drawing.Point(17, 85)
    Me.optEmAberto.Name = "optEmAberto"
    Me.optEmAberto.Size = New System.Drawing.Size(221, 23)
    Me.optEmAberto.TabIndex = 3
    Me.optEmAberto.TabStop = true
    Me.optEmAberto.Text = "&Períodos com Saldo à Conceder"
    Me.optEmAberto.UseVisualStyleBackColor = false
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "I"
    SuButtonBarButton1.Default = true
    SuButtonBarButton1.Text = "Imprime"
    SuButtonBarButton2.AccessKey = "S"
    SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"),System.Drawing.Image)
    SuButtonBarButton2.Text = "Seleciona"
    SuButtonBarButton3.AccessKey = "L"
    SuButtonBarButton3.CausesValidation = false
    SuButtonBarButton3.Default = true
    SuButtonBarButton3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.sbbButtonBar.KeyPreview = true
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(438, 39)
    Me.sbbButtonBar.TabIndex = 19
    '
    'mskNrMinimoPeriodosVencidos
    '
    Me.mskNrMinimoPeriodosVencidos.Alignment = SUControls.SUMaskAlignment.malLeft
    Me.mskNrMinimoPeriodosVencidos.Caption = "Número Mínimo de Períodos Vencidos:"
    Me.mskNrMinimoPeriodosVencidos.ConsiderNullAsZero = false
    Me.mskNrMinimoPeriodosVencidos.DataType = SUControls.SUMaskDataType.miInteger
    Me.mskNrMinimoPeriodosVencidos.Enabled = false
    Me.mskNrMinimoPeriodosVencidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskNrMinimoPeriodosVencidos.KeyPreview = true
    Me.mskNrMinimoPeriodosVencidos.Location = New System.Drawing.Point(32, 164)
    Me.mskNrMinimoPeriodosVencidos.Mask = "0"
    Me.mskNrMinimoPeriodosVencidos.Name = "mskNrMinimoPeriodosVencidos"
    Me.mskNrMinimoPeriodosVencidos.Scrollbars = SUControls.SUMaskScrollbars.msHorizontal
    Me.mskNrMinimoPeriodosVencidos.Size = New System.Drawing.Size(226, 20)
    Me.mskNrMinimoPeriodosVencidos.TabIndex = 8
    '
    'frmDemonstrativoFerias
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(438, 340)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.chkImprimirObservacoes)
    Me.Controls.Add(Me.chkAssinatura)
    Me.Controls.Add(Me.chkIncluirFaltas)
    Me.Controls.Add(Me.chkIncluirAfastamento)
    Me.Controls.Add(Me.chkSoAfastamento)
    Me.Controls.Add(Me.chkSem)
    Me.Controls.Add(Me.chkImprimeLiquido)
    Me.Controls.Add(Me.Frame3D1)
    Me.Controls.Add(Me.optVencidoSaldo)
    Me.Controls.Add(Me.optTerminoMes)
    Me.Controls.Add(Me.optTodos)
    Me.Controls.Add(Me.mskDtDe)
    Me.Controls.Add(Me.MskDtAte)
    Me.Controls.Add(Me.optProgramadas)
    Me.Controls.Add(Me.optEmAberto)
    Me.Controls.Add(Me.mskNrMinimoPeriodosVencidos)
    Me.HelpContextID = 111500
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(285, 395)
    Me.MaxButton = false
    Me.MDIChild = true
    Me.Name = "frmDemonstrativoFerias"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Demonstrativo de Férias"
    Me.Frame3D1.ResumeLayout(false)
    CType(Me.mskDtDe,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.MskDtAte,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskNrMinimoPeriodosVencidos,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub

  Public WithEvents chkImprimirObservacoes As SUControls.SUCheckBox
  Public WithEvents chkAssinatura As SUControls.SUCheckBox
  Public WithEvents chkIncluirFaltas As SUControls.SUCheckBox
  Public WithEvents chkIncluirAfastamento As SUControls.SUCheckBox
  Public WithEvents chkSoAfastamento As SUControls.SUCheckBox
  Public WithEvents chkSem As SUControls.SUCheckBox
  Public WithEvents chkImprimeLiquido As SUControls.SUCheckBox
  Public WithEvents Frame3D1 As SUControls.SUFrame
  Public WithEvents optTodosPeriodos As SUControls.SUOptionButton
  Public WithEvents optPeriodoAberto As SUControls.SUOptionButton
  Public WithEvents optPeriodoFechado As SUControls.SUOptionButton
  Public WithEvents optVencidoSaldo As SUControls.SUOptionButton
  Public WithEvents optTerminoMes As SUControls.SUOptionButton
  Public WithEvents optTodos As SUControls.SUOptionButton
  Public WithEvents mskDtDe As SUControls.SUMask
  Public WithEvents MskDtAte As SUControls.SUMask
  Public WithEvents optProgramadas As SUControls.SUOptionButton
  Public WithEvents optEmAberto As SUControls.SUOptionButton
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskNrMinimoPeriodosVencidos As SUControls.SUMask
End Class
