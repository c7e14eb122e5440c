' Maps the two hierarchy columns, the account code and its parent code, onto
' PPAHierarquiaPlanoConta properties with case-sensitive column names.
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Friend Class PPAHierarquiaPlanoContadbMap
		Inherits EntityMap(Of PPAHierarquiaPlanoConta)

		Public Sub New()
			Map(Function(p) p.CdContaContabil).ToColumn("cdContaContabil", True)
			Map(Function(p) p.CdContaContabilPai).ToColumn("cdContaContabilPai", True)
		End Sub
	End Class
End Namespace
