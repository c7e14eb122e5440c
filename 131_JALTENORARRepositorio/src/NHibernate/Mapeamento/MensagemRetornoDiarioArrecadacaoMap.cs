/*
 * Maps MensagemRetornoDiarioArrecadacao to MENSAGEM_RETORNO_DIARIO_ARRECADACAO, with a six-column
 * unique key covering the period, the lançamento and the diário. Taxpayer number, registration
 * type, inscription number and TCE return code are optional. The inclusion date and description
 * are required.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoDiarioArrecadacaoMap : ClassMap<MensagemRetornoDiarioArrecadacao>
    {
        public MensagemRetornoDiarioArrecadacaoMap()
        {
            Id(x => x.ID)
                .GeneratedBy.Identity();

            // ANO, BIMESTRE, ANO_LANCAMENTO, COD_LANCAMENTO, ANO_CODIGO_SEQUENCIAL and
            // COD_SEQUENCIAL all use UN_RETORNO_DIARIO_ARRECADACAO. This forms one unique
            // constraint, so inserting a row that repeats all six values fails.
            Map(x => x.Ano)
                .Column("ANO")
                .Not.Nullable()
                .UniqueKey("UN_RETORNO_DIARIO_ARRECADACAO");

            Map(x => x.Bimestre)
                .Column("BIMESTRE")
                .Not.Nullable()
                .UniqueKey("UN_RETORNO_DIARIO_ARRECADACAO");

            Map(x => x.AnoLancamento)
                .Column("ANO_LANCAMENTO")
                .Not.Nullable()
                .UniqueKey("UN_RETORNO_DIARIO_ARRECADACAO");

            Map(x => x.CodigoLancamento)
                .Column("COD_LANCAMENTO")
                .CustomSqlType("varchar(16)")
                .Not.Nullable()
                .UniqueKey("UN_RETORNO_DIARIO_ARRECADACAO");

            // The diário is identified only by these plain year and sequential-code columns; this
            // map declares no reference or foreign key to the DiarioArrecadacao table.
            Map(x => x.AnoCodigoSequencialDiarioArrecadacao)
                .Column("ANO_CODIGO_SEQUENCIAL")
                .Not.Nullable()
                .UniqueKey("UN_RETORNO_DIARIO_ARRECADACAO");

            // Here COD_SEQUENCIAL is declared varchar(16), so the code is stored as text in this
            // table.
            Map(x => x.CodigoSequencialDiarioArrecadacao)
                .Column("COD_SEQUENCIAL")
                .CustomSqlType("varchar(16)")
                .Not.Nullable()
                .UniqueKey("UN_RETORNO_DIARIO_ARRECADACAO");

            // This column and the next two are neither required nor part of the unique key, so
            // they may be left empty.
            Map(x => x.NrMatriculaContribuinte)
                .Column("NUM_MATRICULA_CONTRIBUINTE")
                .CustomSqlType("varchar(16)")
                .Length(16);

            Map(x => x.CodTipoCadastro)
                .Column("COD_TIPO_CADASTRO");

            Map(x => x.NrInscricaoImobiliaria)
                .Column("NUM_INSCRICAO_IMOBILIARIA")
                .CustomSqlType("varchar(40)")
                .Length(40);

            Map(x => x.CodigoRetornoTCE)
                .Column("COD_RETORNO_TCE");

            Map(x => x.DtInclusao)
                .Column("DATA_INCLUSAO")
                .CustomSqlType("datetime")
                .Not.Nullable();

            Map(x => x.Descricao)
                .Column("DESCRICAO")
                .CustomSqlType("varchar(max)")
                .Not.Nullable();

            Table("MENSAGEM_RETORNO_DIARIO_ARRECADACAO");
        }
    }
}
