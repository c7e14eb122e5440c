' Partial form class whose event handlers each pass their control's event straight to the form's
' Controlador object, adding no logic of its own. Arguments are ByRef, so any value the controller
' changes goes back to the event's caller. Because the form keeps no state of its own, any change
' in how the verba screen behaves belongs in the controller. InitializeComponents raises
' ObjectIsInitializing while the designer builds the controls, so code that checks the flag can
' tell setup apart from user input.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb
Imports SS.Clipboard.API

Partial Public Class frmVerba
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrVerba)

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is disposed even if releasing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing True), not when
            ' the finalizer runs.
            If disposing Then
                ' The container is Nothing when the designer created no components, so this check
                ' avoids a null reference.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
#End Region
#Region "Metodos e Functions"

    ''' <summary>
    ''' The three lstTipoProcesso mouse handlers forward button, shift state and coordinates ByRef,
    ''' so the controller works on the same variables the event supplied.
    ''' </summary>
    Private Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseDown

        Controlador.lstTipoProcesso_MouseDown(Button, Shift, x, Y)

    End Sub

    Private Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseMove

        Controlador.lstTipoProcesso_MouseMove(Button, Shift, x, Y)

    End Sub

    Private Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.MouseUp
        Controlador.lstTipoProcesso_MouseUp(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' Click and DblClick on the negative-incidence list take no arguments; the controller reads
    ''' whatever it needs from the form itself.
    ''' </summary>
    Private Sub lstVerbaIncidenciaNegativo_Click() Handles lstVerbaIncidenciaNegativo.Click

        Controlador.lstVerbaIncidenciaNegativo_Click()

    End Sub

    Private Sub lstVerbaIncidenciaNegativo_DblClick() Handles lstVerbaIncidenciaNegativo.DblClick

        Controlador.lstVerbaIncidenciaNegativo_DblClick()

    End Sub


    ''' <summary>
    ''' Source is the control that was dropped onto the list, and x and Y give the drop point; the
    ''' controller decides what to do with them.
    ''' </summary>
    Private Sub lstVerbaIncidenciaNegativo_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.DragDrop

        Controlador.lstVerbaIncidenciaNegativo_DragDrop(Source, x, Y)

    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so if the controller changes them, the new values go back to
    ''' the raising control.
    ''' </summary>
    Private Sub lstVerbaIncidenciaNegativo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstVerbaIncidenciaNegativo.KeyUp

        Controlador.lstVerbaIncidenciaNegativo_KeyUp(KeyCode, Shift)

    End Sub

    Private Sub lstVerbaIncidenciaNegativo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.MouseDown

        Controlador.lstVerbaIncidenciaNegativo_MouseDown(Button, Shift, x, Y)


    End Sub

    Private Sub lstVerbaIncidenciaNegativo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.MouseMove

        Controlador.lstVerbaIncidenciaNegativo_MouseMove(Button, Shift, x, Y)

    End Sub

    Private Sub lstVerbaIncidenciaNegativo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.MouseUp

        Controlador.lstVerbaIncidenciaNegativo_MouseUp(Button, Shift, x, Y)

    End Sub

    ''' <summary>
    ''' The positive-incidence list has the same set of handlers as the negative list, each
    ''' forwarding to the controller method with the same name.
    ''' </summary>
    Private Sub lstVerbaIncidenciaPositivo_Click() Handles lstVerbaIncidenciaPositivo.Click

        Controlador.lstVerbaIncidenciaPositivo_Click()

    End Sub

    Private Sub lstVerbaIncidenciaPositivo_DblClick() Handles lstVerbaIncidenciaPositivo.DblClick

        Controlador.lstVerbaIncidenciaPositivo_DblClick()

    End Sub

    Private Sub lstVerbaIncidenciaPositivo_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.DragDrop

        Controlador.lstVerbaIncidenciaPositivo_DragDrop(Source, x, Y)

    End Sub

    Private Sub lstVerbaIncidenciaPositivo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstVerbaIncidenciaPositivo.KeyUp

        Controlador.lstVerbaIncidenciaPositivo_KeyUp(KeyCode, Shift)

    End Sub

    Private Sub lstVerbaIncidenciaPositivo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.MouseDown

        Controlador.lstVerbaIncidenciaPositivo_MouseDown(Button, Shift, x, Y)

    End Sub

    Private Sub lstVerbaIncidenciaPositivo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.MouseMove

        Controlador.lstVerbaIncidenciaPositivo_MouseMove(Button, Shift, x, Y)

    End Sub

    Private Sub lstVerbaIncidenciaPositivo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.MouseUp

        Controlador.lstVerbaIncidenciaPositivo_MouseUp(Button, Shift, x, Y)

    End Sub

    ''' <summary>
    ''' Entering and leaving the code field are passed on separately, so the controller can act on
    ''' focus arriving and on focus moving away.
    ''' </summary>
    Private Sub mskCdVerba_Enter() Handles mskCdVerba.Enter

        Controlador.mskCdVerba_Enter()

    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave

        Controlador.mskCdVerba_Leave()

    End Sub

    ''' <summary>
    ''' Only Leave is handled for the formula field, so the controller sees its content when focus
    ''' moves away, not on each keystroke.
    ''' </summary>
    Private Sub mskFormula_Leave() Handles mskFormula.Leave

        Controlador.mskFormula_Leave()

    End Sub

    Private Sub trgProporcional_Click() Handles trgProporcional.Click

        Controlador.trgProporcional_Click()

    End Sub

    Private Sub trgProporcional_ColumnChange() Handles trgProporcional.ColumnChange

        Controlador.trgProporcional_ColumnChange()

    End Sub

    Private Sub trgProporcional_DblClick() Handles trgProporcional.DblClick

        Controlador.trgProporcional_DblClick()

    End Sub

    ''' <summary>
    ''' Row and Col pick the grid cell, and Value is ByRef, so whatever the controller assigns to it
    ''' is handed back as that cell's text.
    ''' </summary>
    Private Sub trgProporcional_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Controlador.trgProporcional_Fetch(Row, Col, Value)

    End Sub

    ''' <summary>
    ''' Setting KeyAscii in the controller changes the key the grid receives.
    ''' </summary>
    Private Sub trgProporcional_KeyPress(ByRef KeyAscii As Short) Handles trgProporcional.KeyPress

        Controlador.trgProporcional_KeyPress(KeyAscii)

    End Sub

    Private Sub txtdsAbreviada_Enter() Handles txtDsAbreviada.Enter

        Controlador.txtdsAbreviada_Enter()

    End Sub

    Private Sub txtdsAbreviada_Leave() Handles txtDsAbreviada.Leave

        Controlador.txtdsAbreviada_Leave()

    End Sub

    Private Sub txtdsVerba_Leave() Handles txtDsVerba.Leave

        Controlador.txtdsVerba_Leave()

    End Sub

    ''' <summary>
    ''' As with the grid, the controller can replace or clear KeyAscii before the text box uses it.
    ''' </summary>
    Private Sub txtTraduz_KeyPress(ByRef KeyAscii As Short) Handles txtTraduz.KeyPress

        Controlador.txtTraduz_KeyPress(KeyAscii)

    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller's value for Cancel goes back to the tab
    ''' control that raised Changing.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        Controlador.picTabs_Changing(NextTab, Cancel)

    End Sub

#End Region
End Class
