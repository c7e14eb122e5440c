/*
 * Maps the contribuinte lote, a LOTE row whose TIPO_ARQUIVO is "Contribuinte".
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteCadastroContribuinteMap : SubclassMap<LoteCadastroContribuinte>
    {
        public LoteCadastroContribuinteMap()
        {
            this.DiscriminatorValue("Contribuinte");

            // NHibernate reaches the collection through the _contribuintes field, and ID_LOTE
            // links the children. Removing a child from the collection deletes its row.
            this.HasMany(c => c.Contribuintes).Access.CamelCaseField(Prefix.Underscore).KeyColumn("ID_LOTE")
                .Cascade.AllDeleteOrphan();
        }
    }
}
