''' <summary>
''' A form that hands each of its user-interface events to a single clrBairro controller, which
''' holds the screen's logic. The controller is created lazily on first use. When it is created, it
''' receives references to the form's fields, buttons, option boxes and button bar, so it can read
''' and change them directly. Each handler forwards to the controller method of the same name, and
''' ByRef arguments pass through unchanged so the controller's writes reach the caller.
''' </summary>
Public Class frmBairro
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBairro)

    ''' <summary>
    ''' Holds Nothing until Controlador is first read, then keeps the same instance, so every
    ''' handler shares one controller and its state.
    ''' </summary>
    Private glfControlador As clrBairro
    Public ReadOnly Property Controlador As clrBairro Implements SULibrary.ISUFormControlado(Of clrBairro).Controlador
        Get
            ' Whichever handler reads Controlador first triggers creation; later reads return the
            ' stored instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrBairro Implements SULibrary.ISUFormControlado(Of clrBairro).CriaAssociaControlador
        ' The object initializer assigns the control properties only after the clrBairro
        ' constructor has run, so the constructor receiving Me cannot yet see them. A direct call
        ' to this function also builds a fresh controller that is not stored in glfControlador.
        Return New clrBairro(Me) With
        {.mskCdPais = Me.mskCdPais,
        .txtCdSgUF = Me.txtCdSgUF,
        .MSkCdMunicipio = Me.MSkCdMunicipio,
        .MskCdBairro = Me.MskCdBairro,
        .TxtNmBairro = Me.TxtNmBairro,
        .sbbButtonBar = Me.sbbButtonBar,
        .picSelecao = Me.picSelecao,
        .mskIcdPais = Me.mskIcdPais,
        .chkTodos = Me.chkTodos,
        .mskIcdMunicipio = Me.mskIcdMunicipio,
        .cmdBairroAnterior = Me.cmdBairroAnterior,
        .cmdCancela = Me.cmdCancela,
        .txtIcdUF = Me.txtIcdUF,
        .cmdOK = Me.cmdOK,
        .optAlfa = Me.optAlfa,
        .cmdPrimeiroBairro = Me.cmdPrimeiroBairro,
        .cmdProximoBairro = Me.cmdProximoBairro,
        .cmdUltimoBairro = Me.cmdUltimoBairro,
        .optCodigo = Me.optCodigo}
    End Function
    ''' <summary>
    ''' The Click and ButtonClick handlers take no sender or event arguments, so the controller must
    ''' read the state it needs from the control references given to it at creation.
    ''' </summary>
    Private Sub chkTodos_Click() Handles chkTodos.Click
        Controlador.chkTodos_Click()
    End Sub
    Private Sub cmdBairroAnterior_Click() Handles cmdBairroAnterior.Click
        Controlador.cmdBairroAnterior_Click()
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so any value the controller writes to them is
    ''' returned to whoever raised this handler.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub
    Private Sub txtIcdUF_ButtonClick() Handles txtIcdUF.ButtonClick
        Controlador.txtIcdUF_ButtonClick()
    End Sub
    Private Sub MSkCdMunicipio_ButtonClick() Handles MSkCdMunicipio.ButtonClick
        Controlador.MSkCdMunicipio_ButtonClick()
    End Sub
    Private Sub mskCdPais_ButtonClick() Handles mskCdPais.ButtonClick
        Controlador.mskCdPais_ButtonClick()
    End Sub
    Private Sub txtCdSgUF_ButtonClick() Handles txtCdSgUF.ButtonClick
        Controlador.txtCdSgUF_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub mskIcdPais_ButtonClick() Handles mskIcdPais.ButtonClick
        Controlador.mskIcdPais_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub
    Private Sub cmdPrimeiroBairro_Click() Handles cmdPrimeiroBairro.Click
        Controlador.cmdPrimeiroBairro_Click()
    End Sub
    Private Sub cmdProximoBairro_Click() Handles cmdProximoBairro.Click
        Controlador.cmdProximoBairro_Click()
    End Sub
    Private Sub mskIcdMunicipio_ButtonClick() Handles mskIcdMunicipio.ButtonClick
        Controlador.mskIcdMunicipio_ButtonClick()
    End Sub
    Private Sub cmdUltimoBairro_Click() Handles cmdUltimoBairro.Click
        Controlador.cmdUltimoBairro_Click()
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so if the controller replaces or clears the key code, the caller sees the
    ''' new value.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Passing Cancel ByRef lets the controller's decision about unloading flow back to the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub
    Private Sub MSkCdMunicipio_Leave() Handles MSkCdMunicipio.Leave
        Controlador.MSkCdMunicipio_Leave()
    End Sub
    Private Sub mskCdPais_Leave() Handles mskCdPais.Leave
        Controlador.mskCdPais_Leave()
    End Sub
    ''' <summary>
    ''' mskIcdPais is the only field here whose Enter event is forwarded as well as its Leave, so
    ''' the controller can act both when focus arrives and when it departs.
    ''' </summary>
    Private Sub mskIcdPais_Enter() Handles mskIcdPais.Enter
        Controlador.mskIcdPais_Enter()
    End Sub
    Private Sub mskIcdPais_Leave() Handles mskIcdPais.Leave
        Controlador.mskIcdPais_Leave()
    End Sub
    Private Sub mskIcdMunicipio_Leave() Handles mskIcdMunicipio.Leave
        Controlador.mskIcdMunicipio_Leave()
    End Sub
    Private Sub txtCdSgUF_Leave() Handles txtCdSgUF.Leave
        Controlador.txtCdSgUF_Leave()
    End Sub
    Private Sub txtIcdUF_Leave() Handles txtIcdUF.Leave
        Controlador.txtIcdUF_Leave()
    End Sub
    Private Sub txtNmBairro_Leave() Handles TxtNmBairro.Leave
        ' VB names are case-insensitive, so txtNmBairro in the handler name and TxtNmBairro in the
        ' Handles clause refer to the same control.
        Controlador.txtNmBairro_Leave()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
