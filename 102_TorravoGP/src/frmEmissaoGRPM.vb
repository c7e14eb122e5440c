' Holds no logic of its own: every event handler here forwards its event, with any arguments, to a
' clrEmissaoGRPM controller. The controller is built on the first read of the Controlador
' property, which passes the form to the controller's constructor and gives it references to
' sixteen of the form's controls through an object initializer. Every handler goes through
' Controlador, so whichever event fires first creates the controller, and from then on all
' handlers share that one instance.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmEmissaoGRPM
    Inherits frmBase
    Implements ISUFormControlado(Of clrEmissaoGRPM)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, then holds
    ''' the shared controller; nothing in this class resets it afterwards.
    ''' </summary>
    Private glfControlador As clrEmissaoGRPM

    Public ReadOnly Property Controlador As clrEmissaoGRPM Implements SULibrary.ISUFormControlado(Of clrEmissaoGRPM).Controlador
        Get
            ' Lazy creation: the first read builds and stores the controller, and later reads
            ' return the stored one. Because the handlers read this property themselves, no
            ' separate setup call is needed before events start arriving.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller, but only the one created through Controlador is stored
    ''' and used by the handlers. Calling this directly therefore gives an object that no handler
    ''' talks to. A form control that the controller should receive through a property must be added
    ''' to this initializer.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEmissaoGRPM Implements SULibrary.ISUFormControlado(Of clrEmissaoGRPM).CriaAssociaControlador
        Return New clrEmissaoGRPM(Me) With _
      {.mskcdFundo = Me.mskcdFundo, _
       .optSeparado = Me.optSeparado, _
       .cboTipoCalculo = Me.cboTipoCalculo, _
       .mskAliquotaSupl = Me.mskAliquotaSupl, _
       .optUnica = Me.optUnica, _
       .chkCarimbo = Me.chkCarimbo, _
       .chkEmiteEmpregado = Me.chkEmiteEmpregado, _
       .chkUnica = Me.chkUnica, _
       .chkEmiteEmpregador = Me.chkEmiteEmpregador, _
       .sbbButtonBar = Me.sbbButtonBar, _
       .mskdtCompetencia = Me.mskdtCompetencia, _
       .txtVlJuros = Me.txtVlJuros, _
       .txtVlMulta = Me.txtVlMulta, _
       .txtVlSobreCarga = Me.txtVlSobreCarga, _
       .MskNrVias = Me.MskNrVias, _
       .lblCriterio = Me.lblCriterio}
    End Function

    ''' <summary>
    ''' KeyCode and Shift are ByRef here and are passed straight on. If the controller also takes
    ''' them ByRef, any change it makes is seen by the code that raised the event.
    ''' </summary>
    Private Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoCalculo.KeyDown
fim: Controlador.cboTipoCalculo_KeyDown(KeyCode, Shift) : Exit Sub
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
fim: Controlador.cboTipoCalculo_Leave() : Exit Sub
    End Sub

    Private Sub chkCarimbo_Leave() Handles chkCarimbo.Leave
fim: Controlador.chkCarimbo_Leave() : Exit Sub
    End Sub

    Private Sub chkEmiteEmpregado_Click() Handles chkEmiteEmpregado.Click
fim: Controlador.chkEmiteEmpregado_Click() : Exit Sub
    End Sub

    Private Sub chkEmiteEmpregado_Enter() Handles chkEmiteEmpregado.Enter
fim: Controlador.chkEmiteEmpregado_Enter() : Exit Sub
    End Sub

    Private Sub chkEmiteEmpregador_Click() Handles chkEmiteEmpregador.Click
fim: Controlador.chkEmiteEmpregador_Click() : Exit Sub
    End Sub

    Private Sub chkUnica_Click() Handles chkUnica.Click
fim: Controlador.chkUnica_Click() : Exit Sub
    End Sub

    Private Sub mskAliquotaSupl_Enter() Handles mskAliquotaSupl.Enter
fim: Controlador.mskAliquotaSupl_Enter() : Exit Sub
    End Sub

    Private Sub mskAliquotaSupl_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskAliquotaSupl.KeyDown
fim: Controlador.mskAliquotaSupl_KeyDown(KeyCode, Shift) : Exit Sub
    End Sub

    Private Sub mskAliquotaSupl_Leave() Handles mskAliquotaSupl.Leave
fim: Controlador.mskAliquotaSupl_Leave() : Exit Sub
    End Sub

    ''' <summary>
    ''' The button bar raises OutrosEventos with a string argument. The string is passed through
    ''' untouched, and any choice based on it is made in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
