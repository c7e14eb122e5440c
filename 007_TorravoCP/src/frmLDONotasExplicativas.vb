''' <summary>
''' A form that passes its load, activate and paint events, the note field's change and keypress
''' events, and the button bar's delete, save and clear events to a controller object, which does
''' the handling. The controller is built on first access and given references to the form, its
''' button bar and its masked fields, so every handler works through one shared instance.
''' </summary>
Public Class frmLDONotasExplicativas
    Implements SULibrary.ISUFormControlado(Of clrLDONotasExplicativas)

    Private glfControlador As clrLDONotasExplicativas

    Public ReadOnly Property Controlador As clrLDONotasExplicativas Implements SULibrary.ISUFormControlado(Of clrLDONotasExplicativas).Controlador
        Get
            ' The first event that reads Controlador builds and caches the controller, and later
            ' reads return that same object, so state held by the controller lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLDONotasExplicativas Implements SULibrary.ISUFormControlado(Of clrLDONotasExplicativas).CriaAssociaControlador
        ' The controls are assigned after the constructor runs, so the constructor sees only the
        ' form and not yet these fields.
        Return New clrLDONotasExplicativas(Me) With {.sbbButtonBar = sbbButtonBar, _
                                                         .mskDtReferencia = mskDtReferencia, _
                                                         .mskNrVersao = mskNrVersao, _
                                                         .mskPeriodo = mskPeriodo, _
                                                         .mskNrRelatorio = mskNrRelatorio, _
                                                         .mskSqApuracao = mskSqApuracao, _
                                                         .mskNotaExplicativa = mskNotaExplicativa}
    End Function

#Region "Trata Eventos do Form"
    Private Sub Form_Activate() Handles MyBase.Activate
        Controlador.Form_Activate()
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub
#End Region
#Region "Eventos Campos"
    Private Sub mskNotaExplicativa_Change() Handles mskNotaExplicativa.Change
        Controlador.mskNotaExplicativa_Change()
    End Sub
    ''' <summary>
    ''' KeyAscii comes in ByRef and is handed on unchanged, so if the controller's parameter is also
    ''' ByRef, any value it writes back returns to the event's caller.
    ''' </summary>
    Private Sub mskNotaExplicativa_KeyPress(ByRef KeyAscii As Short) Handles mskNotaExplicativa.KeyPress
        Controlador.mskNotaExplicativa_KeyPress(KeyAscii)
    End Sub
#End Region
#Region "Eventos ButtonBar"
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
#End Region
End Class
