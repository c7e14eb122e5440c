' Maps the three columns selected by ConjuntoDeInfComplementaresDb.GetSql onto
' ConjuntoDeInfComplementares properties of the same names, using Dapper.FluentMap. The True
' argument asks for case-sensitive matching, so the column names must keep this casing.
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities

Namespace Mapeamento.MatrizSaldoContabilMap

    Friend Class ConjuntoDeInfComplementaresDbMap
        Inherits EntityMap(Of ConjuntoDeInfComplementares)

        Public Sub New()
            MyBase.Map(Function(p) p.Codigo).ToColumn("Codigo", True)
            MyBase.Map(Function(p) p.Descricao).ToColumn("Descricao", True)
            MyBase.Map(Function(p) p.CodigosInformacoesComplementares).ToColumn("CodigosInformacoesComplementares", True)
        End Sub
    End Class

End Namespace
