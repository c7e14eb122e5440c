''' <summary>
''' The screen of clrGeraAtosPessoalAudesp (in no file until now): the entity, year and month, the personnel acts' files
''' (normative acts, offices, functions, staff, public agents, their units by organogram and level) and the
''' remuneration's (retired and pensioners, pay items, ordinary and supplementary payrolls, payment, monthly
''' summary) for the court, the destination folder and the bar (Gera, Limpa). Each handler only forwards to
''' the controller, which holds the logic.
''' </summary>
Partial Public Class frmGeraAtosPessoalAudesp
    Implements SULibrary.ISUFormControlado(Of clrGeraAtosPessoalAudesp)

    ''' <summary>
    ''' Holds the controller once created; it stays Nothing until Controlador is first read, and
    ''' every handler below reaches it through that property, never through this field.
    ''' </summary>
    Private glfControlador As clrGeraAtosPessoalAudesp
    ''' <summary>
    ''' Creates the controller on first read and returns the same one afterwards, so whichever event
    ''' fires first builds it and the controller keeps its state for as long as the form lives.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGeraAtosPessoalAudesp Implements SULibrary.ISUFormControlado(Of clrGeraAtosPessoalAudesp).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on each call; only the one cached by Controlador receives the
    ''' events, so calling this directly yields a controller the screen never drives.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeraAtosPessoalAudesp Implements SULibrary.ISUFormControlado(Of clrGeraAtosPessoalAudesp).CriaAssociaControlador
        ' The With initializer assigns these members after the constructor has run, so the
        ' controller's constructor sees only the form passed in, not the controls. A control the
        ' controller must read or change has to be handed over here.
        Return New clrGeraAtosPessoalAudesp(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                                   .cboEntidade = Me.cboEntidade,
                                                   .mskExercicio = Me.mskExercicio,
                                                   .lblPeriodo = Me.lblPeriodo,
                                                   .cboPeriodo = Me.cboPeriodo,
                                                   .chkTodos = Me.chkTodos,
                                                   .chkAtos = Me.chkAtos,
                                                   .chkCargo = Me.chkCargo,
                                                   .chkFuncao = Me.chkFuncao,
                                                   .chkQuadro = Me.chkQuadro,
                                                   .chkAgentes = Me.chkAgentes,
                                                   .chkLotacao = Me.chkLotacao,
                                                   .mskcdOrganograma = Me.mskcdOrganograma,
                                                   .mskcdnivel = Me.mskcdnivel,
                                                   .chkTodosRemuneracao = Me.chkTodosRemuneracao,
                                                   .chkRemuneracao0 = Me.chkRemuneracao0,
                                                   .chkRemuneracao1 = Me.chkRemuneracao1,
                                                   .chkRemuneracao2 = Me.chkRemuneracao2,
                                                   .chkRemuneracao3 = Me.chkRemuneracao3,
                                                   .chkRemuneracao4 = Me.chkRemuneracao4,
                                                   .chkRemuneracao5 = Me.chkRemuneracao5,
                                                   .drvUnidade = Me.drvUnidade,
                                                   .dirDiretorio = Me.dirDiretorio,
                                                   .lblMensagemInformativa = Me.lblMensagemInformativa}
    End Function

    ''' <summary>
    ''' Load is normally the first event raised, so this call is usually what builds the controller.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub cboPeriodo_Click() Handles cboPeriodo.Click
        Controlador.cboPeriodo_Click()
    End Sub

    Private Sub cboEntidade_Enter() Handles cboEntidade.Enter
        Controlador.cboEntidade_Enter()
    End Sub

    ''' <summary>
    ''' Only boxes 1 to 5 of the remuneration group forward Click; chkRemuneracao0 is handed to the
    ''' controller above but has no handler in this form.
    ''' </summary>
    Private Sub chkRemuneracao1_Click() Handles chkRemuneracao1.Click
        Controlador.chkRemuneracao1_Click()
    End Sub

    Private Sub chkRemuneracao2_Click() Handles chkRemuneracao2.Click
        Controlador.chkRemuneracao2_Click()
    End Sub

    Private Sub chkRemuneracao3_Click() Handles chkRemuneracao3.Click
        Controlador.chkRemuneracao3_Click()
    End Sub

    Private Sub chkRemuneracao4_Click() Handles chkRemuneracao4.Click
        Controlador.chkRemuneracao4_Click()
    End Sub

    Private Sub chkRemuneracao5_Click() Handles chkRemuneracao5.Click
        Controlador.chkRemuneracao5_Click()
    End Sub

    ''' <summary>
    ''' The "all" box of the remuneration group has its own event, separate from chkTodos of the
    ''' personnel acts' group.
    ''' </summary>
    Private Sub chkTodosRemuneracao_Click() Handles chkTodosRemuneracao.Click
        Controlador.chkTodosRemuneracao_Click()
    End Sub

    Private Sub chkAgentes_Click() Handles chkAgentes.Click
        Controlador.chkAgentes_Click()
    End Sub

    Private Sub chkAtos_Click() Handles chkAtos.Click
        Controlador.chkAtos_Click()
    End Sub

    ''' <summary>
    ''' The controller's method is written chkCargo_click here; VB names ignore case, so this
    ''' reaches the same member as chkCargo_Click.
    ''' </summary>
    Private Sub chkCargo_Click() Handles chkCargo.Click
        Controlador.chkCargo_click()
    End Sub

    Private Sub chkFuncao_Click() Handles chkFuncao.Click
        Controlador.chkFuncao_Click()
    End Sub

    Private Sub chkQuadro_Click() Handles chkQuadro.Click
        Controlador.chkQuadro_Click()
    End Sub

    Private Sub chkTodos_Click() Handles chkTodos.Click
        Controlador.chkTodos_Click()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so a value the controller writes back replaces the key the
    ''' folder list receives.
    ''' </summary>
    Private Sub dirDiretorio_KeyPress(ByRef KeyAscii As Short) Handles dirDiretorio.KeyPress
        Controlador.dirDiretorio_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' Drive changes reach the controller, which also holds dirDiretorio and so can act on both
    ''' pickers.
    ''' </summary>
    Private Sub drvUnidade_Change() Handles drvUnidade.Change
        Controlador.drvUnidade_Change()
    End Sub

    ''' <summary>
    ''' Organogram and level each forward their button and their Leave, so the controller gets both
    ''' the button press and the moment focus leaves each field.
    ''' </summary>
    Private Sub mskcdnivel_ButtonClick() Handles mskcdnivel.ButtonClick
        Controlador.mskcdnivel_ButtonClick()
    End Sub

    Private Sub mskcdnivel_Leave() Handles mskcdnivel.Leave
        Controlador.mskcdnivel_Leave()
    End Sub

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()
    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Controlador.mskcdOrganograma_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Bar actions without a named event arrive here with their name in parEvento, and the
    ''' controller chooses what to do by that string.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
