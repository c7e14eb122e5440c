/*
 * Maps EstornoDiarioArrecadacao to table IA_ESTORNO_DIARIO_ARRECADACAO. Each row records an
 * estorno with its date, reason, amount and send status, plus a required, join-fetched link to the
 * DiarioArrecadacao it belongs to.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class EstornoDiarioArrecadacaoMap : ClassMap<EstornoDiarioArrecadacao>
    {
        public EstornoDiarioArrecadacaoMap()
        {
            Id(x => x.ID)
                .GeneratedBy.Identity();

            // COD_SEQUENCIAL_ESTORNO is the only column of this table placed in its unique key.
            Map(x => x.CodigoSequencialEstorno)
                .Column("COD_SEQUENCIAL_ESTORNO")
                .Not.Nullable()
                .UniqueKey("UN_IA_DIARIO_ARRECADACAO");

            Map(x => x.DataEstorno)
                .Column("DATA_ESTORNO")
                .CustomSqlType("datetime")
                .Not.Nullable();

            // MOTIVO_ESTORNO holds at most 100 characters, fewer than the 512 allowed for
            // MOTIVO_BAIXA.
            Map(x => x.MotivoEstorno)
                .Column("MOTIVO_ESTORNO")
                .CustomSqlType("VARCHAR(100)")
                .Not.Nullable();

            Map(x => x.ValorEstorno)
                .Column("VL_ESTORNO")
                .CustomSqlType("NUMERIC(16,2)")
                .Not.Nullable();

            Map(x => x.SituacaoEnvio)
                .Column("SITUACAO_ENVIO")
                .CustomType<SituacaoEnvio>()
                .Not.Nullable();

            // Every estorno must reference an existing diário row through ID_DIARIO_ARRECADACAO.
            References(x => x.DiarioArrecadacao)
                .Fetch.Join()
                .Column("ID_DIARIO_ARRECADACAO")
                .ForeignKey("FK_IA_ESTORNO_IA_DIARIO_ARRECADACAO")
                .Not.Nullable();

            Table("IA_ESTORNO_DIARIO_ARRECADACAO");
        }
    }
}
