/*
 * Maps LancamentoCreditoTributario to IA_LANCAMENTO_CREDITO_TRIBUTARIO. It has scalar columns, a
 * composite unique key on year and launch code, and two many-to-one links to the Cadastro and
 * Contribuinte rows it belongs to.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LancamentoCreditoTributarioMap : ClassMap<LancamentoCreditoTributario>
    {
        public LancamentoCreditoTributarioMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            // Year plus COD_LANCAMENTO is unique, so a launch code may repeat across years but not
            // within one year.
            this.Map(x => x.AnoLancamento).Column("ANO_LANCAMENTO").Not.Nullable()
                .UniqueKey("UN_IA_LANCAMENTO_CREDITO_TRIBUTARIO");
            this.Map(x => x.CodigoLancamento).Column("COD_LANCAMENTO").Not.Nullable()
                .UniqueKey("UN_IA_LANCAMENTO_CREDITO_TRIBUTARIO");
            this.Map(x => x.CodigoTipoCredito).Column("COD_TIPO_CREDITO").Not.Nullable();
            this.Map(x => x.CodigoTipoOperacao).Column("COD_TIPO_OPERACAO").Not.Nullable();
            this.Map(x => x.DataLancamento).Column("DATA_LANCAMENTO").Not.Nullable();
            this.Map(x => x.AnoMesCompetencia).Column("ANO_MES_COMPETENCIA").Not.Nullable();
            this.Map(x => x.ValorLancamento).Column("VL_LANCAMENTO").CustomSqlType("NUMERIC(16,2)").Not.Nullable();
            this.Map(x => x.DataMovimento).Column("DATA_MOVIMENTO").CustomSqlType("datetime").Not.Nullable();
            this.Map(x => x.TipoHistorico).Column("TIPO_HISTORICO").Not.Nullable();
            this.Map(x => x.NrSequencia).Column("NR_SEQUENCIA").Not.Nullable();
            this.Map(x => x.NossoNumero).Column("NOSSO_NUMERO").Not.Nullable();
            this.Map(x => x.SituacaoEnvio).Column("SITUACAO_ENVIO").CustomType<SituacaoEnvio>().Not.Nullable();

            // Fetch.Join loads the referenced Cadastro and Contribuinte through outer joins in the
            // same statement when the entity is loaded. Neither reference is Not.Nullable, so
            // ID_CADASTRO and ID_CONTRIBUINTE may be null. ForeignKey only names the constraint in
            // a generated schema.
            this.References(x => x.Cadastro).Fetch.Join().Column("ID_CADASTRO").ForeignKey("FK_IA_LANCAMENTO_CREDITO_TRIBUTARIO_IA_CADASTRO");
            this.References(x => x.Contribuinte).Fetch.Join().Column("ID_CONTRIBUINTE").ForeignKey("FK_IA_LANCAMENTO_CREDITO_TRIBUTARIO_IA_CONTRIBUINTE");

            this.Table("IA_LANCAMENTO_CREDITO_TRIBUTARIO");

        }
    }
}
