' Wires this form to its controller, clrTipoProcesso, which holds all of the screen's behaviour.
' The form builds the controller on first use and hands it references to its button bar,
' navigation buttons, code field, description label, notice panel, two lists and two option
' controls. Every handled event is then forwarded to the controller method of the same name, with
' any event arguments passed on in their original order. The form keeps no state of its own
' besides the controller reference.
Option Strict Off
Option Explicit On
Imports SUControls

Public Class frmTipoProcesso
    Implements SULibrary.ISUFormControlado(Of clrTipoProcesso)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and the same instance
    ''' is then reused for the life of the form.
    ''' </summary>
    Dim glfControlador As clrTipoProcesso

    ''' <summary>
    ''' Creates the controller on the first read and returns the same instance afterwards, so all
    ''' forwarded events share one controller and its state. That first read must come after the
    ''' form's controls exist, because the controller receives the control references held at that
    ''' moment.
    ''' </summary>
    ReadOnly Property Controlador As clrTipoProcesso Implements SULibrary.ISUFormControlado(Of clrTipoProcesso).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller bound to this form and copies each control reference into it. Every
    ''' call yields a fresh instance and leaves glfControlador untouched, so calling this directly
    ''' instead of going through Controlador gives a controller that receives none of the form's
    ''' events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTipoProcesso Implements ISUFormControlado(Of clrTipoProcesso).CriaAssociaControlador
        Return New clrTipoProcesso(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .mskCdTipoProcesso = mskCdTipoProcesso,
            .lbldsTipoProcesso = lbldsTipoProcesso,
            .pnlAviso = pnlAviso,
            .lstTipoProcesso = lstTipoProcesso,
            .lstProcesso = lstProcesso,
            .cmdPrimeiroTipoProcesso = cmdPrimeiroTipoProcesso,
            .cmdProximoTipoProcesso = cmdProximoTipoProcesso,
            .optNum = optNum,
            .cmdTipoProcessoAnterior = cmdTipoProcessoAnterior,
            .cmdUltimoTipoProcesso = cmdUltimoTipoProcesso,
            .optAlf = optAlf}
    End Function

#Region " Rotinas de Interface "
    ''' <summary>
    ''' Each handler in the regions below only relays its event to the matching controller method,
    ''' so behaviour changes belong in clrTipoProcesso rather than here.
    ''' </summary>
    Private Sub mskCdTipoProcesso_ButtonClick() Handles mskCdTipoProcesso.ButtonClick
        Controlador.mskCdTipoProcesso_ButtonClick()
    End Sub
#End Region

#Region " Rotinas dos Botões "
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

    Private Sub cmdPrimeiroTipoProcesso_Click() Handles cmdPrimeiroTipoProcesso.Click
        Controlador.cmdPrimeiroTipoProcesso_Click()
    End Sub

    ''' <summary>
    ''' The mouse button, shift state and coordinates are passed on as received and in the same
    ''' order. The same pattern is used for the other navigation buttons.
    ''' </summary>
    Private Sub cmdPrimeiroTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiroTipoProcesso.MouseDown
        Controlador.cmdPrimeiroTipoProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub cmdProximoTipoProcesso_Click() Handles cmdProximoTipoProcesso.Click
        Controlador.cmdProximoTipoProcesso_Click()
    End Sub

    Private Sub cmdProximoTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximoTipoProcesso.MouseDown
        Controlador.cmdProximoTipoProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub cmdTipoProcessoAnterior_Click() Handles cmdTipoProcessoAnterior.Click
        Controlador.cmdTipoProcessoAnterior_Click()
    End Sub

    Private Sub cmdTipoProcessoAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdTipoProcessoAnterior.MouseDown
        Controlador.cmdTipoProcessoAnterior_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub cmdUltimoTipoProcesso_Click() Handles cmdUltimoTipoProcesso.Click
        Controlador.cmdUltimoTipoProcesso_Click()
    End Sub

    Private Sub cmdUltimoTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimoTipoProcesso.MouseDown
        Controlador.cmdUltimoTipoProcesso_MouseDown(Button, Shift, x, Y)
    End Sub
#End Region

#Region " Rotinas do Formulário "
    ''' <summary>
    ''' Unlike the control handlers, this method and Form_Unload carry no Handles clause, so they
    ''' forward to the controller only when called by name.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is handed straight to the controller; the form itself neither reads nor sets it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

#Region " Rotinas das Listas "
    Private Sub lstProcesso_Click() Handles lstProcesso.Click
        Controlador.lstProcesso_Click()
    End Sub

    Private Sub lstProcesso_DblClick() Handles lstProcesso.DblClick
        Controlador.lstProcesso_DblClick()
    End Sub

    ''' <summary>
    ''' The dragged control and the drop point are relayed to the controller unchanged.
    ''' </summary>
    Private Sub lstProcesso_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.DragDrop
        Controlador.lstProcesso_DragDrop(Source, x, Y)
    End Sub

    ''' <summary>
    ''' Key code and shift state go to the controller as received; all key handling lives there.
    ''' </summary>
    Private Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstProcesso.KeyUp
        Controlador.lstProcesso_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseDown
        Controlador.lstProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseMove
        Controlador.lstProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseUp
        Controlador.lstProcesso_MouseUp(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' The type list has the same seven click, drag, key and mouse handlers as lstProcesso. Each
    ''' one is routed to its own controller method rather than sharing one with the other list.
    ''' </summary>
    Private Sub lstTipoProcesso_Click() Handles lstTipoProcesso.Click
        Controlador.lstTipoProcesso_Click()
    End Sub

    Private Sub lstTipoProcesso_DblClick() Handles lstTipoProcesso.DblClick
        Controlador.lstTipoProcesso_DblClick()
    End Sub

    Private Sub lstTipoProcesso_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.DragDrop
        Controlador.lstTipoProcesso_DragDrop(Source, x, Y)
    End Sub

    Private Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTipoProcesso.KeyUp
        Controlador.lstTipoProcesso_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseDown
        Controlador.lstTipoProcesso_MouseDown(Button, Shift, x, Y)
    End Sub

    Private Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseMove
        Controlador.lstTipoProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseUp
        Controlador.lstTipoProcesso_MouseUp(Button, Shift, x, Y)
    End Sub
#End Region

#Region " Rotinas do mskCdTipoProcesso "
    ''' <summary>
    ''' Focus entering and leaving the code field are relayed as separate calls, so the controller
    ''' can act on each one independently.
    ''' </summary>
    Private Sub mskCdTipoProcesso_Enter() Handles mskCdTipoProcesso.Enter
        Controlador.mskCdTipoProcesso_Enter()
    End Sub

    Private Sub mskCdTipoProcesso_Leave() Handles mskCdTipoProcesso.Leave
        Controlador.mskCdTipoProcesso_Leave()
    End Sub
#End Region

#Region " Rotinas do optAlf "
    ''' <summary>
    ''' optAlf and optNum each have their own controller method. The form does no switching between
    ''' them itself.
    ''' </summary>
    Private Sub optAlf_Click() Handles optAlf.Click
        Controlador.optAlf_Click()
    End Sub
#End Region

#Region " Rotinas do optNum "
    Private Sub optNum_Click() Handles optNum.Click
        Controlador.optNum_Click()
    End Sub
#End Region
End Class
