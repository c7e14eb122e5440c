/*
 * Maps the imobiliario lote, a LOTE row whose TIPO_ARQUIVO is "Imobiliario".
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteCadastroImobiliarioMap : SubclassMap<LoteCadastroImobiliario>
    {
        public LoteCadastroImobiliarioMap()
        {
            this.DiscriminatorValue("Imobiliario");

            // Children join through ID_LOTE and are saved, updated and deleted with the lote,
            // including orphans. NHibernate uses the _cadastrosImobiliarios field.
            this.HasMany(c => c.CadastrosImobiliarios).Access.CamelCaseField(Prefix.Underscore).KeyColumn("ID_LOTE")
                .Cascade.AllDeleteOrphan();
        }
    }
}
