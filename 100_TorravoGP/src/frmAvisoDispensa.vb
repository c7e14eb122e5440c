' Code-behind for the dispensation notice form, which forwards every user event on its fields,
' option buttons, grid and button bar to a single controller object. The controller is built
' lazily on first use of Controlador and is handed references to the form's controls, so all
' behaviour lives in the controller while the form only routes events. Each handler calls
' Controlador, so whichever event fires first creates the controller. That can only happen after
' InitializeComponent has created the controls; otherwise the controller would receive Nothing in
' place of them.
Partial Class frmAvisoDispensa
    Implements SULibrary.ISUFormControlado(Of clrAvisoDispensa)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and is then reused for
    ''' the lifetime of the form.
    ''' </summary>
    Private glfControlador As clrAvisoDispensa

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrAvisoDispensa Implements SULibrary.ISUFormControlado(Of clrAvisoDispensa).Controlador
        Get
            ' Lazy creation means that every event handler below, and Form_Load, shares one
            ' controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller, so calling this directly rather than through Controlador
    ''' gives a second instance that the handlers below never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrAvisoDispensa Implements ISUFormControlado(Of clrAvisoDispensa).CriaAssociaControlador
        ' The object initializer assigns the 13 control references after the constructor has run.
        ' The constructor therefore sees only the form passed as Me and cannot rely on these
        ' control properties being set yet.
        Return New clrAvisoDispensa(Me) With _
          {.mskDtAvisoPrevio = mskDtAvisoPrevio, _
          .mskDtRescisao = mskDtRescisao, _
          .OptEspecifico = OptEspecifico, _
          .mskNrVias = mskNrVias, _
          .OptComDispensa = OptComDispensa, _
          .OptDomiciliar = OptDomiciliar, _
          .OptLotacao = OptLotacao, _
          .OptSemDispensa = OptSemDispensa, _
          .txtCdLotacao = txtCdLotacao, _
          .mskcdOrganograma = mskcdOrganograma, _
          .sbbButtonBar = sbbButtonBar, _
          .trgmatricula = trgmatricula, _
          .FraSelecao = FraSelecao}
    End Function

'NOTE: Início do trecho de eventos migrados do TORRAVO
'Handles mskDtAvisoPrevio.ButtonClick
Private Sub mskDtAvisoPrevio_ButtonClick() Handles mskDtAvisoPrevio.ButtonClick ' torravo
    ' Handlers from here on hold no logic of their own; changing behaviour means editing the
    ' matching controller method, and each name must keep matching the controller's member.
    Controlador.mskDtAvisoPrevio_ButtonClick()
End Sub

'Handles mskDtRescisao.ButtonClick
Private Sub mskDtRescisao_ButtonClick() Handles mskDtRescisao.ButtonClick ' torravo
    Controlador.mskDtRescisao_ButtonClick()
End Sub

'Handles mskNrVias.Enter
Private Sub mskNrVias_Enter() Handles mskNrVias.Enter ' torravo
    Controlador.mskNrVias_Enter()
End Sub

'Handles OptComDispensa.Enter
Private Sub OptComDispensa_Enter() Handles OptComDispensa.Enter ' torravo
    Controlador.OptComDispensa_Enter()
End Sub

'Handles OptDomiciliar.Enter
Private Sub OptDomiciliar_Enter() Handles OptDomiciliar.Enter ' torravo
    Controlador.OptDomiciliar_Enter()
End Sub

'Handles OptLotacao.Enter
Private Sub optLotacao_Enter() Handles OptLotacao.Enter ' torravo
    Controlador.optLotacao_Enter()
End Sub

'Handles OptSemDispensa.Enter
Private Sub OptSemDispensa_Enter() Handles OptSemDispensa.Enter ' torravo
    Controlador.OptSemDispensa_Enter()
End Sub

'Handles txtCdLotacao.ButtonClick
Private Sub txtcdLotacao_ButtonClick() Handles txtCdLotacao.ButtonClick ' torravo
    Controlador.txtcdLotacao_ButtonClick()
End Sub

'Handles mskcdOrganograma.ButtonClick
Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick ' torravo
    Controlador.mskcdOrganograma_ButtonClick()
End Sub

'Handles sbbButtonBar.Imprime
Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime ' torravo
    Controlador.sbbButtonBar_Imprime()
End Sub

'Handles sbbButtonBar.Limpa
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa ' torravo
    Controlador.sbbButtonBar_Limpa()
End Sub

''' <summary>
''' This method has no Handles clause, so the controller's Form_Load runs only when this method is
''' invoked explicitly.
''' </summary>
Private Sub Form_Load() ' torravo
    Controlador.Form_Load()
End Sub

'Handles mskcdOrganograma.Enter
Private Sub mskcdOrganograma_Enter() Handles mskcdOrganograma.Enter ' torravo
    Controlador.mskcdOrganograma_Enter()
End Sub

'Handles mskcdOrganograma.Leave
Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave ' torravo
    Controlador.mskcdOrganograma_Leave()
End Sub

'Handles mskDtAvisoPrevio.Enter
Private Sub mskDtAvisoPrevio_Enter() Handles mskDtAvisoPrevio.Enter ' torravo
    Controlador.mskDtAvisoPrevio_Enter()
End Sub

'Handles mskDtAvisoPrevio.Leave
Private Sub mskDtAvisoPrevio_Leave() Handles mskDtAvisoPrevio.Leave ' torravo
    Controlador.mskDtAvisoPrevio_Leave()
End Sub

'Handles mskDtRescisao.Enter
Private Sub mskDtRescisao_Enter() Handles mskDtRescisao.Enter ' torravo
    Controlador.mskDtRescisao_Enter()
End Sub

'Handles mskDtRescisao.Leave
Private Sub mskDtRescisao_Leave() Handles mskDtRescisao.Leave ' torravo
    Controlador.mskDtRescisao_Leave()
End Sub

'Handles mskNrVias.Leave
Private Sub mskNrVias_Leave() Handles mskNrVias.Leave ' torravo
    Controlador.mskNrVias_Leave()
End Sub

'Handles OptEspecifico.Click
Private Sub OptEspecifico_Click() Handles OptEspecifico.Click ' torravo
    Controlador.OptEspecifico_Click()
End Sub

'Handles OptEspecifico.Leave
Private Sub optEspecifico_Leave() Handles OptEspecifico.Leave ' torravo
    Controlador.optEspecifico_Leave()
End Sub

'Handles OptLotacao.Click
Private Sub OptLotacao_Click() Handles OptLotacao.Click ' torravo
    Controlador.OptLotacao_Click()
End Sub

'Handles OptLotacao.Leave
Private Sub OptLotacao_Leave() Handles OptLotacao.Leave ' torravo
    Controlador.OptLotacao_Leave()
End Sub

'Handles trgMatricula.CellChange
Private Sub trgMatricula_CellChange() Handles trgmatricula.CellChange ' torravo
    ' Grid events (cell change, click, button, enter, row insert/delete, key press, leave, focus)
    ' all go to the controller, which owns the grid's data rules.
    Controlador.trgMatricula_CellChange()
End Sub

'Handles trgMatricula.Click
Private Sub trgmatricula_Click() Handles trgmatricula.Click ' torravo
    Controlador.trgmatricula_Click()
End Sub

'Handles trgMatricula.ButtonClick
Private Sub trgMatricula_ButtonClick() Handles trgmatricula.ButtonClick ' torravo
    Controlador.trgMatricula_ButtonClick()
End Sub

'Handles trgMatricula.Enter
Private Sub trgMatricula_Enter() Handles trgmatricula.Enter ' torravo
    Controlador.trgMatricula_Enter()
End Sub

'Handles trgMatricula.RowInsert
Private Sub trgMatricula_RowInsert(Row As Integer) Handles trgmatricula.RowInsert ' torravo
    ' The row index from the grid event is passed through unchanged, so the controller sees the
    ' same numbering the grid uses.
    Controlador.trgMatricula_RowInsert(Row)
End Sub

'Handles trgMatricula.RowDelete
Private Sub trgMatricula_RowDelete(Row As Integer) Handles trgmatricula.RowDelete ' torravo
    Controlador.trgMatricula_RowDelete(Row)
End Sub

'Handles trgMatricula.KeyPress
Private Sub trgMatricula_KeyPress(ByRef KeyAscii As Short) Handles trgmatricula.KeyPress ' torravo
    ' KeyAscii arrives ByRef. If the controller's parameter is also ByRef, a change it makes, such
    ' as setting it to 0, carries back to the grid's key handling.
    Controlador.trgMatricula_KeyPress(KeyAscii)
End Sub

'Handles trgMatricula.Leave
Private Sub trgMatricula_Leave() Handles trgmatricula.Leave ' torravo
    Controlador.trgMatricula_Leave()
End Sub

'Handles txtCdLotacao.KeyDown
Private Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdLotacao.KeyDown ' torravo
    ' KeyCode and Shift are both ByRef, so the controller can alter or suppress the key before the
    ' text box processes it, on the same condition as the grid's key press.
    Controlador.txtcdLotacao_KeyDown(KeyCode, Shift)
End Sub

'Handles txtCdLotacao.KeyPress
Private Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short) Handles txtCdLotacao.KeyPress ' torravo
    Controlador.txtcdLotacao_KeyPress(KeyAscii)
End Sub

'Handles txtCdLotacao.Leave
Private Sub txtcdLotacao_Leave() Handles txtCdLotacao.Leave ' torravo
    Controlador.txtcdLotacao_Leave()
End Sub

'Handles trgmatricula.GotFocus
Private Sub trgmatricula_GotFocus() Handles trgmatricula.GotFocus ' torravo
    ' GotFocus is routed separately from the grid's Enter handler above, so the controller
    ' receives both notifications when the grid is focused.
    Controlador.trgmatricula_GotFocus()
End Sub

'NOTE: Fim do trecho de eventos migrados do TORRAVO

End Class
