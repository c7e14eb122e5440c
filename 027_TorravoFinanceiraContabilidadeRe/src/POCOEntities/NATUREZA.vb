' Holds one NATUREZA row, with a Clone that copies it.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
    Partial Public Class NATUREZA
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property Exercicio As Integer
        Public Property ID_TIPO_NATUREZA_DESPESA As Integer
        ''' <summary>
        ''' This is an Integer, so a row with no parent value reads 0 here, never Nothing.
        ''' </summary>
        Public Property ID_TIPO_NATUREZA_DESPESA_PAI As Integer
        Public Property TX_DESCRICAO_CATEGORIA_DESPESA As String
        ''' <summary>
        ''' Copies all four properties into a new, independent instance.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New NATUREZA() With {.Exercicio = Exercicio, .ID_TIPO_NATUREZA_DESPESA = ID_TIPO_NATUREZA_DESPESA, .ID_TIPO_NATUREZA_DESPESA_PAI = ID_TIPO_NATUREZA_DESPESA_PAI, .TX_DESCRICAO_CATEGORIA_DESPESA = TX_DESCRICAO_CATEGORIA_DESPESA}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
