' Connects a designer-built form to a controller object that holds the screen's behaviour. The
' controller is built on first use and receives references to the form's combo box, masked inputs,
' lookup text boxes and buttons, button bar, labels and grid, so it can read and change those
' controls directly. Each event handler here only forwards its event, and any arguments, to the
' controller method of the same name, so changes to behaviour belong in the controller class.
' Because each handler goes through the Controlador property, whichever event fires first causes
' the controller to be created.
Partial Public Class frmContasIntegracaoLotacao
    Implements SULibrary.ISUFormControlado(Of clrContasIntegracaoLotacao)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrContasIntegracaoLotacao

    ''' <summary>
    ''' Builds a new controller with the form as its owner and copies each control reference into
    ''' the matching controller property through the object initializer. A control added to the form
    ''' must also be listed here before the controller can reach it. Calling this method directly
    ''' returns a fresh instance that is not cached.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrContasIntegracaoLotacao Implements ISUFormControlado(Of clrContasIntegracaoLotacao).CriaAssociaControlador
        Return New clrContasIntegracaoLotacao(Me) With { _
                                                       .cboNaturezaConta = cboNaturezaConta, _
                                                       .label16 = label16, _
                                                       .msknrSequenciaIndicador = msknrSequenciaIndicador, _
                                                       .txtcdLotacao = txtcdLotacao, _
                                                       .cmdConsultaLotacao = cmdConsultaLotacao, _
                                                       .mskcdtipointegracao = mskcdtipointegracao, _
                                                       .txtcdTipo = txtcdTipo, _
                                                       .cmdConsultaTipo = cmdConsultaTipo, _
                                                       .sbbButtonBar = sbbButtonBar, _
                                                       .label11 = label11, _
                                                       .label10 = label10, _
                                                       .tgrContas = tgrContas}
    End Function

    Public ReadOnly Property Controlador As clrContasIntegracaoLotacao Implements SULibrary.ISUFormControlado(Of clrContasIntegracaoLotacao).Controlador
        Get
            ' Creates and caches the controller on the first read, so every handler shares one
            ' controller and whatever state it keeps.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Private Sub cboNaturezaConta_Leave() Handles cboNaturezaConta.Leave
        Controlador.cboNaturezaConta_Leave()
    End Sub

    Private Sub msknrSequenciaIndicador_ButtonClick() Handles msknrSequenciaIndicador.ButtonClick
        Controlador.msknrSequenciaIndicador_ButtonClick()
    End Sub

    Private Sub cmdConsultaLotacao_Click() Handles cmdConsultaLotacao.Click
        Controlador.cmdConsultaLotacao_Click()
    End Sub

    Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick
        Controlador.txtcdLotacao_ButtonClick()
    End Sub

    Private Sub cmdConsultaTipo_Click() Handles cmdConsultaTipo.Click
        Controlador.cmdConsultaTipo_Click()
    End Sub

    Private Sub txtcdTipo_ButtonClick() Handles txtcdTipo.ButtonClick
        Controlador.txtcdTipo_ButtonClick()
    End Sub

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
    End Sub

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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        Controlador.mskcdtipointegracao_Leave()
    End Sub

    Private Sub msknrSequenciaIndicador_Leave() Handles msknrSequenciaIndicador.Leave
        Controlador.msknrSequenciaIndicador_Leave()
    End Sub

    Private Sub tgrContas_CellChange() Handles tgrContas.CellChange
        Controlador.tgrContas_CellChange()
    End Sub

    Private Sub tgrContas_ButtonClick() Handles tgrContas.ButtonClick
        Controlador.tgrContas_ButtonClick()
    End Sub

    Private Sub tgrContas_ColumnChange() Handles tgrContas.ColumnChange
        Controlador.tgrContas_ColumnChange()
    End Sub

    ''' <summary>
    ''' Row, Col and Value are passed ByRef, so a value the controller assigns to Value goes back
    ''' through the event to the grid that raised it.
    ''' </summary>
    Private Sub tgrContas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrContas.Fetch
        Controlador.tgrContas_Fetch(Row, Col, Value)
    End Sub

    Private Sub tgrContas_Enter() Handles tgrContas.Enter
        Controlador.tgrContas_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so if the controller changes or clears the key code,
    ''' that change reaches the code that raised the event.
    ''' </summary>
    Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdLotacao.KeyDown
        Controlador.txtCdLotacao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtCdLotacao_Leave() Handles txtcdLotacao.Leave
        Controlador.txtCdLotacao_Leave()
    End Sub

    Private Sub txtcdTipo_Leave() Handles txtcdTipo.Leave
        Controlador.txtcdTipo_Leave()
    End Sub
End Class
