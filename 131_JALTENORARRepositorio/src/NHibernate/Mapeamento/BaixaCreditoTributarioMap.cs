/*
 * Fluent NHibernate mapping that stores BaixaCreditoTributario in table
 * IA_BAIXA_CREDITO_TRIBUTARIO. It declares a database-generated key, required scalar columns with
 * explicit SQL types, and a required many-to-one link to LancamentoCreditoTributario. When schema
 * is generated from these maps, the types, unique key and foreign key named here become the DDL.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class BaixaCreditoTributarioMap : ClassMap<BaixaCreditoTributario>
    {
        public BaixaCreditoTributarioMap()
        {
            // ID comes from the database identity column, so it is only known after the row has
            // been inserted.
            Id(x => x.ID)
                .GeneratedBy.Identity();

            // COD_SEQUENCIA_BAIXA is the only column in UN_IA_BAIXA_CREDITO_TRIBUTARIO, so each
            // sequence code may appear once in the table.
            Map(x => x.CodigoSequencialBaixa)
                .Column("COD_SEQUENCIA_BAIXA")
                .Not.Nullable()
                .UniqueKey("UN_IA_BAIXA_CREDITO_TRIBUTARIO");

            Map(x => x.DataBaixa)
                .Column("DATA_BAIXA")
                .CustomSqlType("datetime")
                .Not.Nullable();

            Map(x => x.TipoBaixa)
                .Column("TP_BAIXA")
                .Not.Nullable();

            // NUMERIC(16,2) keeps two decimal places and leaves at most 14 digits before the
            // point.
            Map(x => x.ValorOperacaoBaixa)
                .Column("VL_OPERACAO_BAIXA")
                .CustomSqlType("NUMERIC(16,2)")
                .Not.Nullable();

            Map(x => x.IndicativoEstornoBaixa)
                .Column("INDICATIVO_ESTORNO_BAIXA")
                .CustomSqlType("char(1)")
                .Not.Nullable();

            Map(x => x.MotivoBaixa)
                .Column("MOTIVO_BAIXA")
                .CustomSqlType("VARCHAR(512)")
                .Not.Nullable();

            Map(x => x.DataMovimento)
                .Column("DATA_MOVIMENTO")
                .CustomSqlType("datetime")
                .Not.Nullable();

            Map(x => x.TipoHistorico)
                .Column("TIPO_HISTORICO")
                .Not.Nullable();

            Map(x => x.NrSequencia)
                .Column("NR_SEQUENCIA")
                .Not.Nullable();

            Map(x => x.NossoNumero)
                .Column("NOSSO_NUMERO")
                .Not.Nullable();

            // The value is read and written through the SituacaoEnvio type passed to CustomType,
            // not through NHibernate's default property type.
            Map(x => x.SituacaoEnvio)
                .Column("SITUACAO_ENVIO")
                .CustomType<SituacaoEnvio>()
                .Not.Nullable();

            // Fetch.Join loads the lançamento in the same SQL join as the baixa. Because the
            // column is required, every baixa must point at an existing lançamento row.
            References(x => x.LancamentoCreditoTributario)
                .Fetch.Join()
                .Column("ID_LANCAMENTO_CREDITO_TRIBUTARIO")
                .ForeignKey("FK_IA_BAIXA_LANCAMENTO_CREDITO_TRIBUTARIO")
                .Not.Nullable();

            Table("IA_BAIXA_CREDITO_TRIBUTARIO");
        }
    }
}
