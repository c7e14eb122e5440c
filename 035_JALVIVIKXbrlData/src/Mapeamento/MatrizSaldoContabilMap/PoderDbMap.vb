' Maps Id, Codigo and Nomenclatura from PoderDb.GetSql onto Poder properties of the same names,
' asking Dapper.FluentMap for case-sensitive column matching.
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities

Namespace Mapeamento.MatrizSaldoContabilMap


    Friend Class PoderDbMap
        Inherits EntityMap(Of Poder)

        Public Sub New()
            MyBase.Map(Function(p) p.Id).ToColumn("Id", True)
            MyBase.Map(Function(p) p.Codigo).ToColumn("Codigo", True)
            MyBase.Map(Function(p) p.Nomenclatura).ToColumn("Nomenclatura", True)

        End Sub

    End Class

End Namespace
