' Maps each PPACC_TCE property to a column of the PPACC_TCEdb query, with case-sensitive matching.
' Each string must therefore equal the column name the SQL returns, spelled exactly, including
' flagiIdInversaoSaldoCorrente. The outer SELECT names the columns without the e. prefix, so these
' bare names are what the mapper receives.
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
	Public Class PPACC_TCEdbMap : Inherits EntityMap(Of PPACC_TCE)

		Public Sub New()

			Map(Function(p) p.IdSituacao).ToColumn("idSituacao", True)
			Map(Function(p) p.IdTipo).ToColumn("idTipo", True)
			Map(Function(p) p.CdContaCorrenteTCE).ToColumn("cdContaCorrenteTCE", True)
			Map(Function(p) p.IdAssunto).ToColumn("idAssunto", True)
			Map(Function(p) p.DtAlteracao).ToColumn("dtAlteracao", True)
			Map(Function(p) p.DsIdentificador).ToColumn("dsIdentificador", True)
			Map(Function(p) p.DsDescricao).ToColumn("dsDescricao", True)
			Map(Function(p) p.DsFuncao).ToColumn("dsFuncao", True)
			Map(Function(p) p.CdProtocoloIdentificacao).ToColumn("cdProtocoloIdentificacao", True)
			Map(Function(p) p.IdInversaoSaldoCorrente).ToColumn("idInversaoSaldoCorrente", True)
			Map(Function(p) p.FlagiIdInversaoSaldoCorrente).ToColumn("flagiIdInversaoSaldoCorrente", True)

		End Sub

	End Class

End Namespace
