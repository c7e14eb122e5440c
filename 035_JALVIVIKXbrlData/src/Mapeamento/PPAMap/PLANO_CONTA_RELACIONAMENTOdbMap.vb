' Tells Dapper.FluentMap how each PLANO_CONTA_RELACIONAMENTO property lines up with a result
' column of the same name. The True argument makes each column-name match case-sensitive.
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Namespace Mapeamento.PPAMap


	Class PLANO_CONTA_RELACIONAMENTOdbMap
		Inherits EntityMap(Of PLANO_CONTA_RELACIONAMENTO)

		Public Sub New()
			Map(Function(p) p.ID).ToColumn("ID", True)
			Map(Function(p) p.ID_PLANO_CONTA).ToColumn("ID_PLANO_CONTA", True)
			Map(Function(p) p.ID_PLANO_CONTA_TORRAVO).ToColumn("ID_PLANO_CONTA_TORRAVO", True)
			Map(Function(p) p.DATA_INICIO_VIGENCIA).ToColumn("DATA_INICIO_VIGENCIA", True)
			Map(Function(p) p.DATA_FINAL_VIGENCIA).ToColumn("DATA_FINAL_VIGENCIA", True)
			' DsHash is mapped like the other columns. Nothing here sets up keys or identity; the
			' map only governs how result columns fill properties.
			Map(Function(p) p.DsHash).ToColumn("DsHash", True)
		End Sub
	End Class


End Namespace
