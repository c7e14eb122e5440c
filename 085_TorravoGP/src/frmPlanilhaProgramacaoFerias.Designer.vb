Imports SULibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlanilhaProgramacaoFerias
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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

    '   OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o designer do Windows Form. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlanilhaProgramacaoFerias))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.chkImprimirObservacoes = New SUControls.SUCheckBox()
    Me.OptFeriasDobro = New SUControls.SUOptionButton()
    Me.optTodos = New SUControls.SUOptionButton()
    Me.optVencido = New SUControls.SUOptionButton()
    Me.chkAssinatura = New SUControls.SUCheckBox()
    Me.mskDtRef = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskNrMinimoPeriodosVencidos = New SUControls.SUMask()
    CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    CType(Me.mskNrMinimoPeriodosVencidos, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkImprimirObservacoes
    '
    Me.chkImprimirObservacoes.BackColor = System.Drawing.SystemColors.Control
    Me.chkImprimirObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkImprimirObservacoes.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkImprimirObservacoes.Location = New System.Drawing.Point(78, 184)
    Me.chkImprimirObservacoes.Name = "chkImprimirObservacoes"
    Me.chkImprimirObservacoes.Size = New System.Drawing.Size(180, 18)
    Me.chkImprimirObservacoes.TabIndex = 6
    Me.chkImprimirObservacoes.Text = "Imprimir &Observações"
    '
    'OptFeriasDobro
    '
    Me.OptFeriasDobro.BackColor = System.Drawing.SystemColors.Control
    Me.OptFeriasDobro.Caption = "Somente Períodos &Vencidos em Dobro"
    Me.OptFeriasDobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.OptFeriasDobro.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OptFeriasDobro.Location = New System.Drawing.Point(14, 136)
    Me.OptFeriasDobro.Name = "OptFeriasDobro"
    Me.OptFeriasDobro.Size = New System.Drawing.Size(218, 18)
    Me.OptFeriasDobro.TabIndex = 4
    Me.OptFeriasDobro.TabStop = False
    '
    'optTodos
    '
    Me.optTodos.BackColor = System.Drawing.SystemColors.Control
    Me.optTodos.Caption = "&Todos os Períodos"
    Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optTodos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optTodos.Location = New System.Drawing.Point(15, 77)
    Me.optTodos.Name = "optTodos"
    Me.optTodos.Size = New System.Drawing.Size(139, 18)
    Me.optTodos.TabIndex = 1
    Me.optTodos.TabStop = True
    Me.optTodos.Value = True
    '
    'optVencido
    '
    Me.optVencido.BackColor = System.Drawing.SystemColors.Control
    Me.optVencido.Caption = "&Períodos Vencidos com Saldo"
    Me.optVencido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optVencido.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optVencido.Location = New System.Drawing.Point(15, 96)
    Me.optVencido.Name = "optVencido"
    Me.optVencido.Size = New System.Drawing.Size(203, 18)
    Me.optVencido.TabIndex = 2
    Me.optVencido.TabStop = False
    '
    'chkAssinatura
    '
    Me.chkAssinatura.BackColor = System.Drawing.SystemColors.Control
    Me.chkAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkAssinatura.Location = New System.Drawing.Point(78, 165)
    Me.chkAssinatura.Name = "chkAssinatura"
    Me.chkAssinatura.Size = New System.Drawing.Size(180, 18)
    Me.chkAssinatura.TabIndex = 5
    Me.chkAssinatura.Text = "Listar Linha de &Assinatura"
    '
    'mskDtRef
    '
    Me.mskDtRef.Caption = "Data de Competência da Folha:"
    Me.mskDtRef.ConsiderNullAsZero = False
    Me.mskDtRef.DataType = SUControls.SUMaskDataType.Date
    Me.mskDtRef.Enabled = False
    Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtRef.Location = New System.Drawing.Point(83, 48)
    Me.mskDtRef.Mask = "DD/MM/YYYY"
    Me.mskDtRef.MaxLength = 10
    Me.mskDtRef.Name = "mskDtRef"
    Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskDtRef.Size = New System.Drawing.Size(246, 19)
    Me.mskDtRef.TabIndex = 0
    Me.mskDtRef.Text = ""
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(406, 39)
    Me.sbbButtonBar.TabIndex = 7
    SUButtonBarButton1.AccessKey = "I"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Enabled = True
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = False
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Imprime"
    SUButtonBarButton1.Visible = True
    SUButtonBarButton2.AccessKey = "S"
    SUButtonBarButton2.CausesValidation = True
    SUButtonBarButton2.Default = False
    SUButtonBarButton2.Enabled = True
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
    SUButtonBarButton2.SeparatorAfter = False
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Seleciona"
    SUButtonBarButton2.Visible = True
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = True
    SUButtonBarButton3.Enabled = True
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = False
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Limpa"
    SUButtonBarButton3.Visible = True
    '
    'mskNrMinimoPeriodosVencidos
    '
    Me.mskNrMinimoPeriodosVencidos.Alignment = SUControls.SUMaskAlignment.vbLeftJustify
    Me.mskNrMinimoPeriodosVencidos.Caption = "Número Mínimo de Períodos Vencidos:"
    Me.mskNrMinimoPeriodosVencidos.ConsiderNullAsZero = False
    Me.mskNrMinimoPeriodosVencidos.DataType = SUControls.SUMaskDataType.Integer
    Me.mskNrMinimoPeriodosVencidos.Enabled = False
    Me.mskNrMinimoPeriodosVencidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNrMinimoPeriodosVencidos.Location = New System.Drawing.Point(32, 116)
    Me.mskNrMinimoPeriodosVencidos.Mask = "0"
    Me.mskNrMinimoPeriodosVencidos.Name = "mskNrMinimoPeriodosVencidos"
    Me.mskNrMinimoPeriodosVencidos.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskNrMinimoPeriodosVencidos.Size = New System.Drawing.Size(226, 19)
    Me.mskNrMinimoPeriodosVencidos.TabIndex = 3
    Me.mskNrMinimoPeriodosVencidos.Text = ""
    '
    'frmPlanilhaProgramacaoFerias
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.ClientSize = New System.Drawing.Size(406, 202)
    Me.HelpContextID = 111520
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(315, 383)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmPlanilhaProgramacaoFerias"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Planilha de Programação de Férias"
    Me.Controls.Add(Me.chkImprimirObservacoes)
    Me.Controls.Add(Me.OptFeriasDobro)
    Me.Controls.Add(Me.optTodos)
    Me.Controls.Add(Me.optVencido)
    Me.Controls.Add(Me.chkAssinatura)
    Me.Controls.Add(Me.mskDtRef)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskNrMinimoPeriodosVencidos)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    CType(Me.mskNrMinimoPeriodosVencidos, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents chkImprimirObservacoes As SUControls.SUCheckBox
  Public WithEvents OptFeriasDobro As SUControls.SUOptionButton
  Public WithEvents optTodos As SUControls.SUOptionButton
  Public WithEvents optVencido As SUControls.SUOptionButton
  Public WithEvents chkAssinatura As SUControls.SUCheckBox
  Public WithEvents mskDtRef As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskNrMinimoPeriodosVencidos As SUControls.SUMask
End Class
