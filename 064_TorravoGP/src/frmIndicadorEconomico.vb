' Runs a data-entry form for economic indicators and their quotations by handing all behaviour to
' a clrIndicadorEconomico controller. The form owns the controls. The controller is built once, on
' the first read of Controlador, and receives the form plus references to the masked fields,
' navigation buttons, print frame and button bar it works on. Each handler below only forwards to
' the controller method of the same name, except the print-date button, which first stores a
' calendar position in shared variables. The controller copies control references when it is
' created, so it must not be built before InitializeComponent has run.
Imports SULibrary

Partial Friend Class frmIndicadorEconomico
    Inherits GP.frmBase
    Implements SULibrary.ISUFormControlado(Of GP.clrIndicadorEconomico)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and this class assigns
    ''' it only in that one place.
    ''' </summary>
    Private glfControlador As GP.clrIndicadorEconomico

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Lazy creation: the first read builds and stores the controller, and every later read returns
    ''' that same instance, so all handlers share one controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As GP.clrIndicadorEconomico Implements SULibrary.ISUFormControlado(Of GP.clrIndicadorEconomico).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller, so calling this directly gives an instance other than
    ''' the one stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As GP.clrIndicadorEconomico Implements ISUFormControlado(Of clrIndicadorEconomico).CriaAssociaControlador
        ' The object initializer copies each control reference at this moment, so the controls
        ' must already exist. A control replaced later would not be seen by this controller.
        Return New clrIndicadorEconomico(Me) With _
               {.mskDtCotacaoDia = Me.mskDtCotacaoDia, _
                .mskcdIndicador = Me.mskcdIndicador, _
                .cboIndicador = Me.cboIndicador, _
                .cmdCancela = Me.cmdCancela, _
                .picCadastramento = Me.picCadastramento, _
                .fraImpressao = Me.fraImpressao, _
                .mskDtInicioImpressao = Me.mskDtInicioImpressao, _
                .mskCdIndicadorImp = Me.mskCdIndicadorImp, _
                .lblDsIndicadorImp = Me.lblDsIndicadorImp, _
                .cmdConfirma = Me.cmdConfirma, _
                .txtVlCotacao = Me.txtVlCotacao, _
                .mskCdMotivo = Me.mskCdMotivo, _
                .cmdCotacaoAnterior = Me.cmdCotacaoAnterior, _
                .sbbButtonBar = Me.sbbButtonBar, _
                .txtdsIndicador = Me.txtdsIndicador, _
                .cmdIndEconAnterior = Me.cmdIndEconAnterior, _
                .cmdPrimeiraCotacao = Me.cmdPrimeiraCotacao, _
                .cmdPrimeiroIndEcon = Me.cmdPrimeiroIndEcon, _
                .cmdProximaCotacao = Me.cmdProximaCotacao, _
                .cmdProximoIndEcon = Me.cmdProximoIndEcon, _
                .cmdUltimaCotacao = Me.cmdUltimaCotacao, _
                .cmdUltimoIndEcon = Me.cmdUltimoIndEcon}
    End Function

    ''' <summary>
    ''' The logic for this and every following event lives in the controller method of the same
    ''' name, so behaviour changes belong there and not in the form.
    ''' </summary>
    Private Sub cboIndicador_Leave() Handles cboIndicador.Leave
        Controlador.cboIndicador_Leave()
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub cmdConfirma_Click() Handles cmdConfirma.Click
        Controlador.cmdConfirma_Click()
    End Sub
    Private Sub mskDtInicioImpressao_ButtonClick() Handles mskDtInicioImpressao.ButtonClick
        ' The calendar position is the field's offset plus the form's, moved 2000 down and 100
        ' left. For example, field Top 500 and form Top 1000 give 3500, and field Left 300 and
        ' form Left 200 give 400. CInt rounds any fractional sum.
        glbTopCalendario = CInt(mskDtInicioImpressao.Top + Me.Top + 2000)
        glbLeftCalendario = CInt(mskDtInicioImpressao.Left + Me.Left - 100)
        ' The call is made only after both globals are set, so any code it runs sees this field's
        ' position.
        Controlador.mskDtInicioImpressao_ButtonClick()
    End Sub
    Private Sub mskDtCotacaoDia_ButtonClick() Handles mskDtCotacaoDia.ButtonClick
        Controlador.mskDtCotacaoDia_ButtonClick()
    End Sub
    Private Sub mskcdMotivo_ButtonClick() Handles mskCdMotivo.ButtonClick
        Controlador.mskcdMotivo_ButtonClick()
    End Sub
    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Controlador.mskcdIndicador_ButtonClick()
    End Sub
    Private Sub mskCdIndicadorImp_ButtonClick() Handles mskCdIndicadorImp.ButtonClick
        Controlador.mskCdIndicadorImp_ButtonClick()
    End Sub
    Private Sub cmdCotacaoAnterior_Click() Handles cmdCotacaoAnterior.Click
        Controlador.cmdCotacaoAnterior_Click()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub cmdIndEconAnterior_Click() Handles cmdIndEconAnterior.Click
        Controlador.cmdIndEconAnterior_Click()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiraCotacao_Click() Handles cmdPrimeiraCotacao.Click
        Controlador.cmdPrimeiraCotacao_Click()
    End Sub
    Private Sub cmdPrimeiroIndEcon_Click() Handles cmdPrimeiroIndEcon.Click
        Controlador.cmdPrimeiroIndEcon_Click()
    End Sub
    Private Sub cmdProximaCotacao_Click() Handles cmdProximaCotacao.Click
        Controlador.cmdProximaCotacao_Click()
    End Sub
    Private Sub cmdProximoIndEcon_Click() Handles cmdProximoIndEcon.Click
        Controlador.cmdProximoIndEcon_Click()
    End Sub
    Private Sub cmdUltimaCotacao_Click() Handles cmdUltimaCotacao.Click
        Controlador.cmdUltimaCotacao_Click()
    End Sub
    Private Sub cmdUltimoIndEcon_Click() Handles cmdUltimoIndEcon.Click
        Controlador.cmdUltimoIndEcon_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
        Controlador.mskcdIndicador_Leave()
    End Sub
    Private Sub mskCdIndicadorImp_Leave() Handles mskCdIndicadorImp.Leave
        Controlador.mskCdIndicadorImp_Leave()
    End Sub
    Private Sub mskCdMotivo_Leave() Handles mskCdMotivo.Leave
        Controlador.mskCdMotivo_Leave()
    End Sub
    Private Sub mskDtCotacaoDia_Leave() Handles mskDtCotacaoDia.Leave
        Controlador.mskDtCotacaoDia_Leave()
    End Sub
    Private Sub mskDtInicioImpressao_Leave() Handles mskDtInicioImpressao.Leave
        Controlador.mskDtInicioImpressao_Leave()
    End Sub
    Private Sub txtDsIndicador_Leave() Handles txtdsIndicador.Leave
        Controlador.txtDsIndicador_Leave()
    End Sub
    ''' <summary>
    ''' Enter and Leave of the value box both forward, so the controller is told when focus arrives
    ''' and when it departs.
    ''' </summary>
    Private Sub txtVlCotacao_Enter() Handles txtVlCotacao.Enter
        Controlador.txtVlCotacao_Enter()
    End Sub
    Private Sub txtVlCotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlCotacao.KeyDown
        ' KeyCode and Shift arrive ByRef and are passed on unchanged. If the controller's
        ' parameters are also ByRef, any change it makes to them goes back to whoever raised the
        ' event.
        Controlador.txtVlCotacao_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlCotacao_Leave() Handles txtVlCotacao.Leave
        Controlador.txtVlCotacao_Leave()
    End Sub
End Class
