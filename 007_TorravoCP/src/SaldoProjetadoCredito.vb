''' <summary>
''' Projects a balance after a credit movement and works out which nature the projected balance ends
''' up with. CalcularValor adds the credit to a credit-nature balance and subtracts it from a
''' debit-nature balance. DefinirNatureza takes that result together with the account's nature, and
''' flips the nature when the projected value has gone negative.
''' </summary>
Public Class SaldoProjetadoCredito
    Implements ISaldoProjetado

    Public Function CalcularValor(ByVal parValor As Double, ByVal parValorSaldo As Double, ByVal parNaturezaSaldo As enuNaturezaSaldo) As Double Implements ISaldoProjetado.CalcularValor

        Dim valorSaldoProjetado As Double

        'Verificar a natureza do saldo
        If parNaturezaSaldo = enuNaturezaSaldo.enuNaturezaSaldoCredora Then
            ' Any nature that is neither credora nor devedora also adds the amount, just as
            ' credora does.
            valorSaldoProjetado = parValor + parValorSaldo
        ElseIf parNaturezaSaldo = enuNaturezaSaldo.enuNaturezaSaldoDevedora Then
            ' For example, a devedora balance of 500 with a credit of 200 gives 300, and with a
            ' credit of 700 gives -200.
            valorSaldoProjetado = parValorSaldo - parValor
        Else
            valorSaldoProjetado = parValorSaldo + parValor
        End If

        Return valorSaldoProjetado
    End Function

    Public Function DefinirNatureza(ByVal parValorSaldoProjetado As Double, ByVal parNaturezaConta As enuNaturezaSaldo) As enuNaturezaSaldo Implements ISaldoProjetado.DefinirNatureza

        Dim naturezaReal As enuNaturezaSaldo
        Dim housuInversao As Boolean

        'Se não for zero
        If parValorSaldoProjetado Then
            'Verificar se houve inversão de saldo
            housuInversao = VerificarSeHouveInversaoDeSaldo(parValorSaldoProjetado)

            'Verificar se a natureza da conta é devedora
            If parNaturezaConta = enuNaturezaSaldo.enuNaturezaSaldoDevedora Then
                If housuInversao Then
                    ' With the -200 result above, a devedora account is reported as credora.
                    naturezaReal = enuNaturezaSaldo.enuNaturezaSaldoCredora
                Else
                    naturezaReal = enuNaturezaSaldo.enuNaturezaSaldoDevedora
                End If
            ElseIf parNaturezaConta = enuNaturezaSaldo.enuNaturezaSaldoCredora Then
                If housuInversao Then
                    naturezaReal = enuNaturezaSaldo.enuNaturezaSaldoDevedora
                Else
                    naturezaReal = enuNaturezaSaldo.enuNaturezaSaldoCredora
                End If
            Else
                ' An account whose nature is neither credora nor devedora is always reported as
                ' credora here.
                naturezaReal = enuNaturezaSaldo.enuNaturezaSaldoCredora
            End If
        End If

        Return naturezaReal

    End Function

    Private Function VerificarSeHouveInversaoDeSaldo(ByVal parValorSaldoProjetado As Double) As Boolean

        Return parValorSaldoProjetado < 0
    End Function

End Class
