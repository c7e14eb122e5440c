' Implements a form whose load, unload, field, button-bar and grid events are all forwarded
' unchanged to a clrAssinanteRelatorio controller; the form itself holds no logic. The controller
' receives the form plus its three masked input fields, button bar, info label and grid. Every
' handler reaches it through the Controlador property, so whichever event fires first creates it.
Imports SULibrary
Public Class frmAssinanteRelatorio
    Implements ISUFormControlado(Of clrAssinanteRelatorio)

    Private glfControlador As clrAssinanteRelatorio
    Public ReadOnly Property Controlador As clrAssinanteRelatorio Implements ISUFormControlado(Of clrAssinanteRelatorio).Controlador
        Get
            ' Created on first read and then reused, so all handlers share one controller instance
            ' and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get

    End Property
    Public Function CriaAssociaControlador() As clrAssinanteRelatorio Implements ISUFormControlado(Of clrAssinanteRelatorio).CriaAssociaControlador
        ' Only these six controls are handed to the controller, so it can read or change only
        ' these controls of the form directly.
        Return New clrAssinanteRelatorio(Me) With {
                .mskCdAssinante = mskCdAssinante, .mskNmAssinante = mskNmAssinante, .mskCdPessoa = mskCdPessoa, .sbbButtonBar = sbbButtonBar, .lblInfoVar = lblInfoVar, .trgLinha = trgLinha
        }
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()

    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets in it reaches the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub mskCdAssinante_ButtonClick() Handles mskCdAssinante.ButtonClick
        Controlador.mskCdAssinante_ButtonClick()

    End Sub

    Private Sub mskCdAssinante_Leave() Handles mskCdAssinante.Leave
        Controlador.mskCdAssinante_Leave()

    End Sub

    Private Sub mskCdPessoa_ButtonClick() Handles mskCdPessoa.ButtonClick
        Controlador.mskCdPessoa_ButtonClick()

    End Sub

    Private Sub mskCdPessoa_Leave() Handles mskCdPessoa.Leave
        Controlador.mskCdPessoa_Leave()

    End Sub

    Private Sub mskNmAssinante_Leave() Handles mskNmAssinante.Leave
        Controlador.mskNmAssinante_Leave()

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Button-bar actions without their own event arrive here by name and are forwarded as given.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    Private Sub trgLinha_RowDelete(ByVal Row As Integer) Handles trgLinha.RowDelete
        Controlador.trgLinha_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller may change the key values the caller sees.
    ''' </summary>
    Private Sub trgLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgLinha.KeyDown
        Controlador.trgLinha_KeyDown(KeyCode, Shift)

    End Sub

End Class
