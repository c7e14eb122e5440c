Partial Friend Class clsTriggerTCEESPessoa

    ''' <summary>The absence kind whose screen this trigger brings (BuscaTipoAfastamentoTela): none, as the
    ''' other TCE triggers without an absence screen return 0.</summary>
    Private Enum enumTipoAfastamento
        SemTela = 0
    End Enum

End Class
