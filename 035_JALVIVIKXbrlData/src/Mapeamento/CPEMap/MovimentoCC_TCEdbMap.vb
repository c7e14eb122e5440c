' Tells Dapper, through a Dapper.FluentMap entity map, which result column fills each property of
' MovimentoCC_TCE when query rows are turned into objects. The map does nothing until it is
' registered with FluentMapper; after that, every Dapper query that returns this type uses it.
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
Imports FM = Dapper.FluentMap
Imports FM_MAP = Dapper.FluentMap.Mapping
Imports Dapper

Namespace Mapeamento.CPEMap

    Friend Class MovimentoCC_TCEdbMap : Inherits FM_MAP.EntityMap(Of MovimentoCC_TCE)
        Public Sub New()
            ' The second argument makes matching case-sensitive, so for this entry to apply,
            ' "cdContaCorrenteTCE" must equal the returned column name letter for letter.
            Me.Map(Function(p) p.CdContaCorrenteTCE).ToColumn("cdContaCorrenteTCE", True)
            Me.Map(Function(p) p.ID_PLANO_CONTA).ToColumn("ID_PLANO_CONTA", True)
            Me.Map(Function(p) p.IdSuperavitFinanceiro).ToColumn("IdSuperavitFinanceiro", True)
            Me.Map(Function(p) p.CdFuncao).ToColumn("cdFuncao", True)
            Me.Map(Function(p) p.CdSubfuncao).ToColumn("cdSubfuncao", True)
            Me.Map(Function(p) p.ID_NATUREZA_RECEITA).ToColumn("ID_NATUREZA_RECEITA", True)
            Me.Map(Function(p) p.ID_NATUREZA_DESPESA).ToColumn("ID_NATUREZA_DESPESA", True)
            Me.Map(Function(p) p.ID_FONTEDESTINACAO).ToColumn("ID_FONTEDESTINACAO", True)
            Me.Map(Function(p) p.PODER_ORGAO).ToColumn("PODER_ORGAO", True)
            Me.Map(Function(p) p.DIVIDA_CONSOLIDADA).ToColumn("DIVIDA_CONSOLIDADA", True)
            Me.Map(Function(p) p.IdTipoValor).ToColumn("idTipoValor", True)
            Me.Map(Function(p) p.TipoMovimento).ToColumn("tipoMovimento", True)
            Me.Map(Function(p) p.VlMovimento).ToColumn("vlMovimento", True)
            Me.Map(Function(p) p.idEncerramento).ToColumn("idEncerramento", True)
            Me.Map(Function(p) p.DtMesMovimento).ToColumn("dtMesMovimento", True)
            Me.Map(Function(p) p.ID_COMPLEMENTO_FONTE).ToColumn("ID_COMPLEMENTO_FONTE", True)

        End Sub
    End Class

End Namespace
