''' <summary>
''' Carries an accounting account's data and implements ICloneable so callers can get a separate
''' copy. Clone builds a new instance with an object initializer that copies all thirteen properties
''' one by one. Apart from the immutable strings Descricao and NivelContabil, every property is a
''' value type, so the copy shares no mutable state with the source. Any property added later must
''' also be added to Clone, or copies will leave it at its default.
''' </summary>
Public Class ContaContabilViewModel
    Implements ICloneable

    Public Function Clone() As Object Implements ICloneable.Clone
        Return New ContaContabilViewModel() With {
            .Codigo = Codigo,
            .Descricao = Descricao,
            .TipoConta = TipoConta,
            .NivelContabil = NivelContabil,
            .UG = UG,
            .Ativada = Ativada,
            .IdProdutoFinanceiro = IdProdutoFinanceiro,
            .idTipoContaBancariaTCE = idTipoContaBancariaTCE,
            .idTipoContaTC = idTipoContaTC,
            .DataAlteracao = DataAlteracao,
            .CodigoUnidadeGestoraVinculada = CodigoUnidadeGestoraVinculada,
            .CodigoAplicacao = CodigoAplicacao,
            .CodigoFonteRecurso = CodigoFonteRecurso
        }
    End Function

    Public Property Codigo() As Integer
    Public Property Descricao() As String
    Public Property TipoConta() As Char
    Public Property NivelContabil() As String
    Public Property UG() As Integer
    Public Property Ativada() As Boolean
    Public Property IdProdutoFinanceiro() As Integer
    Public Property idTipoContaBancariaTCE() As Integer
    Public Property idTipoContaTC() As Integer
    Public Property DataAlteracao() As Date

    Public Property CodigoUnidadeGestoraVinculada() As Integer
    Public Property CodigoFonteRecurso() As Integer
    Public Property CodigoAplicacao() As Integer

End Class
