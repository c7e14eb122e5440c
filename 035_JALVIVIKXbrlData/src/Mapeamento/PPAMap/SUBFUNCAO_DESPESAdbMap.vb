' Maps each SUBFUNCAO_DESPESA property to the column of the same name, the columns that
' SUBFUNCAO_DESPESAdb.GetSql selects. It applies only after it is registered through
' FluentMapper.Initialize.
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap
    Public Class SUBFUNCAO_DESPESAdbMap
        Inherits EntityMap(Of SUBFUNCAO_DESPESA)

        Public Sub New()
            ' True makes the name match case-sensitive, so result columns must be upper case
            ' exactly as written.
            Map(Function(p) p.CD_SUBFUNCAO).ToColumn("CD_SUBFUNCAO", True)
            Map(Function(p) p.DS_SUBFUNCAO).ToColumn("DS_SUBFUNCAO", True)
            Map(Function(p) p.DT_ANO_CRIACAO).ToColumn("DT_ANO_CRIACAO", True)
            Map(Function(p) p.DT_MES_CRIACAO).ToColumn("DT_MES_CRIACAO", True)
            Map(Function(p) p.ANO_INICIO_VIGENCIA).ToColumn("ANO_INICIO_VIGENCIA", True)
            Map(Function(p) p.ANO_FIM_VIGENCIA).ToColumn("ANO_FIM_VIGENCIA", True)
            Map(Function(p) p.ID_SITUACAO).ToColumn("ID_SITUACAO", True)
        End Sub
    End Class
End Namespace
