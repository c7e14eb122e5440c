/*
 * Maps MensagemRetornoCadastroImobiliario to MENSAGEM_RETORNO_CADASTRO_IMOBILIARIO. It stores one
 * return message per year, bimestre, registration type and property inscription number, and a
 * four-column unique key enforces that.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoCadastroImobiliarioMap : ClassMap<MensagemRetornoCadastroImobiliario>
    {
        public MensagemRetornoCadastroImobiliarioMap()
        {
            Id(x => x.ID)
                .GeneratedBy.Identity();

            // ANO, BIMESTRE, COD_TIPO_CADASTRO and NUM_INSCRICAO_IMOBILIARIA share
            // UN_MSG_RETORNO_CADASTROIMOB, so the database rejects a second message with the same
            // four values.
            Map(x => x.Ano)
                .Column("ANO")
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CADASTROIMOB");

            Map(x => x.Bimestre)
                .Column("BIMESTRE")
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CADASTROIMOB");

            Map(x => x.CodTipoCadastro)
                .Column("COD_TIPO_CADASTRO")
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CADASTROIMOB");

            // Length(40) matches the varchar(40) SQL type, limiting inscription numbers to 40
            // characters.
            Map(x => x.NumeroInscricaoImobiliaria)
                .Column("NUM_INSCRICAO_IMOBILIARIA")
                .CustomSqlType("varchar(40)")
                .Length(40)
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CADASTROIMOB");

            // COD_RETORNO_TCE has no Not.Nullable, making it the only optional column in this
            // table.
            Map(x => x.CodigoRetornoTCE)
                .Column("COD_RETORNO_TCE");
            
            Map(x => x.DtInclusao)
                .Column("DATA_INCLUSAO")
                .CustomSqlType("datetime")
                .Not.Nullable();

            // varchar(max) puts no fixed length limit on the description text.
            Map(x => x.Descricao)
                .Column("DESCRICAO")
                .CustomSqlType("varchar(max)")
                .Not.Nullable();

            Table("MENSAGEM_RETORNO_CADASTRO_IMOBILIARIO");
        }
    }
}
