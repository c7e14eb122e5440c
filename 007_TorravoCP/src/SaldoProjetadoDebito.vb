''' <summary>
''' Projects a balance after a debit movement and works out which nature the projected balance ends
''' up with. It is the mirror of SaldoProjetadoCredito: the debit adds to a debit-nature balance and
''' is subtracted from a credit-nature balance. DefinirNatureza flips the account's nature when the
''' projected value is negative.
''' </summary>
Public Class SaldoProjetadoDebito
    Implements ISaldoProjetado

    Public Function CalcularValor(parValor As Double, parValorSaldo As Double, parNaturezaSaldo As enuNaturezaSaldo) As Double Implements ISaldoProjetado.CalcularValor

        Dim valorSaldoProjetado As Double

        'Verificar a natureza do saldo
        If parNaturezaSaldo = enuNaturezaSaldo.enuNaturezaSaldoDevedora Then
            valorSaldoProjetado = parValor + parValorSaldo
        ElseIf parNaturezaSaldo = enuNaturezaSaldo.enuNaturezaSaldoCredora Then
            ' For example, a credora balance of 500 with a debit of 800 gives -300.
            ' DefinirNatureza would then report a credora account as devedora.
            valorSaldoProjetado = parValorSaldo - parValor
        Else
            ' Any nature that is neither devedora nor credora also adds the amount, just as
            ' devedora does.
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

            'Verificar se a natureza do saldo é devedora
            If parNaturezaConta = enuNaturezaSaldo.enuNaturezaSaldoDevedora Then
                If housuInversao Then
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
                ' An account whose nature is neither devedora nor credora is always reported as
                ' devedora here, the opposite default from the credit class.
                naturezaReal = enuNaturezaSaldo.enuNaturezaSaldoDevedora
            End If
        End If

        Return naturezaReal

    End Function

    Private Function VerificarSeHouveInversaoDeSaldo(ByVal parValorSaldoProjetado As Double) As Boolean

        Return parValorSaldoProjetado < 0
    End Function

End Class
