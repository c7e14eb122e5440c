''' <summary>
''' Forwards each handled form and control event to a clrVagasCargo controller, keeping no logic of
''' its own. The controller is built lazily the first time Controlador is read. It gets the form
''' itself and references to its option buttons, check boxes, list, masked date box and button bar,
''' so it works on these same control instances. Every handler here goes through Controlador, so
''' whichever event fires first creates the controller.
''' </summary>
Public Class frmVagasCargo 
    Implements SULibrary.ISUFormControlado(Of clrVagasCargo)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller that all later
    ''' events reuse.
    ''' </summary>
    Private glfControlador As clrVagasCargo

    Public ReadOnly Property Controlador As clrVagasCargo Implements SULibrary.ISUFormControlado(Of clrVagasCargo).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrVagasCargo Implements ISUFormControlado(Of clrVagasCargo).CriaAssociaControlador
        ' The object initializer sets the control references after the constructor has run, so the
        ' constructor itself cannot rely on them yet.
        Return New clrVagasCargo(Me) With {.optCargoNivel = Me.optCargoNivel, .chkQuebraTipoCargo = Me.chkQuebraTipoCargo, .lstTipoCargo = Me.lstTipoCargo, .mskdtReferencia = Me.mskdtReferencia, .chkImprimeQuadroOrcadas = Me.chkImprimeQuadroOrcadas, .sbbButtonBar = Me.sbbButtonBar, .optLotacaoCargo = Me.optLotacaoCargo, .optImprimeLotacao = Me.optImprimeLotacao, .optImprimeGeral = Me.optImprimeGeral, .chkLinhaVaga = Me.chkLinhaVaga, .chkSemFuncionarios = Me.chkSemFuncionarios, .chkDtAdmissao = Me.chkDtAdmissao}
    End Function

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are passed on ByRef, so any change the controller makes to them
        ' reaches the caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskdtReferencia_Leave() Handles mskdtReferencia.Leave
        Controlador.mskdtReferencia_Leave()
    End Sub

    Private Sub optCargoNivel_Click() Handles optCargoNivel.Click
        Controlador.optCargoNivel_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub optImprimeGeral_Click() Handles optImprimeGeral.Click
        Controlador.optImprimeGeral_Click()
    End Sub

    Private Sub optImprimeLotacao_Click() Handles optImprimeLotacao.Click
        Controlador.optImprimeLotacao_Click()
    End Sub

    Private Sub optLotacaoCargo_Click() Handles optLotacaoCargo.Click
        Controlador.optLotacaoCargo_Click()
    End Sub
End Class
