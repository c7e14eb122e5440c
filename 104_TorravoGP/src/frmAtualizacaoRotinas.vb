' Forwards each event of a routine-update form to a controller object, keeping no logic of its
' own. The controller is built on first use of the Controlador property, receiving the form itself
' and references to its checkboxes, list, date box, panels, button bar and cancel button. Every
' handler below goes through that property, so whichever event fires first creates the controller,
' and later events reuse the same instance.
Option Strict Off
Option Explicit On
Imports SULibrary
Partial Public Class frmAtualizacaoRotinas
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrAtualizacaoRotinas)

#Region "Controlador"

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrAtualizacaoRotinas
    Public ReadOnly Property Controlador As clrAtualizacaoRotinas Implements SULibrary.ISUFormControlado(Of clrAtualizacaoRotinas).Controlador
        Get
            ' Lazy creation means the controller is built at most once. It must not happen before
            ' the controls exist, because the initializer copies whatever control references the
            ' form holds at that moment.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAtualizacaoRotinas Implements SULibrary.ISUFormControlado(Of clrAtualizacaoRotinas).CriaAssociaControlador
        ' The form reaches the controller through its constructor, and the object initializer then
        ' assigns each control reference after that constructor has run.
        Return New clrAtualizacaoRotinas(Me) With {
            .chkDIRF = Me.chkDIRF,
            .lblMensagem = Me.lblMensagem,
            .chkRAIS = Me.chkRAIS,
            .pnlProgresso = Me.pnlProgresso,
            .lstSelecao = Me.lstSelecao,
            .chkTodos = Me.chkTodos,
            .mskdtDe = Me.mskdtDe,
            .sbbButtonBar = Me.sbbButtonBar,
            .cmdCancela = Me.cmdCancela,
            .pnlProcesso = Me.pnlProcesso,
            .fraSelecao = Me.fraSelecao
        }
    End Function

    Private Sub chkDIRF_Leave() Handles chkDIRF.Leave
        Controlador.chkDIRF_Leave()
    End Sub

    Private Sub chkRAIS_Leave() Handles chkRAIS.Leave
        Controlador.chkRAIS_Leave()
    End Sub

    Private Sub chkTodos_Leave() Handles chkTodos.Leave
        Controlador.chkTodos_Leave()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef so that values set by the controller flow back to
    ''' this method's caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskDtDe_Leave() Handles mskdtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any change the controller makes to them reaches the caller.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub lstSelecao_Click() Handles lstSelecao.Click
        Controlador.lstSelecao_Click()
    End Sub

    Private Sub lstSelecao_DblClick() Handles lstSelecao.DblClick
        Controlador.lstSelecao_DblClick()
    End Sub

    Private Sub lstSelecao_Leave() Handles lstSelecao.Leave
        Controlador.lstSelecao_Leave()
    End Sub

#End Region

End Class
