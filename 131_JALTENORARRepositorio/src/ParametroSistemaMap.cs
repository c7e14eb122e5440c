/*
 * Maps ParametroSistema to PARAMETRO_SISTEMA; its columns take their property names because none
 * sets Column.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class ParametroSistemaMap : ClassMap<ParametroSistema>
    {
        public ParametroSistemaMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            // Grupo plus Chave is unique, so a key can repeat only across different groups.
            this.Map(x => x.Grupo).UniqueKey("UN_PARAMETRO_SISTEMA").Not.Nullable();
            this.Map(x => x.Chave).Length(104).Not.Nullable().UniqueKey("UN_PARAMETRO_SISTEMA");
            this.Map(x => x.Valor).Length(1000).Not.Nullable();

            this.Table("PARAMETRO_SISTEMA");
        }
    }
}
