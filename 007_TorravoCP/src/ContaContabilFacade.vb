''' <summary>
''' Loads an account's data and then its balance through ContaContabilDAO, both up to the limit
''' date, into one DTO. A positive balance sets idNaturezaSaldoValor to 1 and a negative one sets it
''' to 2; zero leaves it unchanged. vlSaldo is written once the balance call succeeds with no
''' message. True means the data call succeeded, possibly with a DAO message. A failed balance call
''' or a runtime error returns False with a generic message.
''' </summary>
Public Class ContaContabilFacade
    Public Function ObterContaContabil(parCdUnidadeGestora As Short, parcdContaContabil As Integer, pardtLimite As Date, ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean

        On Error GoTo Trata_Erro

        Dim lxbDAOContaContabil As New ContaContabilDAO
        Dim lxbSaldoContaContabil As Decimal
        If (lxbDAOContaContabil.ObterDadosContaContabil(parcdContaContabil, parContaContabil, parMensagem, pardtLimite, parCdUnidadeGestora)) Then
            If parMensagem = "" Then
                If (lxbDAOContaContabil.ObterSaldoContaContabil(parcdContaContabil, lxbSaldoContaContabil, parMensagem, parCdUnidadeGestora, pardtLimite)) Then
                    If parMensagem = "" Then
                        If (lxbSaldoContaContabil <> 0) Then
                            parContaContabil.idNaturezaSaldoValor = IIf(lxbSaldoContaContabil > 0, 1, 2)
                        End If
                        parContaContabil.vlSaldo = lxbSaldoContaContabil
                    End If
                Else
                    GoTo Trata_Erro
                End If
            End If
            Return True
        End If

        Exit Function
Trata_Erro:
        parMensagem = "Ocorreu erro ao obter dados da conta contábil."
Limpa_Tela:
        On Error Resume Next

        '----------------------------------------------------------
        ' Exclui o objeto da memória
        '----------------------------------------------------------
        lxbDAOContaContabil = Nothing

    End Function


End Class
