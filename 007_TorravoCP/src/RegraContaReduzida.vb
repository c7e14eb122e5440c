''' <summary>
''' Checks that contaReduzida's balance covers the summed vlSaldo of the contasRedutoras.
''' Inicializar must run first to set both; otherwise Executar raises error 10, and it then
''' delegates to ValidarSaldo. When the entry nature equals the balance nature, the check passes and
''' diferenca is left unchanged. Otherwise diferenca becomes the balance minus the reducers' sum,
''' and the result is True when that is zero or more. Example: 100 against 30 and 50 gives 20, True.
''' </summary>
Public Class RegraContaReduzida

    Private contaReduzida As ContaContabilDTO
    Private contasRedutoras As New Collection
    Private inicializou As Boolean

    Public Function Executar(ByRef diferenca As Decimal) As Boolean
        If Not inicializou Then
            Err.Raise(10, "Validação da Movimentação", "Construtor não inicializado. A Sub Inicializar desta classe não foi chamada.")
        End If

        Executar = ValidarSaldo(diferenca)

    End Function

    Public Sub Inicializar(ByVal parContaReduzida As ContaContabilDTO, ByVal parContasRedutoras As Collection)

        contaReduzida = parContaReduzida
        contasRedutoras = parContasRedutoras
        inicializou = True

    End Sub

    Private Function ValidarSaldo(ByRef diferenca As Decimal) As Boolean

        If contaReduzida.idNaturezaLancamento = contaReduzida.idNaturezaSaldo Then
            'Se for Sintetica, a natureza de Saldo é determinada pela soma das analiticas,
            'por isso não podemos comparar com a mesma.
            Return True
        End If

        Dim saldoReduzida As Decimal = contaReduzida.vlSaldo
        Dim saldoRedutoras As Decimal = SomarSaldoRedutoras()

        diferenca = saldoReduzida - saldoRedutoras
        Return diferenca >= 0

    End Function

    Private Function SomarSaldoRedutoras() As Decimal

        SomarSaldoRedutoras = 0

        Dim contaRedutora As ContaContabilDTO

        For Each contaRedutora In contasRedutoras

            SomarSaldoRedutoras = SomarSaldoRedutoras + contaRedutora.vlSaldo

        Next

    End Function

End Class
