/*
 * Maps the propriedade imobiliaria lote, stored as a LOTE row whose TIPO_ARQUIVO is
 * "PropriedadeImobiliaria".
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteCadastroPropriedadeImobiliariaMap : SubclassMap<LoteCadastroPropriedadeImobiliaria>
    {
        public LoteCadastroPropriedadeImobiliariaMap()
        {
            this.DiscriminatorValue("PropriedadeImobiliaria");

            // The _cadastrosPropriedadesImobiliarias field backs the collection. Children keyed by
            // ID_LOTE cascade with the lote and are deleted when removed from it.
            this.HasMany(c => c.CadastrosPropriedadesImobiliarias).Access.CamelCaseField(Prefix.Underscore).KeyColumn("ID_LOTE")
                .Cascade.AllDeleteOrphan();
        }
    }
}
