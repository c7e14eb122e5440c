/*
 * Maps the base Lote to the single LOTE table shared by every lote subclass.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteMap : ClassMap<Lote>
    {
        public LoteMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            this.Map(x => x.Ano).Column("ANO").Not.Nullable().UniqueKey("UN_LOTE");
            this.Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable().UniqueKey("UN_LOTE");

            this.Table("LOTE");
            // TIPO_ARQUIVO is part of UN_LOTE, so each year and bimester can hold at most one lote
            // of each kind.
            this.DiscriminateSubClassesOnColumn("TIPO_ARQUIVO").Not.Nullable().UniqueKey("UN_LOTE");
        }
    }
}
