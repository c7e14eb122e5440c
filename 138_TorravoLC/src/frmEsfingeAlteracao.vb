' Form that hands button-bar events, justifications and close requests to its controller, which
' holds the logic. Each handler catches any exception and reports it through the shared error
' display.
Imports [AS].Comum
Imports VBLibrary.Events
Imports SULibrary
Public Class frmEsfingeAlteracao
    Private _controller As New clsEsfingeAlteracaoController(Me)
    Property CancelaGravacao As Boolean
    Property SuprimeCancela As Boolean


    ''' <summary>
    ''' Write-only: the justification list goes straight to the controller and is not kept on the
    ''' form.
    ''' </summary>
    WriteOnly Property ListaJustificativa As clsEsfingeJustificativaRepository.clsListaJustificativaAltera
        Set(value As clsEsfingeJustificativaRepository.clsListaJustificativaAltera)
            _controller.Justificativas = value
        End Set
    End Property


    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos
        Try
            _controller.ExecutaEventos(name)
        Catch ex As Exception
            modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

    Private Sub frmEsfingeAlteracao_QueryUnload(ByRef cancel As Short, ByRef unloadMode As Short) Handles Me.QueryUnload
        Try
            '*** Se cancela sem transmitir
            If SuprimeCancela Then
                If Not _controller.CancelaGravacaoTCE() Then
                    cancel = True
                End If
            End If

            If Not _controller.CancelaGravacao() Then
                cancel = True
            End If

        Catch ex As Exception
            modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ucTextoExp.Limpa()
            supVoltaCampo(ucTextoExp)
        Catch ex As Exception
            modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

End Class
