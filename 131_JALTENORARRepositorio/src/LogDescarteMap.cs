/*
 * Maps LogDescarte to the LOGDESCARTE table: year, bimester, user code and name, and a timestamp,
 * all required. It has an identity key and no unique constraint, so repeated entries for the same
 * year and bimester are allowed.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LogDescarteMap : ClassMap<LogDescarte>
    {
        public LogDescarteMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            this.Map(x => x.Ano).Column("ANO").Not.Nullable();
            this.Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable();
            this.Map(x => x.CodigoUsuario).Column("CODIGO_USUARIO").Not.Nullable();
            this.Map(x => x.NomeUsuario).Column("NOME_USUARIO").Not.Nullable();
            this.Map(x => x.DataHora).Column("DATA_HORA").Not.Nullable();
            
            this.Table("LOGDESCARTE");

        }
    }
}
