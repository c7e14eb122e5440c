' Hosts the credit-blocking form's controls and passes every user action to a clrBloqueiaCredito
' controller. The form itself only moves the matrícula frame and records a calendar position. The
' controller is created on first use, through the Controlador property. At that point it receives
' references to the form's controls, so later calls act on the live controls instead of copies.
' Almost every handler is a single delegating call, so any behaviour change belongs in the
' controller rather than here.
Imports SULibrary

Partial Class frmBloqueiaCredito
    Implements ISUFormControlado(Of Torravo.GP.clrBloqueiaCredito)

    ''' <summary>
    ''' Every handler in this form reaches the controller through this property, so whichever event
    ''' fires first is the one that triggers creation and wiring.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrBloqueiaCredito Implements ISUFormControlado(Of clrBloqueiaCredito).Controlador
        Get
            ' Lazy creation: the field is Nothing only until the first read, and afterwards the
            ' same controller instance is reused for the life of the form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Backing store for Controlador, filled only by the getter.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrBloqueiaCredito

    ''' <summary>
    ''' Builds a controller bound to this form and hands it each control it works with. Calling this
    ''' directly returns a fresh controller that is not stored in glfControlador. Only the
    ''' Controlador getter caches the result.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrBloqueiaCredito Implements ISUFormControlado(Of clrBloqueiaCredito).CriaAssociaControlador
        ' The form is passed to the constructor, and the assignments below then give the
        ' controller direct references to the individual controls.
        Dim Ctr = New clrBloqueiaCredito(Me)
        ' Each assignment copies a control reference, not a value. The controller therefore reads
        ' and changes the same control objects the user sees. A control added to the designer but
        ' not assigned here stays out of the controller's reach.
        Ctr.chkBloqueado = Me.chkBloqueado
        Ctr.chkSubstitui = Me.chkSubstitui


        ' The _000/_001 suffixes mark separate controls, and each one is wired individually.
        Ctr.chkCancela_000 = Me.chkCancela_000
        Ctr.chkCancela_001 = Me.chkCancela_001
        Ctr.chkData_000 = Me.chkData_000
        Ctr.chkData_001 = Me.chkData_001
        Ctr.chkData_002 = Me.chkData_002
        Ctr.chkData_003 = Me.chkData_003
        Ctr.mskDtDe = Me.mskDtDe
        Ctr.mskdtCompetencia = Me.mskdtCompetencia
        Ctr.chkEnviado = Me.chkEnviado
        Ctr.chkgera = Me.chkgera
        Ctr.optSeleciona = Me.optSeleciona
        Ctr.frmDe = Me.frmDe
        Ctr.frmPara = Me.frmPara
        Ctr.mskDtAte = Me.mskDtAte
        Ctr.txtDsMotivo_000 = Me.txtDsMotivo_000
        Ctr.CmdBotaoConsultaEspecificaData_000 = Me.CmdBotaoConsultaEspecificaData_000

        ' The three print-date checkboxes, like the three print-blocked ones further down, are
        ' assigned one by one rather than as an array.
        Ctr.chkImprimeDt_000 = Me.chkImprimeDt_000
        Ctr.chkImprimeDt_001 = Me.chkImprimeDt_001
        Ctr.chkImprimeDt_002 = Me.chkImprimeDt_002

        Ctr.CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica
        Ctr.txtCdMatricula = Me.txtCdMatricula
        Ctr.CmdBotaoConsultaEspecificaData_001 = Me.CmdBotaoConsultaEspecificaData_001
        Ctr.mskDtInicio = Me.mskDtInicio
        Ctr.mskDtFim = Me.mskDtFim
        Ctr.msknrOcorrencia = Me.msknrOcorrencia

        Ctr.txtDsMotivo_001 = Me.txtDsMotivo_001
        Ctr.CmdBotaoConsultaEspecificaMotivo_000 = Me.CmdBotaoConsultaEspecificaMotivo_000

        Ctr.CmdBotaoConsultaEspecificaMotivo_001 = Me.CmdBotaoConsultaEspecificaMotivo_001
        Ctr.fraDados = Me.fraDados

        Ctr.optMatricula = Me.optMatricula

        Ctr.mskDtFimAte = Me.mskDtFimAte
        Ctr.mskDtInicioDe = Me.mskDtInicioDe
        Ctr.mskDtpagamento2 = Me.mskDtpagamento2
        Ctr.chkImprimeBloqueado_000 = Me.chkImprimeBloqueado_000
        Ctr.chkImprimeBloqueado_001 = Me.chkImprimeBloqueado_001
        Ctr.chkImprimeBloqueado_002 = Me.chkImprimeBloqueado_002

        ' The button bar and both grids are passed as well, because the controller handles their
        ' events too, as the handlers below show.
        Ctr.sbbButtonBar = Me.sbbButtonBar
        Ctr.trgDataControl = Me.trgDataControl
        Ctr.trgMovimento = Me.trgMovimento
        Ctr.cmdCancela = Me.cmdCancela
        Ctr.pnlImprime = Me.pnlImprime
        Ctr.fraInformar = Me.fraInformar 'fraInformar
        Ctr.fraGera = Me.fraGera 'fraGera
        Ctr.FraMatricula = Me.FraMatricula
        Ctr.cmdCancelaProcesso = Me.cmdCancelaProcesso
        Ctr.mskSqContrato = Me.mskSqContrato 'mskSqContrato
        Ctr.cmdOK = Me.cmdOK 'cmdOK
        Ctr.txtNmFuncionario = Me.txtNmFuncionario 'txtNmFuncionario
        Ctr.optBloqueio = Me.optBloqueio 'optBloqueio
        Ctr.pnlAviso = Me.pnlAviso 'pnlAviso
        ' The returned controller has all the references set above, so it is ready for use as soon
        ' as the getter caches it.
        Return Ctr
    End Function
    ''' <summary>
    ''' Each Leave handler from here on forwards focus-loss on its control to the controller method
    ''' with the matching name, without arguments.
    ''' </summary>
    Private Sub chkBloqueado_Leave() Handles chkBloqueado.Leave
        Me.Controlador.chkBloqueado_Leave()
    End Sub

    Private Sub chkCancela_000_Leave() Handles chkCancela_000.Leave
        Me.Controlador.chkCancela_000_Leave()
    End Sub

    Private Sub chkCancela_001_Leave() Handles chkCancela_001.Leave
        Me.Controlador.chkCancela_001_Leave()
    End Sub

    Private Sub chkData_000_Leave() Handles chkData_000.Leave
        Me.Controlador.chkData_000_Leave()
    End Sub

    Private Sub chkData_001_Leave() Handles chkData_001.Leave
        Me.Controlador.chkData_001_Leave()
    End Sub

    Private Sub chkData_002_Leave() Handles chkData_002.Leave
        Me.Controlador.chkData_002_Leave()
    End Sub

    Private Sub chkData_003_Leave() Handles chkData_003.Leave
        Me.Controlador.chkData_003_Leave()
    End Sub

    Private Sub chkEnviado_Leave() Handles chkEnviado.Leave
        Me.Controlador.chkEnviado_Leave()
    End Sub


    ''' <summary>
    ''' chkgera forwards both Click and Leave, so the controller can react to the toggle itself and
    ''' to focus leaving the box.
    ''' </summary>
    Private Sub chkGera_Click() Handles chkgera.Click
        Me.Controlador.chkGera_Click()
    End Sub

    Private Sub chkgera_Leave() Handles chkgera.Leave
        Me.Controlador.chkgera_Leave()
    End Sub

    Private Sub chkImprimeDt_000_Leave() Handles chkImprimeDt_000.Leave
        Me.Controlador.chkImprimeDt_000_Leave()
    End Sub

    Private Sub chkImprimeDt_001_Leave() Handles chkImprimeDt_001.Leave
        Me.Controlador.chkImprimeDt_001_Leave()
    End Sub

    Private Sub chkImprimeDt_002_Leave() Handles chkImprimeDt_002.Leave
        Me.Controlador.chkImprimeDt_002_Leave()
    End Sub

    Private Sub chkSubstitui_Click() Handles chkSubstitui.Click
        Me.Controlador.chkSubstitui_Click()
    End Sub

    Private Sub chkSubstitui_Leave() Handles chkSubstitui.Leave
        Me.Controlador.chkSubstitui_Leave()
    End Sub

    ''' <summary>
    ''' Each query button forwards its Click to the controller method with the same name.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecificaData_000_Click() Handles CmdBotaoConsultaEspecificaData_000.Click
        Me.Controlador.CmdBotaoConsultaEspecificaData_000_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecificaData_001_Click() Handles CmdBotaoConsultaEspecificaData_001.Click
        Me.Controlador.CmdBotaoConsultaEspecificaData_001_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecificaMotivo_000_Click() Handles CmdBotaoConsultaEspecificaMotivo_000.Click
        Me.Controlador.CmdBotaoConsultaEspecificaMotivo_000_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecificaMotivo_001_Click() Handles CmdBotaoConsultaEspecificaMotivo_001.Click
        Me.Controlador.CmdBotaoConsultaEspecificaMotivo_001_Click()
    End Sub

    Private Sub MskDtAte_Leave() Handles mskDtAte.Leave
        Me.Controlador.MskDtAte_Leave()
    End Sub

    ''' <summary>
    ''' The calendar position is recorded before the controller is called, so any use of
    ''' glbTopCalendario and glbLeftCalendario during that call sees the values just computed.
    ''' </summary>
    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick

        Try
            ' Vertical position is the sum of the tops of the field, fraDados, frmDe, frmPara and
            ' the form, plus a fixed 1700. For example, 20 + 300 + 40 + 60 + 100 + 1700 = 2220.
            glbTopCalendario = Me.mskdtCompetencia.Top + Me.fraDados.Top + Me.frmDe.Top + Me.frmPara.Top + Me.Top + 1700
            ' Horizontal position takes mskDtInicio's Left plus the form's Left. For example, 150
            ' + 200 = 350.
            glbLeftCalendario = Me.mskDtInicio.Left + Me.Left
        Catch ex As Exception
            ' An error in the position arithmetic goes to supTrataErro. The controller call sits
            ' outside the Try, so it still runs afterwards.
            supTrataErro(Err(), Nothing)
        End Try
        ' This call runs whether or not the position step failed.
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub


    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Me.Controlador.mskDtDe_Leave()
    End Sub

    Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
        Me.Controlador.mskDtFim_Leave()
    End Sub

    Private Sub mskDtFimAte_Leave() Handles mskDtFimAte.Leave
        Me.Controlador.mskDtFimAte_Leave()
    End Sub

    Private Sub mskDtInicio_Leave() Handles mskDtInicio.Leave
        Me.Controlador.mskDtInicio_Leave()
    End Sub


    Private Sub mskDtInicioDe_Leave() Handles mskDtInicioDe.Leave
        Me.Controlador.mskDtInicioDe_Leave()
    End Sub

    Private Sub mskDtpagamento2_Leave() Handles mskDtpagamento2.Leave
        Me.Controlador.mskDtpagamento2_Leave()
    End Sub

    Private Sub msknrOcorrencia_Enter() Handles msknrOcorrencia.Enter
        Me.Controlador.msknrOcorrencia_Enter()
    End Sub

    Private Sub msknrOcorrencia_Leave() Handles msknrOcorrencia.Leave
        Me.Controlador.msknrOcorrencia_Leave()
    End Sub

    Private Sub chkImprimeBloqueado_000_Leave() Handles chkImprimeBloqueado_000.Leave
        Me.Controlador.chkImprimeBloqueado_000_Leave()
    End Sub

    Private Sub chkImprimeBloqueado_001_Leave() Handles chkImprimeBloqueado_001.Leave
        Me.Controlador.chkImprimeBloqueado_001_Leave()
    End Sub

    Private Sub chkImprimeBloqueado_002_Leave() Handles chkImprimeBloqueado_002.Leave
        Me.Controlador.chkImprimeBloqueado_002_Leave()
    End Sub

    ''' <summary>
    ''' Button-bar events without a dedicated handler arrive with a string name, which is forwarded
    ''' unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' The ByRef colour and font arguments are passed straight through. A change made by the
    ''' controller reaches the grid only if its own parameters are also ByRef.
    ''' </summary>
    Private Sub trgDataControl_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDataControl.FetchAttributes
        Me.Controlador.trgDataControl_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Me.Controlador.trgMovimento_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub txtDsMotivo_000_Leave() Handles txtDsMotivo_000.Leave
        Me.Controlador.txtDsMotivo_000_Leave()
    End Sub

    Private Sub txtDsMotivo_001_Leave() Handles txtDsMotivo_001.Leave
        Me.Controlador.txtDsMotivo_001_Leave()
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Me.Controlador.cmdCancela_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Me.Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' The mouse arguments are forwarded ByRef in the same order they arrive.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Me.Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Me.Controlador.cmdOK_Click()
    End Sub

    ''' <summary>
    ''' Load, Paint and Unload also just delegate. Form_Load goes through Controlador like the
    ''' others, so it creates the controller if that has not happened yet.
    ''' </summary>
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference so the controller's value is what the caller receives back.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Me.Controlador.mskdtCompetencia_Leave()
    End Sub

    ''' <summary>
    ''' Before the controller runs, FraMatricula is moved onto fraDados' top-left corner so the two
    ''' frames occupy the same spot.
    ''' </summary>
    Private Sub optMatricula_Click() Handles optMatricula.Click

        Try
            ' Top and Left are both copied. For example, fraDados at (120, 40) places FraMatricula
            ' at (120, 40).
            Me.FraMatricula.Top = Me.fraDados.Top
            Me.FraMatricula.Left = Me.fraDados.Left
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
        ' As in the calendar handler, the controller is called after the Try, even if the move
        ' raised an error.
        Me.Controlador.optMatricula_Click()
    End Sub

    Private Sub optMatricula_Leave() Handles optMatricula.Leave
        Me.Controlador.optMatricula_Leave()
    End Sub

    Private Sub optSeleciona_Click() Handles optSeleciona.Click
        Me.Controlador.optSeleciona_Click()
    End Sub

    Private Sub optSeleciona_Leave() Handles optSeleciona.Leave
        Me.Controlador.optSeleciona_Leave()
    End Sub

    Private Sub optBloqueio_Click() Handles optBloqueio.Click
        Me.Controlador.optBloqueio_Click()
    End Sub

    Private Sub optBloqueio_Leave() Handles optBloqueio.Leave
        Me.Controlador.optBloqueio_Leave()
    End Sub

    Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange
        Me.Controlador.trgDataControl_CellChange()
    End Sub

    Private Sub trgDataControl_Enter() Handles trgDataControl.Enter
        Me.Controlador.trgDataControl_Enter()
    End Sub

    ''' <summary>
    ''' The index of the row being deleted is forwarded as received. The insert, delete and
    ''' key-press handlers for trgMovimento below do the same.
    ''' </summary>
    Private Sub trgDataControl_RowDelete(ByVal Row As Integer) Handles trgDataControl.RowDelete
        Me.Controlador.trgDataControl_RowDelete(Row)
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Me.Controlador.trgMovimento_Click()
    End Sub

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Me.Controlador.trgMovimento_ButtonClick()
    End Sub

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Me.Controlador.trgMovimento_ColumnChange()
    End Sub

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Me.Controlador.trgMovimento_RowInsert(Row)
    End Sub


    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Me.Controlador.trgMovimento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can change or suppress the key only if its parameter is
    ''' ByRef too.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Me.Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Me.Controlador.trgMovimento_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
