' Column mapping for PPAPlanoConta, used by Dapper FluentMap. Each property maps to a column of
' the same name whose first letter is lowercase, for example CdContaContabil maps to
' cdContaContabil.
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
    Friend Class PPAPlanoContadbMap
        Inherits EntityMap(Of PPAPlanoConta)

        Public Sub New()
            ' The True argument makes the column match case-sensitive, so the result column names
            ' must keep this exact casing.
            Map(Function(p) p.CdContaContabil).ToColumn("cdContaContabil", True)
            Map(Function(p) p.CdUnidadeGestora).ToColumn("cdUnidadeGestora", True)
            Map(Function(p) p.CdUGCriacao).ToColumn("cdUGCriacao", True)
            Map(Function(p) p.CdNivelContabil).ToColumn("cdNivelContabil", True)
            Map(Function(p) p.CdContaContabilPai).ToColumn("cdContaContabilPai", True)
            Map(Function(p) p.CdContaContabilOriginal).ToColumn("cdContaContabilOriginal", True)
            Map(Function(p) p.IdPlanoContaVigencia).ToColumn("idPlanoContaVigencia", True)
            Map(Function(p) p.IdPlanoContaNivel).ToColumn("idPlanoContaNivel", True)
            Map(Function(p) p.DsHash).ToColumn("dsHash", True)
        End Sub
    End Class
End Namespace