fim: Controlador.sbbButtonBar_OutrosEventos(parEvento) : Exit Sub
    End Sub

    Private Sub mskcdFundo_ButtonClick() Handles mskcdFundo.ButtonClick
fim: Controlador.mskcdFundo_ButtonClick() : Exit Sub
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
fim: Controlador.sbbButtonBar_Imprime() : Exit Sub
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
fim: Controlador.sbbButtonBar_Limpa() : Exit Sub
    End Sub

    Private Sub Form_Load() Handles Me.Load
fim: Controlador.Form_Load() : Exit Sub
    End Sub

    ''' <summary>
    ''' Cancel reaches the controller unchanged. Whether a value set there stops the unload depends
    ''' on the controller taking it ByRef.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
fim: Controlador.Form_Unload(Cancel) : Exit Sub
    End Sub

    Private Sub mskcdFundo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdFundo.KeyDown
fim: Controlador.mskcdFundo_KeyDown(KeyCode, Shift) : Exit Sub
    End Sub


    Private Sub mskcdFundo_Leave() Handles mskcdFundo.Leave
fim: Controlador.mskcdFundo_Leave() : Exit Sub
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, the two MskNrVias handlers call the controller without the fim
    ''' label and Exit Sub. The effect is the same, because the call is the last statement either
    ''' way.
    ''' </summary>
    Private Sub msknrVias_Enter() Handles MskNrVias.Enter
        Controlador.msknrVias_Enter()
    End Sub
    Private Sub MskNrVias_Leave() Handles MskNrVias.Leave
        Controlador.MskNrVias_Leave()
    End Sub

    Private Sub optSeparado_Leave() Handles optSeparado.Leave
fim: Controlador.optSeparado_Leave() : Exit Sub
    End Sub

    Private Sub optUnica_Enter() Handles optUnica.Enter
fim: Controlador.optUnica_Enter() : Exit Sub
    End Sub

    Private Sub optUnica_Leave() Handles optUnica.Leave
fim: Controlador.optUnica_Leave() : Exit Sub
    End Sub

    Private Sub txtVlJuros_Enter() Handles txtVlJuros.Enter
fim: Controlador.txtVlJuros_Enter() : Exit Sub
    End Sub
    Private Sub txtVlJuros_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlJuros.KeyDown
fim: Controlador.txtVlJuros_KeyDown(KeyCode, Shift) : Exit Sub
    End Sub

    Private Sub txtVlJuros_Leave() Handles txtVlJuros.Leave
fim: Controlador.txtVlJuros_Leave() : Exit Sub
    End Sub

    Private Sub txtVlMulta_Enter() Handles txtVlMulta.Enter
fim: Controlador.txtVlMulta_Enter() : Exit Sub
    End Sub

    Private Sub txtVlMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlMulta.KeyDown
fim: Controlador.txtVlMulta_KeyDown(KeyCode, Shift) : Exit Sub
    End Sub


    Private Sub txtVlMulta_Leave() Handles txtVlMulta.Leave
fim: Controlador.txtVlMulta_Leave() : Exit Sub
    End Sub

    Private Sub txtVlSobreCarga_Enter() Handles txtVlSobreCarga.Enter
fim: Controlador.txtVlSobreCarga_Enter() : Exit Sub
    End Sub

    Private Sub txtVlSobreCarga_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlSobreCarga.KeyDown
fim: Controlador.txtVlSobreCarga_KeyDown(KeyCode, Shift) : Exit Sub
    End Sub

    ''' <summary>
    ''' The surcharge field, like the interest and fine fields, forwards Enter, KeyDown and Leave as
    ''' three separate controller calls. Handling another event of these fields needs both a handler
    ''' here and a matching controller method.
    ''' </summary>
    Private Sub txtVlSobreCarga_Leave() Handles txtVlSobreCarga.Leave
fim: Controlador.txtVlSobreCarga_Leave() : Exit Sub
    End Sub

End Class
