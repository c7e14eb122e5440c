' Holds one FONTEDESTINACAO row as plain properties, with a Clone that copies the row.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
    Partial Public Class FONTEDESTINACAO
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property Exercicio As Integer
        Public Property FonteRecurso As Integer
        Public Property ID_FONTE_RECURSOS As Integer
        Public Property ID_TIPO_VINCULACAO_FONTE As Integer
        Public Property TX_DESCRICAO_FONTE_RECURSOS As String
        ''' <summary>
        ''' Returns a new instance with all five properties copied. The members are strings and
        ''' integers, so editing the copy never changes the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New FONTEDESTINACAO() With {.Exercicio = Exercicio, .FonteRecurso = FonteRecurso, .ID_FONTE_RECURSOS = ID_FONTE_RECURSOS, .ID_TIPO_VINCULACAO_FONTE = ID_TIPO_VINCULACAO_FONTE, .TX_DESCRICAO_FONTE_RECURSOS = TX_DESCRICAO_FONTE_RECURSOS}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
