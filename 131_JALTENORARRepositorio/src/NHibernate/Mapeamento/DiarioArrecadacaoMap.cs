/*
 * Maps DiarioArrecadacao to table IA_DIARIO_ARRECADACAO. The mapping has an identity key, a
 * two-column unique key on year and sequential code, operation and revenue fields, and two groups
 * of estorno fields. It also holds the send status and a required, join-fetched link to
 * LancamentoCreditoTributario. The first estorno group is required and the group suffixed CU is
 * optional, so a row can be saved with the CU columns empty but never with the other four empty.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class DiarioArrecadacaoMap : ClassMap<DiarioArrecadacao>
    {
        public DiarioArrecadacaoMap()
        {
            Id(x => x.ID)
                .GeneratedBy.Identity();

            // ANO_CODIGO_SEQUENCIAL and COD_SEQUENCIAL share the key name
            // UN_IA_DIARIO_ARRECADACAO, which yields one two-column unique constraint. The same
            // code may repeat under different ANO_CODIGO_SEQUENCIAL values, but not under the same
            // one.
            Map(x => x.AnoCodigoSequencial)
                .Column("ANO_CODIGO_SEQUENCIAL")
                .Not.Nullable()
                .UniqueKey("UN_IA_DIARIO_ARRECADACAO");

            Map(x => x.CodigoSequencial)
                .Column("COD_SEQUENCIAL")
                .Not.Nullable()
                .UniqueKey("UN_IA_DIARIO_ARRECADACAO");

            Map(x => x.DataOperacao)
                .Column("DATA_OPERACAO")
                .CustomSqlType("datetime")
                .Not.Nullable();

            Map(x => x.TipoArrecadacao)
                .Column("TP_ARRECADACAO")
                .Not.Nullable();

            Map(x => x.CodigoEspecificacaoReceita)
                .Column("COD_ESPECIFICACAO_RECEITA")
                .Not.Nullable();

            // NUMERIC(16,2) allows two decimal places and at most 14 integer digits.
            Map(x => x.ValorCreditoTributario)
                .Column("VL_CREDITO_TRIBUTARIO")
                .CustomSqlType("NUMERIC(16,2)")
                .Not.Nullable();

            //Campos da Baixa
            Map(x => x.EstornoDataMovimento)
                .Column("ESTORNO_DATA_MOVIMENTO")
                .CustomSqlType("datetime")
                .Not.Nullable();

            Map(x => x.EstornoTipoHistorico)
                .Column("ESTORNO_TIPO_HISTORICO")
                .Not.Nullable();

            Map(x => x.EstornoNrSequencia)
                .Column("ESTORNO_NR_SEQUENCIA")
                .Not.Nullable();

            Map(x => x.EstornoNossoNumero)
                .Column("ESTORNO_NOSSO_NUMERO")
                .Not.Nullable();

            // The CU columns are declared Nullable, unlike the four estorno columns above them, so
            // they may be left empty.
            Map(x => x.EstornoDataMovimentoCU)
                .Column("ESTORNO_DATA_MOVIMENTO_CU")
                .CustomSqlType("datetime")
                .Nullable();

            Map(x => x.EstornoTipoHistoricoCU)
                .Column("ESTORNO_TIPO_HISTORICO_CU")
                .Nullable();

            Map(x => x.EstornoNrSequenciaCU)
                .Column("ESTORNO_NR_SEQUENCIA_CU")
                .Nullable();

            Map(x => x.EstornoNossoNumeroCU)
                .Column("ESTORNO_NOSSO_NUMERO_CU")
                .Nullable();

            // The send status is converted through the SituacaoEnvio type given to CustomType.
            Map(x => x.SituacaoEnvio)
                .Column("SITUACAO_ENVIO")
                .CustomType<SituacaoEnvio>()
                .Not.Nullable();

            // Join-fetched and required: loading a diário brings its lançamento in the same query,
            // and a diário cannot be saved without one.
            References(x => x.LancamentoCreditoTributario)
                .Fetch.Join()
                .Column("ID_LANCAMENTO_CREDITO_TRIBUTARIO")
                .ForeignKey("FK_IA_DIARIO_ARRECADACAO_LANCAMENTO_CREDITO_TRIBUTARIO")
                .Not.Nullable();

            Table("IA_DIARIO_ARRECADACAO");
        }
    }
}
