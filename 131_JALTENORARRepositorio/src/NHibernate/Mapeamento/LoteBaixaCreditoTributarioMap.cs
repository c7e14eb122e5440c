/*
 * Maps LoteBaixaCreditoTributario as a subclass stored with discriminator value
 * BaixaCreditoTributario. Its Baixas, linked by ID_LOTE, are reached through the field _baixas and
 * cascade every operation, including orphan deletion.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class LoteBaixaCreditoTributarioMap : SubclassMap<LoteBaixaCreditoTributario>
    {
        public LoteBaixaCreditoTributarioMap()
        {
            DiscriminatorValue("BaixaCreditoTributario");

            HasMany(c => c.Baixas)
                .KeyColumn("ID_LOTE")
                .Access.CamelCaseField(Prefix.Underscore)
                .Cascade.AllDeleteOrphan();
        }
    }
}
