' Maps the query's columns to COMPLEMENTOFONTE, pairing CD_COMPLEMENTO with the CODIGO property.
' ID and DESCRICAO map case-sensitively to properties of the same names.
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap


    Friend Class COMPLEMENTOFONTEdbMap
        Inherits EntityMap(Of COMPLEMENTOFONTE)

        Public Sub New()
            MyBase.Map(Function(p) p.ID).ToColumn("ID", True)
            MyBase.Map(Function(p) p.CODIGO).ToColumn("CD_COMPLEMENTO", True)
            MyBase.Map(Function(p) p.DESCRICAO).ToColumn("DESCRICAO", True)
        End Sub

    End Class

End Namespace
