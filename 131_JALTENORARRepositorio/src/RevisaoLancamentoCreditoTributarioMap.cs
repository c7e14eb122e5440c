/*
 * Maps RevisaoLancamentoCreditoTributario to IA_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO, tying each
 * revision to one LancamentoCreditoTributario.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class RevisaoLancamentoCreditoTributarioMap : ClassMap<RevisaoLancamentoCreditoTributario>
    {
        public RevisaoLancamentoCreditoTributarioMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            // Only the sequence code is in UN_IA_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO, so it must
            // be unique across all revisions, not just within one lancamento.
            this.Map(x => x.CodigoSequencialRevisao).Column("COD_SEQUENCIA_REVISAO").Not.Nullable().UniqueKey("UN_IA_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
            this.Map(x => x.DataRevisao).Column("DATA_REVISAO").CustomSqlType("datetime").Not.Nullable();
            this.Map(x => x.ValorOperacaoRevisao).Column("VL_OPERACAO_REVISAO").CustomSqlType("NUMERIC(16,2)").Not.Nullable();
            this.Map(x => x.IndicativoReducaoLancamentoCreditoTributario).Column("INDICATIVO_REDUCAO_LANC_CREDITO_TRIBUTARIO").CustomSqlType("char(1)").Not.Nullable();
            this.Map(x => x.MotivoRevisao).Column("MOTIVO_REVISAO").CustomSqlType("VARCHAR(512)").Not.Nullable();
            this.Map(x => x.SituacaoEnvio).Column("SITUACAO_ENVIO").CustomType<SituacaoEnvio>().Not.Nullable();

            // The reference is Not.Nullable, so a revision cannot be saved without its lancamento.
            // Fetch.Join loads that lancamento through an outer join in the same statement.
            this.References(x => x.LancamentoCreditoTributario).Fetch.Join().Column("ID_LANCAMENTO_CREDITO_TRIBUTARIO").ForeignKey("FK_IA_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO")
                .Not.Nullable();
            this.Table("IA_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");

        }
    }
}
