' Maps PPACC_TCE_Elementos properties to the column names selected by PPACC_TCE_Elementosdb, with
' case-sensitive matching. CdContaCorrenteTCE and IdElementoComum are the two values PPACC_TCEdb
' joins on.
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Friend Class PPACC_TCE_ElementosdbMap
		Inherits EntityMap(Of PPACC_TCE_Elementos)

		Public Sub New()
			Map(Function(p) p.CdContaCorrenteTCE).ToColumn("cdContaCorrenteTCE", True)
			Map(Function(p) p.DtAlteracao).ToColumn("dtAlteracao", True)
			Map(Function(p) p.IdElementoComum).ToColumn("idElementoComum", True)
			Map(Function(p) p.DsElemento).ToColumn("dsElemento", True)
			Map(Function(p) p.IdTipo).ToColumn("idTipo", True)
			Map(Function(p) p.IdClassificacao).ToColumn("idClassificacao", True)
		End Sub
	End Class
End Namespace
