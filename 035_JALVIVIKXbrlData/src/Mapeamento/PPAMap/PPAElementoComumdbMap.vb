' Maps the seven columns selected by PPAElementoComumdb onto PPAElementoComum properties, with
' case-sensitive names. IdElementoComum is the value PPACC_TCEdb uses both as the dictionary key
' and as the key when attaching elements to accounts.
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Friend Class PPAElementoComumdbMap
		Inherits EntityMap(Of PPAElementoComum)

		Public Sub New()
			Map(Function(p) p.IdElementoComum).ToColumn("idElementoComum", True)
			Map(Function(p) p.DsElementoComum).ToColumn("dsElementoComum", True)
			Map(Function(p) p.DsCampoElementoComum).ToColumn("dsCampoElementoComum", True)
			Map(Function(p) p.DsFinalidade).ToColumn("dsFinalidade", True)
			Map(Function(p) p.NrTamanhoCampo).ToColumn("nrTamanhoCampo", True)
			Map(Function(p) p.IdTipo).ToColumn("idTipo", True)
			Map(Function(p) p.IdTipoCampo).ToColumn("idTipoCampo", True)
		End Sub
	End Class
End Namespace
