/*
 * Maps TipoCondicaoContribuinte to TIPO_CONDICAO_CONTRIBUINTE, a table of boletim field codes with
 * their descriptions and a CODIGO_TCE value.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class TipoCondicaoContribuinteMap : ClassMap<TipoCondicaoContribuinte>
    {
        public TipoCondicaoContribuinteMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();
            // Cadastro type, boletim field number and field code are unique together. None is
            // Not.Nullable, so these columns accept nulls.
            this.Map(x => x.TIPO_CADASTRO).Column("TIPO_CADASTRO").UniqueKey("UK_TIPO_CONDICAO_CONTRIBUINTE");
            this.Map(x => x.NUMERO_CAMPO_BOLETIM).Column("NUMERO_CAMPO_BOLETIM").UniqueKey("UK_TIPO_CONDICAO_CONTRIBUINTE");
            this.Map(x => x.CODIGO_TABELA_CAMPO).Column("CODIGO_TABELA_CAMPO").Length(100).UniqueKey("UK_TIPO_CONDICAO_CONTRIBUINTE");
            this.Map(x => x.DESCRICAO_TABELA_CAMPO).Column("DESCRICAO_TABELA_CAMPO").Length(100);
            this.Map(x => x.CODIGO_TCE).Column("CODIGO_TCE");
            this.Table("TIPO_CONDICAO_CONTRIBUINTE");
        }
    }
}
