Namespace Core.Classes

    ''' <summary>
    ''' Enumeradores usados pelas regras de validação do domínio.
    ''' </summary>
    Public Class Enumeradores

        ''' <summary>
        ''' Códigos de idTipoFornecedor aceitos pelas validações de fornecedor: 1 Física, 2 Jurídica,
        ''' 3 Estrangeiro (como no ES) e os demais tipos até 7. Códigos de 14 em diante são inscrições
        ''' gerais, tratadas à parte pelas regras.
        ''' </summary>
        Public Enum TipoFornecedor As Short
            Fisica = 1
            Juridica = 2
            Estrangeiro = 3
            Consignatario = 4
            Concessionario = 5
            Servidor = 6
            Permissionario = 7
        End Enum

    End Class

End Namespace
