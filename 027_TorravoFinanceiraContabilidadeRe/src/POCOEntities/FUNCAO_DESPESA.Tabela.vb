Imports Torravo.Financeira.Comum

Namespace POCOEntities
    ''' <summary>
    ''' Base class and the situation column of table FUNCAO_DESPESA, as SUBFUNCAO_DESPESA has it.
    ''' </summary>
    Partial Public Class FUNCAO_DESPESA : Inherits Entity
        Public Property ID_SITUACAO As Short
    End Class
End Namespace
