/*
 * Maps the revisao lote, a LOTE row with TIPO_ARQUIVO "RevisaoLancamentoCreditoTributario".
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteRevisaoLancamentoCreditoTributarioMap : SubclassMap<LoteRevisaoLancamentoCreditoTributario>
    {
        public LoteRevisaoLancamentoCreditoTributarioMap()
        {
            this.DiscriminatorValue("RevisaoLancamentoCreditoTributario");

            // Revisoes use the _revisoes field and ID_LOTE. They cascade with the lote, and any
            // dropped from the collection are deleted.
            this.HasMany(c => c.Revisoes).Access.CamelCaseField(Prefix.Underscore).KeyColumn("ID_LOTE")
                .Cascade.AllDeleteOrphan();
        }
    }
}
