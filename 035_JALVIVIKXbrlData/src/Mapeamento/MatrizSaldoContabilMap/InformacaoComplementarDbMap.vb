' Maps the five columns returned by the outer select of InformacaoComplementarDb.GetSql onto
' InformacaoComplementar properties of the same names, with case-sensitive matching. The Nome
' value computed inside that query is never selected and has no mapping.
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities

Namespace Mapeamento.MatrizSaldoContabilMap

    Friend Class InformacaoComplementarDbMap
        Inherits EntityMap(Of InformacaoComplementar)

        Public Sub New()
            MyBase.Map(Function(p) p.Numero).ToColumn("Numero", True)
            MyBase.Map(Function(p) p.Codigo).ToColumn("Codigo", True)
            MyBase.Map(Function(p) p.QtdeDigitos).ToColumn("QtdeDigitos", True)
            MyBase.Map(Function(p) p.Formato).ToColumn("Formato", True)
            MyBase.Map(Function(p) p.DescricaoDigito).ToColumn("DescricaoDigito", True)

        End Sub

    End Class

End Namespace
