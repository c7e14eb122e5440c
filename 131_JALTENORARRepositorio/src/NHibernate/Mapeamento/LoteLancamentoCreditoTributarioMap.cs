/*
 * Maps LoteLancamentoCreditoTributario as a subclass with discriminator value
 * LancamentoCreditotributario. Its lançamentos, linked by ID_LOTE, go through the field
 * _lancamentoCreditosTributarios and cascade all operations, including orphan deletion.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class LoteLancamentoCreditoTributarioMap : SubclassMap<LoteLancamentoCreditoTributario>
    {
        public LoteLancamentoCreditoTributarioMap()
        {
            DiscriminatorValue("LancamentoCreditotributario");

            HasMany(c => c.LancamentoCreditosTributarios)
                .KeyColumn("ID_LOTE")
                .Access.CamelCaseField(Prefix.Underscore)
                .Cascade.AllDeleteOrphan();
        }
    }
}
