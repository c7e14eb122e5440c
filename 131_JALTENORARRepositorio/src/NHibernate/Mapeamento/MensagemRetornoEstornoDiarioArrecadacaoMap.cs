/*
 * Maps return messages for daily collection reversals onto
 * MENSAGEM_RETORNO_ESTORNO_DIARIO_ARRECADACAO through Fluent NHibernate. Six columns share one
 * unique key. A second row that repeats the year, bimester, diary year, diary code, reversal
 * sequence and value is rejected.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoEstornoDiarioArrecadacaoMap : ClassMap<MensagemRetornoEstornoDiarioArrecadacao>
    {
        public MensagemRetornoEstornoDiarioArrecadacaoMap()
        {
            // The database assigns the key on insert, so ID is only known after the row is saved.
            Id(x => x.ID).GeneratedBy.Identity();

            Map(x => x.Ano).Column("ANO").Not.Nullable().UniqueKey("UN_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
            Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable().UniqueKey("UN_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
            Map(x => x.AnoCodigoSequencialDiarioArrecadacao).Column("ANO_CODIGO_SEQUENCIAL_DIARIO").Not.Nullable().UniqueKey("UN_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
            Map(x => x.CodigoSequencialDiarioArrecadacao).Column("COD_SEQUENCIAL_DIARIO").CustomSqlType("varchar(16)").Not.Nullable().UniqueKey("UN_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
            Map(x => x.CodigoSequencialEstorno).Column("COD_SEQUENCIAL_ESTORNO").Not.Nullable().UniqueKey("UN_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
            // The amount is part of the unique key, so two messages that differ only in value are
            // both accepted. NUMERIC(16,2) keeps two decimal places.
            Map(x => x.ValorEstorno).Column("VL_ESTORNO").CustomSqlType("NUMERIC(16,2)").Not.Nullable().UniqueKey("UN_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
            Map(x => x.CodigoRetornoTCE).Column("COD_RETORNO_TCE");
            Map(x => x.DtInclusao).Column("DATA_INCLUSAO").CustomSqlType("datetime").Not.Nullable();
            Map(x => x.Descricao).Column("DESCRICAO").CustomSqlType("varchar(max)").Not.Nullable();

            Table("MENSAGEM_RETORNO_ESTORNO_DIARIO_ARRECADACAO");
        }
    }
}
