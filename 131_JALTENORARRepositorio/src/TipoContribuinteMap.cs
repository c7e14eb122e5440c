/*
 * Maps TipoContribuinte to TIPO_CONTRIBUINTE with a database identity key.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class TipoContribuinteMap : ClassMap<TipoContribuinte>
    {
        public TipoContribuinteMap()
        {
            Id(x => x.ID).GeneratedBy.Identity();
            Map(x => x.CodigoTCE).Column("CODIGO_TCE");
            // DESCRICAO_TCE and CODIGO_AR are nullable, with fixed VARCHAR sizes of 100 and 1.
            Map(x => x.DescricaoTCE).Column("DESCRICAO_TCE").CustomSqlType("VARCHAR(100)").Nullable();
            Map(x => x.CodigoAR).Column("CODIGO_AR").CustomSqlType("VARCHAR(1)").Nullable();
            Table("TIPO_CONTRIBUINTE");
        }
    }
}
