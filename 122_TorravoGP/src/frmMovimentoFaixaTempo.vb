' Form code-behind that owns no screen logic of its own: every event handler here passes the call
' straight to a controller object of type clrMovimentoFaixaTempo. The controller is created lazily
' by the Controlador property on first use, and at creation it receives a reference to this form
' plus references to each control it works with. From then on, handlers and controller share those
' same control objects, so anything the controller reads or writes shows up directly on the form.
' No handler adds logic beyond the call, so behaviour changes belong in the controller.
Partial Class frmMovimentoFaixaTempo
	Implements SULibrary.ISUFormControlado(Of clrMovimentoFaixaTempo)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; in this class it is assigned only inside that
    ''' getter.
    ''' </summary>
    Private glfControlador As clrMovimentoFaixaTempo
    Public ReadOnly Property Controlador() As clrMovimentoFaixaTempo Implements SULibrary.ISUFormControlado(Of clrMovimentoFaixaTempo).Controlador
        Get
            ' Builds the controller on the first access only; every later access returns the same
            ' instance, so state the controller keeps survives across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Passes Me to the constructor, then copies each control reference into the controller field
    ''' of the same name. Because it copies references at call time, the controls must already
    ''' exist; a field still Nothing here is copied as Nothing. Calling this public method directly
    ''' yields a second controller that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoFaixaTempo Implements ISUFormControlado(Of clrMovimentoFaixaTempo).CriaAssociaControlador
        Dim lctr As New clrMovimentoFaixaTempo(Me)
        lctr.mskcdFaixaTempo = mskcdFaixaTempo
        lctr.OptInSituacaoPeriodo_000 = OptInSituacaoPeriodo_000
        lctr.OptInSituacaoPeriodo_001 = OptInSituacaoPeriodo_001
        lctr.OptInSituacaoPeriodo_002 = OptInSituacaoPeriodo_002
        lctr.OptInSituacaoPeriodo_003 = OptInSituacaoPeriodo_003
        lctr.mskdtInicioPeriodo = mskdtInicioPeriodo
        lctr.trgDiasLicenca = trgDiasLicenca
        lctr.msknrDiasLicenca = msknrDiasLicenca
        lctr.msknrDiasConcedidos = msknrDiasConcedidos
        lctr.msknrPortaria = msknrPortaria
        lctr.mskdtInicioPagto = mskdtInicioPagto
        lctr.msknrSaldoDias = msknrSaldoDias
        lctr.frmDiasLicenca = frmDiasLicenca
        lctr.msknrDiasFaltaAfast = msknrDiasFaltaAfast
        lctr.mskdtFimPeriodo = mskdtFimPeriodo
        lctr.mskdtFimExtencao = mskdtFimExtencao
        lctr.mskdtInicioSuspensao = mskdtInicioSuspensao
        lctr.mskDtFechamento = mskDtFechamento
        lctr.msknrProcesso = msknrProcesso
        lctr.sbbButtonBar = sbbButtonBar
        lctr.cmdAtoLegal = cmdAtoLegal
        lctr.txtCdMatricula = txtCdMatricula
        lctr.mskSqContrato = mskSqContrato
        lctr.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
        lctr.txtNmFuncionario = txtNmFuncionario

        ' This group covers the period navigation label, the data frame and the four
        ' first/previous/next/last period buttons. Any control the controller needs must be
        ' assigned in this method, or its field on the controller stays unset.
        lctr.lbPeriodoAnteriorGP = lbPeriodoAnteriorGP
        lctr.frmDados = frmDados
        lctr.cmdPeriodoAnteriorFxTpo = cmdPeriodoAnteriorFxTpo
        lctr.cmdPrimeiroPeriodoFxTpo = cmdPrimeiroPeriodoFxTpo
        lctr.cmdProximoPeriodoFxTpo = cmdProximoPeriodoFxTpo
        lctr.cmdUltimoPeriodoFxTpo = cmdUltimoPeriodoFxTpo
        Return lctr
    End Function
    ''' <summary>
    ''' Each handler from here down reads Controlador, so whichever event fires first triggers the
    ''' controller's creation.
    ''' </summary>
    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub
    Private Sub mskdtInicioPeriodo_Enter() Handles mskdtInicioPeriodo.Enter
        Controlador.mskdtInicioPeriodo_Enter()
    End Sub
    Private Sub trgDiasLicenca_Click() Handles trgDiasLicenca.Click
        Controlador.trgDiasLicenca_Click()
    End Sub
    Private Sub trgDiasLicenca_ButtonClick() Handles trgDiasLicenca.ButtonClick
        Controlador.trgDiasLicenca_ButtonClick()
    End Sub
    ''' <summary>
    ''' Row, Col and Button are forwarded unchanged, so the controller sees the grid's own
    ''' coordinates and mouse button.
    ''' </summary>
    Private Sub trgDiasLicenca_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short) Handles trgDiasLicenca.ClickExt
        Controlador.trgDiasLicenca_ClickExt(Row, Col, Button)
    End Sub
    Private Sub trgDiasLicenca_DblClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short) Handles trgDiasLicenca.DblClickExt
        Controlador.trgDiasLicenca_DblClickExt(Row, Col, Button)
    End Sub
    Private Sub mskCdFaixaTempo_ButtonClick() Handles mskcdFaixaTempo.ButtonClick
        Controlador.mskCdFaixaTempo_ButtonClick()
    End Sub
    Private Sub mskdtInicioPeriodo_ButtonClick() Handles mskdtInicioPeriodo.ButtonClick
        Controlador.mskdtInicioPeriodo_ButtonClick()
    End Sub
	Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
		Controlador.CmdBotaoConsultaEspecifica_Click()
	End Sub
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPeriodoAnteriorFxTpo_Click() Handles cmdPeriodoAnteriorFxTpo.Click
        Controlador.cmdPeriodoAnteriorFxTpo_Click()
    End Sub
    Private Sub cmdPrimeiroPeriodoFxTpo_Click() Handles cmdPrimeiroPeriodoFxTpo.Click
        Controlador.cmdPrimeiroPeriodoFxTpo_Click()
    End Sub
    Private Sub cmdProximoPeriodoFxTpo_Click() Handles cmdProximoPeriodoFxTpo.Click
        Controlador.cmdProximoPeriodoFxTpo_Click()
    End Sub
    Private Sub cmdUltimoPeriodoFxTpo_Click() Handles cmdUltimoPeriodoFxTpo.Click
        Controlador.cmdUltimoPeriodoFxTpo_Click()
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, this one and Form_Unload carry no Handles clause, so whatever
    ''' invokes them is outside this class.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
	''' <summary>
	''' Cancel is passed ByRef, so a value the controller sets in Cancel reaches this method's
	''' caller.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskCdFaixaTempo_Enter() Handles mskcdFaixaTempo.Enter
        Controlador.mskCdFaixaTempo_Enter()
    End Sub
    Private Sub mskCdFaixaTempo_Leave() Handles mskcdFaixaTempo.Leave
        Controlador.mskCdFaixaTempo_Leave()
    End Sub
    Private Sub mskdtInicioPagto_Leave() Handles mskdtInicioPagto.Leave
        Controlador.mskdtInicioPagto_Leave()
    End Sub
    Private Sub mskdtInicioPeriodo_Leave() Handles mskdtInicioPeriodo.Leave
        Controlador.mskdtInicioPeriodo_Leave()
    End Sub
    Private Sub msknrPortaria_Leave() Handles msknrPortaria.Leave
        Controlador.msknrPortaria_Leave()
    End Sub
    ''' <summary>
    ''' The four situation option buttons each get their own Click handler and controller method
    ''' rather than one shared handler.
    ''' </summary>
    Private Sub OptInSituacaoPeriodo_000_Click() Handles OptInSituacaoPeriodo_000.Click
        Controlador.OptInSituacaoPeriodo_000_Click()
    End Sub
    Private Sub OptInSituacaoPeriodo_001_Click() Handles OptInSituacaoPeriodo_001.Click
        Controlador.OptInSituacaoPeriodo_001_Click()
    End Sub
    Private Sub OptInSituacaoPeriodo_002_Click() Handles OptInSituacaoPeriodo_002.Click
        Controlador.OptInSituacaoPeriodo_002_Click()
    End Sub
    Private Sub OptInSituacaoPeriodo_003_Click() Handles OptInSituacaoPeriodo_003.Click
        Controlador.OptInSituacaoPeriodo_003_Click()
    End Sub
    Private Sub trgDiasLicenca_ColumnChange() Handles trgDiasLicenca.ColumnChange
		Controlador.trgDiasLicenca_ColumnChange()
	End Sub
	Private Sub trgDiasLicenca_Enter() Handles trgDiasLicenca.Enter
		Controlador.trgDiasLicenca_Enter()
	End Sub
	''' <summary>
	''' The grid row number is forwarded unchanged for both row insertion and row deletion.
	''' </summary>
	Private Sub trgDiasLicenca_RowInsert(ByVal Row As Integer) Handles trgDiasLicenca.RowInsert
		Controlador.trgDiasLicenca_RowInsert(Row)
	End Sub
	Private Sub trgDiasLicenca_RowDelete(ByVal Row As Integer) Handles trgDiasLicenca.RowDelete
		Controlador.trgDiasLicenca_RowDelete(Row)
	End Sub
	''' <summary>
	''' KeyAscii is ByRef end to end, so a change the controller makes to the key code is seen by
	''' the grid event's caller.
	''' </summary>
	Private Sub trgDiasLicenca_KeyPress(ByRef KeyAscii As Short) Handles trgDiasLicenca.KeyPress
		Controlador.trgDiasLicenca_KeyPress(KeyAscii)
	End Sub
	''' <summary>
	''' This handler alone forwards the standard sender and EventArgs pair instead of a
	''' parameterless call.
	''' </summary>
	Private Sub OptInSituacaoPeriodo_002_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptInSituacaoPeriodo_002.Enter
		Controlador.OptInSituacaoPeriodo_002_Enter(sender, e)
	End Sub

	<Global.System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()

		' Required by the Windows Form Designer
		Me.ObjectIsInitializing = True
		Me.InitializeComponent()
		Me.ObjectIsInitializing = False

	End Sub
End Class
