''' <summary>
''' Windows form that keeps no logic of its own: it lazily builds one clrInstalValeTransporte
''' controller, gives it references to every control on the form, and forwards each control event to
''' a same-named method on that controller. Control always takes the path event, handler,
''' Controlador property, controller method, so the controller alone decides what clicks, focus
''' changes, grid edits and button-bar commands do. The only state the form holds is the cached
''' controller in glfControlador. Control references are assigned inside CriaAssociaControlador
''' before Controlador returns, so the first forwarded event already reaches a controller wired to
''' the controls assigned there.
''' </summary>
Public Class frmInstalValeTransporte
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrInstalValeTransporte)

    ''' <summary>
    ''' Cached controller; stays Nothing until the first read of Controlador, then holds that one
    ''' instance for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrInstalValeTransporte
    Public ReadOnly Property Controlador() As clrInstalValeTransporte Implements SULibrary.ISUFormControlado(Of clrInstalValeTransporte).Controlador
        Get

            ' Lazy creation: whichever comes first, Form_Load or any forwarded event, builds the
            ' controller, and later calls reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a brand-new controller, and only the Controlador getter stores it in
    ''' glfControlador; calling this method directly yields an instance the form's handlers never
    ''' use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrInstalValeTransporte Implements SULibrary.ISUFormControlado(Of clrInstalValeTransporte).CriaAssociaControlador

        ' Passes the form itself so the controller can refer back to its owner.
        CriaAssociaControlador = New clrInstalValeTransporte(Me)

        'Associações Controles / Controlador
        With CriaAssociaControlador
            ' Every control the controller reads or handles must be assigned in this block; a
            ' control left out is never given to the controller here, even though its events are
            ' still forwarded.
            .cboDtAfastamento = cboDtAfastamento
            .cboDtFalta = cboDtFalta
            .cboDtFeriado = cboDtFeriado
            .cboDtFerias = cboDtFerias
            .chkAfastMesAnt = chkAfastMesAnt
            .chkAfastMesSeg = chkAfastMesSeg
            .chkDistinto = chkDistinto
            .sbbButtonBar = sbbButtonBar
            .fraDistinto = fraDistinto
            .chkFaltasMesAnt = chkFaltasMesAnt
            .chkFaltasMesSeg = chkFaltasMesSeg
            .chkFeriadoMesAnt = chkFeriadoMesAnt
            .chkFeriadoMesSeg = chkFeriadoMesSeg
            .chkFeriasMesAnt = chkFeriasMesAnt
            .chkFeriasMesSeg = chkFeriasMesSeg
            .chkInAfastamento = chkInAfastamento
            .chkInFerias = chkInFerias
            .chkInFalta = chkInFalta
            .chkInFeriado = chkInFeriado
            .mskCdNivel = mskCdNivel
            .lblDsNivel = lblDsNivel
            .mskDiaInicioAfastamento = mskDiaInicioAfastamento
            .mskDiaInicioFaltas = mskDiaInicioFaltas
            .mskDiaInicioFeriado = mskDiaInicioFeriado
            .mskDiaInicioFerias = mskDiaInicioFerias
            .optEmpresa = optEmpresa
            .trgPercursos = trgPercursos
            .optFilial = optFilial
            .picPercentual = picPercentual
            .picDistinto = picDistinto
            .picTabs = picTabs
            .trgPercentual = trgPercentual
        End With

    End Function

    'Eventos Delegados ao Controlador
    Private Sub cboDtAfastamento_Enter() Handles cboDtAfastamento.Enter
        ' Each handler drops the event's sender and arguments and calls the matching parameterless
        ' controller method, so the controller must read any state it needs from the control
        ' references assigned above.
        Me.Controlador.cboDtAfastamento_Enter()
    End Sub
    Private Sub cboDtAfastamento_Leave() Handles cboDtAfastamento.Leave
        Me.Controlador.cboDtAfastamento_Leave()
    End Sub
    Private Sub cboDtFalta_Enter() Handles cboDtFalta.Enter
        Me.Controlador.cboDtFalta_Enter()
    End Sub
    Private Sub cboDtFalta_Leave() Handles cboDtFalta.Leave
        Me.Controlador.cboDtFalta_Leave()
    End Sub
    Private Sub cboDtFeriado_Enter() Handles cboDtFeriado.Enter
        Me.Controlador.cboDtFeriado_Enter()
    End Sub
    Private Sub cboDtFeriado_Leave() Handles cboDtFeriado.Leave
        Me.Controlador.cboDtFeriado_Leave()
    End Sub
    Private Sub cboDtFerias_Enter() Handles cboDtFerias.Enter
        Me.Controlador.cboDtFerias_Enter()
    End Sub
    Private Sub cboDtFerias_Leave() Handles cboDtFerias.Leave
        Me.Controlador.cboDtFerias_Leave()
    End Sub
    ''' <summary>
    ''' The month checkboxes forward both Click and Leave, letting the controller react to the
    ''' toggle itself and again when focus moves on.
    ''' </summary>
    Private Sub chkAfastMesAnt_Click() Handles chkAfastMesAnt.Click
        Me.Controlador.chkAfastMesAnt_Click()
    End Sub
    Private Sub chkAfastMesAnt_Leave() Handles chkAfastMesAnt.Leave
        Me.Controlador.chkAfastMesAnt_Leave()
    End Sub
    Private Sub chkAfastMesSeg_Click() Handles chkAfastMesSeg.Click
        Me.Controlador.chkAfastMesSeg_Click()
    End Sub
    Private Sub chkAfastMesSeg_Leave() Handles chkAfastMesSeg.Leave
        Me.Controlador.chkAfastMesSeg_Leave()
    End Sub
    Private Sub chkDistinto_Click() Handles chkDistinto.Click
        Me.Controlador.chkDistinto_Click()
    End Sub
    Private Sub chkDistinto_Leave() Handles chkDistinto.Leave
        Me.Controlador.chkDistinto_Leave()
    End Sub
    Private Sub chkFaltasMesAnt_Click() Handles chkFaltasMesAnt.Click
        Me.Controlador.chkFaltasMesAnt_Click()
    End Sub
    Private Sub chkFaltasMesAnt_Leave() Handles chkFaltasMesAnt.Leave
        Me.Controlador.chkFaltasMesAnt_Leave()
    End Sub
    Private Sub chkFaltasMesSeg_Click() Handles chkFaltasMesSeg.Click
        Me.Controlador.chkFaltasMesSeg_Click()
    End Sub
    Private Sub chkFaltasMesSeg_Leave() Handles chkFaltasMesSeg.Leave
        Me.Controlador.chkFaltasMesSeg_Leave()
    End Sub
    Private Sub chkFeriadoMesAnt_Click() Handles chkFeriadoMesAnt.Click
        Me.Controlador.chkFeriadoMesAnt_Click()
    End Sub
    Private Sub chkFeriadoMesAnt_Leave() Handles chkFeriadoMesAnt.Leave
        Me.Controlador.chkFeriadoMesAnt_Leave()
    End Sub
    Private Sub chkFeriadoMesSeg_Click() Handles chkFeriadoMesSeg.Click
        Me.Controlador.chkFeriadoMesSeg_Click()
    End Sub
    Private Sub chkFeriadoMesSeg_Leave() Handles chkFeriadoMesSeg.Leave
        Me.Controlador.chkFeriadoMesSeg_Leave()
    End Sub
    Private Sub chkFeriasMesAnt_Click() Handles chkFeriasMesAnt.Click
        Me.Controlador.chkFeriasMesAnt_Click()
    End Sub
    Private Sub chkFeriasMesAnt_Leave() Handles chkFeriasMesAnt.Leave
        Me.Controlador.chkFeriasMesAnt_Leave()
    End Sub
    Private Sub chkFeriasMesSeg_Click() Handles chkFeriasMesSeg.Click
        Me.Controlador.chkFeriasMesSeg_Click()
    End Sub
    Private Sub chkFeriasMesSeg_Leave() Handles chkFeriasMesSeg.Leave
        Me.Controlador.chkFeriasMesSeg_Leave()
    End Sub
    ''' <summary>
    ''' The four chkIn checkboxes forward only Leave, so their effect is applied by the controller
    ''' when focus leaves, not on the click.
    ''' </summary>
    Private Sub chkInAfastamento_Leave() Handles chkInAfastamento.Leave
        Me.Controlador.chkInAfastamento_Leave()
    End Sub
    Private Sub chkInFalta_Leave() Handles chkInFalta.Leave
        Me.Controlador.chkInFalta_Leave()
    End Sub
    Private Sub chkInFeriado_Leave() Handles chkInFeriado.Leave
        Me.Controlador.chkInFeriado_Leave()
    End Sub
    Private Sub chkInFerias_Leave() Handles chkInFerias.Leave
        Me.Controlador.chkInFerias_Leave()
    End Sub
    ''' <summary>
    ''' The level code box forwards its lookup button here and its Leave event further down; the two
    ''' together give the controller both lookup and typed-entry paths for the level code.
    ''' </summary>
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
        Me.Controlador.mskCdNivel_ButtonClick()
    End Sub
    Private Sub mskDiaInicioAfastamento_Enter() Handles mskDiaInicioAfastamento.Enter
        Me.Controlador.mskDiaInicioAfastamento_Enter()
    End Sub
    Private Sub mskDiaInicioAfastamento_Leave() Handles mskDiaInicioAfastamento.Leave
        Me.Controlador.mskDiaInicioAfastamento_Leave()
    End Sub
    Private Sub mskDiaInicioFaltas_Enter() Handles mskDiaInicioFaltas.Enter
        Me.Controlador.mskDiaInicioFaltas_Enter()
    End Sub

    Private Sub mskDiaInicioFaltas_Leave() Handles mskDiaInicioFaltas.Leave
        Me.Controlador.mskDiaInicioFaltas_Leave()
    End Sub
    Private Sub mskDiaInicioFeriado_Enter() Handles mskDiaInicioFeriado.Enter
        Me.Controlador.mskDiaInicioFeriado_Enter()
    End Sub
    Private Sub mskDiaInicioFeriado_Leave() Handles mskDiaInicioFeriado.Leave
        Me.Controlador.mskDiaInicioFeriado_Leave()
    End Sub
    Private Sub mskDiaInicioFerias_Enter() Handles mskDiaInicioFerias.Enter
        Me.Controlador.mskDiaInicioFerias_Enter()
    End Sub
    Private Sub mskDiaInicioFerias_Leave() Handles mskDiaInicioFerias.Leave
        Me.Controlador.mskDiaInicioFerias_Leave()
    End Sub
    ''' <summary>
    ''' Button-bar commands map one-to-one to controller methods; the controller carries out the
    ''' delete, save, print and clear actions.
    ''' </summary>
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
    ''' <summary>
    ''' Border styles are set before the controller's Form_Load runs, so the controller sees the
    ''' picture boxes already in that state.
    ''' </summary>
    Private Sub Form_Load()
        Me.picPercentual.BorderStyle = 0
        Me.picDistinto.BorderStyle = 0

        ' If no event has fired yet, this read of Controlador is what creates and wires the
        ' controller.
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' The handler name differs in case from the control name, which Visual Basic resolves to the
    ''' same mskCdNivel control.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave
        Me.Controlador.mskcdNivel_Leave()
    End Sub
    Private Sub optEmpresa_Click() Handles optEmpresa.Click
        Me.Controlador.optEmpresa_Click()
    End Sub
    Private Sub optEmpresa_Leave() Handles optEmpresa.Leave
        Me.Controlador.optEmpresa_Leave()
    End Sub
    ''' <summary>
    ''' Empresa and Filial options both forward Click and Leave, mirroring each other, so the
    ''' controller handles the scope choice the same way from either one.
    ''' </summary>
    Private Sub optFilial_Click() Handles optFilial.Click
        Me.Controlador.optFilial_Click()
    End Sub
    Private Sub optFilial_Leave() Handles optFilial.Leave
        Me.Controlador.optFilial_Leave()
    End Sub
    Private Sub trgPercursos_Click() Handles trgPercursos.Click
        Me.Controlador.trgPercursos_Click()
    End Sub
    ''' <summary>
    ''' The affected row index is passed through unchanged so the controller can update its own data
    ''' for that exact grid row.
    ''' </summary>
    Private Sub trgPercursos_RowDelete(ByVal Row As Integer) Handles trgPercursos.RowDelete
        Me.Controlador.trgPercursos_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Row insertions on the route grid are forwarded with the new row's index in the same way as
    ''' deletions.
    ''' </summary>
    Private Sub trgPercursos_RowInsert(ByVal Row As Integer) Handles trgPercursos.RowInsert
        Me.Controlador.trgPercursos_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' The percentage grid forwards cell edits as well as focus and click events, giving the
    ''' controller a chance to react to each changed cell before focus leaves the grid.
    ''' </summary>
    Private Sub trgPercentual_CellChange() Handles trgPercentual.CellChange
        Me.Controlador.trgPercentual_CellChange()
    End Sub
    Private Sub trgPercentual_Click() Handles trgPercentual.Click
        Me.Controlador.trgPercentual_Click()
    End Sub
    Private Sub trgPercentual_Enter() Handles trgPercentual.Enter
        Me.Controlador.trgPercentual_Enter()
    End Sub
    Private Sub trgPercentual_Leave() Handles trgPercentual.Leave
        Me.Controlador.trgPercentual_Leave()
    End Sub
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        ' NextTab and Cancel are ByRef and passed on as such, so if the controller sets Cancel or
        ' changes NextTab, the change flows back to the tab control and can block or redirect the
        ' tab switch.
        Me.Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Call InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
