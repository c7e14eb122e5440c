/*
 * Maps TipoImovel to TIPO_IMOVEL with a database-generated identity key and 100-character code and
 * description columns.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class TipoImovelMap : ClassMap<TipoImovel>
    {
        public TipoImovelMap()
        {
            Id(x => x.ID).GeneratedBy.Identity();
            // The three columns sharing UK_TIPO_IMOVEL form one composite unique constraint, so
            // each combination of register type, bulletin field number and field code may appear
            // only once.
            Map(x => x.TIPO_CADASTRO).Column("TIPO_CADASTRO").UniqueKey("UK_TIPO_IMOVEL");
            Map(x => x.NUMERO_CAMPO_BOLETIM).Column("NUMERO_CAMPO_BOLETIM").UniqueKey("UK_TIPO_IMOVEL");
            Map(x => x.CODIGO_TABELA_CAMPO).Column("CODIGO_TABELA_CAMPO").Length(100).UniqueKey("UK_TIPO_IMOVEL");
            Map(x => x.DESCRICAO_TABELA_CAMPO).Column("DESCRICAO_TABELA_CAMPO").Length(100);
            Map(x => x.CODIGO_TCE).Column("CODIGO_TCE");
            Table("TIPO_IMOVEL");
        }
    }
}
