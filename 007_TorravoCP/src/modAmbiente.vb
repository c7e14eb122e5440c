Imports GARMETIX.Financeira.CP.Dominio

Module modAmbiente

    ''' <summary>
    ''' Utilitários de Interface do Usuário para uso geral
    ''' </summary>
    Public ReadOnly Property glbAmbienteUI() As clsUtilitariosUI
        Get
            ' Every access creates a new instance; state never carries between reads.
            Return New clsUtilitariosUI
        End Get
    End Property

End Module
