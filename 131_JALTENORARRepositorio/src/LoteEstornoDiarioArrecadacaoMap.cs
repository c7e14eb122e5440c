/*
 * Maps the estorno diario de arrecadacao lote, a LOTE row with TIPO_ARQUIVO
 * "EstornoDiarioArrecadacao".
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteEstornoDiarioArrecadacaoMap: SubclassMap<LoteEstornoDiarioArrecadacao>
    {
        public LoteEstornoDiarioArrecadacaoMap()
        {
            this.DiscriminatorValue("EstornoDiarioArrecadacao");

            // Estornos are reached through the _estornos field and ID_LOTE. All operations
            // cascade, and orphaned estornos are deleted.
            this.HasMany(c => c.Estornos).Access.CamelCaseField(Prefix.Underscore).KeyColumn("ID_LOTE")
                .Cascade.AllDeleteOrphan();
        }
    }
}
