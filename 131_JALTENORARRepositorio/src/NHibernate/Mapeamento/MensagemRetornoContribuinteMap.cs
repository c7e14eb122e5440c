/*
 * Maps MensagemRetornoContribuinte to MENSAGEM_RETORNO_CONTRIBUINTE, holding one message per year,
 * bimestre and taxpayer matriculation number. The TCE return code is optional, while the inclusion
 * date and description are required.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoContribuinteMap : ClassMap<MensagemRetornoContribuinte>
    {
        public MensagemRetornoContribuinteMap()
        {
            Id(x => x.ID)
                .GeneratedBy.Identity();

            // ANO, BIMESTRE and NUM_MATRICULA_CONTRIBUINTE together form the three-column unique
            // key UN_MSG_RETORNO_CONTRIBUINTE.
            Map(x => x.Ano)
                .Column("ANO")
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CONTRIBUINTE");
            
            Map(x => x.Bimestre)
                .Column("BIMESTRE")
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CONTRIBUINTE");

            // Length(16) matches the varchar(16) SQL type, so matriculation numbers are limited to
            // 16 characters.
            Map(x => x.NrMatriculaContribuinte)
                .Column("NUM_MATRICULA_CONTRIBUINTE")
                .CustomSqlType("varchar(16)")
                .Length(16)
                .Not.Nullable()
                .UniqueKey("UN_MSG_RETORNO_CONTRIBUINTE");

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

            Table("MENSAGEM_RETORNO_CONTRIBUINTE");
        }
    }
}
