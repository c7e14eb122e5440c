/*
 * Maps TarifaTributo to TARIFA_TRIBUTO: an identity key plus two columns pairing a cadastro type
 * code with a tributo code. Both columns are nullable and unconstrained.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class TarifaTributoMap : ClassMap<TarifaTributo>
    {
        public TarifaTributoMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();            
            this.Map(x => x.CODIGO_TIPO_CADASTRO).Column("CODIGO_TIPO_CADASTRO");
            this.Map(x => x.CODIGO_TRIBUTO).Column("CODIGO_TRIBUTO");
            this.Table("TARIFA_TRIBUTO");
        }
    }
}
