/*
 * Maps LoteDiarioArrecadacao as a subclass with discriminator value DiarioArrecadacao. Its
 * Diarios, linked by ID_LOTE, are accessed through the field _diarios and cascade all operations,
 * including orphan deletion.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class LoteDiarioArrecadacaoMap : SubclassMap<LoteDiarioArrecadacao>
    {
        public LoteDiarioArrecadacaoMap()
        {
            DiscriminatorValue("DiarioArrecadacao");

            HasMany(c => c.Diarios)
                .KeyColumn("ID_LOTE")
                .Access.CamelCaseField(Prefix.Underscore)
                .Cascade.AllDeleteOrphan();
        }
    }
}
