' Forwards the focus, mouse-up and tab-change events of the form's value text boxes and its tab
' strip to the Controlador object, so the form holds no handling logic of its own. Each handler is
' a one-line pass-through to the controller method of the same name. The rest of the partial class
' wraps designer initialization and releases the designer components on disposal.
Imports SULibrary

Partial Public Class frmEntidadeExternaPagto
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrEntidadeExternaPagto)

    'Exigido pelo Windows Form Designer

    Private Sub txtvlOutrasDeducoes_Enter() Handles txtvlOutrasDeducoes.Enter
        ' The Enter and Leave handlers declare no sender or event arguments, which Handles accepts
        ' through relaxed delegate conversion, so the controller receives no event data for focus
        ' changes.
        Controlador.txtvlOutrasDeducoes_Enter()
    End Sub

    Private Sub txtvlOutrasDeducoes_Leave() Handles txtvlOutrasDeducoes.Leave
        Controlador.txtvlOutrasDeducoes_Leave()
    End Sub

    Private Sub txtvlOutrasDeducoes_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlOutrasDeducoes.MouseUp
        ' Button, shift state and coordinates are handed on by reference as received, so a change
        ' the controller makes through ByRef parameters flows back to the event's raiser.
        Controlador.txtvlOutrasDeducoes_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtvlPensao_Enter() Handles txtvlPensao.Enter
        Controlador.txtvlPensao_Enter()
    End Sub

    Private Sub txtvlPensao_Leave() Handles txtvlPensao.Leave
        Controlador.txtvlPensao_Leave()
    End Sub

    Private Sub txtvlPensao_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlPensao.MouseUp
        Controlador.txtvlPensao_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtVlrCofins_Enter() Handles txtVlrCofins.Enter
        Controlador.txtVlrCofins_Enter()
    End Sub

    Private Sub txtVlrCofins_Leave() Handles txtVlrCofins.Leave
        Controlador.txtVlrCofins_Leave()
    End Sub

    Private Sub txtVlrCofins_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlrCofins.MouseUp
        Controlador.txtVlrCofins_MouseUp(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' The CSLL box forwards only Enter and Leave; no MouseUp handler is wired for it here.
    ''' </summary>
    Private Sub txtVlrCSLL_Enter() Handles txtVlrCSLL.Enter
        Controlador.txtVlrCSLL_Enter()
    End Sub

    Private Sub txtVlrCSLL_Leave() Handles txtVlrCSLL.Leave
        Controlador.txtVlrCSLL_Leave()
    End Sub

    Private Sub txtVlrIRPJ_Enter() Handles txtVlrIRPJ.Enter
        Controlador.txtVlrIRPJ_Enter()
    End Sub

    Private Sub txtVlrIRPJ_Leave() Handles txtVlrIRPJ.Leave
        Controlador.txtVlrIRPJ_Leave()
    End Sub

    Private Sub txtVlrIRPJ_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlrIRPJ.MouseUp
        Controlador.txtVlrIRPJ_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtVlrISS_Enter() Handles txtVlrISS.Enter
        Controlador.txtVlrISS_Enter()
    End Sub

    Private Sub txtVlrISS_Leave() Handles txtVlrISS.Leave
        Controlador.txtVlrISS_Leave()
    End Sub

    Private Sub txtVlrISS_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlrISS.MouseUp
        Controlador.txtVlrISS_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtVlrPIS_Enter() Handles txtVlrPIS.Enter
        Controlador.txtVlrPIS_Enter()
    End Sub

    Private Sub txtVlrPIS_Leave() Handles txtVlrPIS.Leave
        Controlador.txtVlrPIS_Leave()
    End Sub

    Private Sub txtVlrPIS_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlrPIS.MouseUp
        Controlador.txtVlrPIS_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        ' NextTab and Cancel are passed on by reference; if the controller takes them ByRef,
        ' setting Cancel there reaches the tab strip and can stop the switch.
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False when called from a finalizer, where other managed objects must
            ' not be touched, so components is released only on an explicit dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally disposes the base form even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
