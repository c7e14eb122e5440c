' Holds one COMPLEMENTOFONTE row as plain properties, with a Clone that copies the row.
Imports Torravo.Financeira.Comum

Namespace POCOEntities
    Partial Public Class COMPLEMENTOFONTE
        'INFO:ModelGeratorAddEntity
        'INFO:ModelGeratorAddProperty
        Public Property CdFontePattern As String
        Public Property DsHash As String
        Public Property ID_COMPLEMENTO_FONTE_RECURSOS As Integer
        Public Property NR_COMPLEMENTO_FONTE_RECURSOS As Integer
        Public Property TX_DESCRICAO As String
        ''' <summary>
        ''' Overrides the base Clone and returns a new instance with all five properties copied. The
        ''' members are strings and integers, so the copy shares no mutable state with the original.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Return New COMPLEMENTOFONTE() With {.CdFontePattern = CdFontePattern, .DsHash = DsHash, .ID_COMPLEMENTO_FONTE_RECURSOS = ID_COMPLEMENTO_FONTE_RECURSOS, .NR_COMPLEMENTO_FONTE_RECURSOS = NR_COMPLEMENTO_FONTE_RECURSOS, .TX_DESCRICAO = TX_DESCRICAO}
        End Function
        'INFO:ModelGeratorAddMethod

    End Class
End Namespace
