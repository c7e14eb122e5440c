/*
 * Maps property ownership records to IA_PROPRIEDADE_IMOBILIARIA, linking each record to a required
 * registration and a required contributor.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class PropriedadeImobiliariaMap : ClassMap<PropriedadeImobiliaria>
    {
        public PropriedadeImobiliariaMap()
        {
            Id(x => x.ID).GeneratedBy.Identity();

            // The date SQL type keeps no time of day.
            Map(x => x.DtAlteracaoTitularidade).Column("DATA_ALTERACAO_TITULARIDADE").CustomSqlType("date").Not.Nullable();
            Map(x => x.CondicaoImovelProprietario).Column("CONDICAO_IMOVEL_PROPRIETARIO").Not.Nullable();
            Map(x => x.SituacaoEnvio).Column("SITUACAO_ENVIO").CustomType<SituacaoEnvio>().Not.Nullable();

            // Fetch.Join loads the referenced registration in the same SELECT as the property, and
            // ForeignKey names the constraint.
            References(x => x.Cadastro).Fetch.Join().Column("ID_CADASTRO").ForeignKey("FK_IA_PROP_IMOB_IA_CADASTRO").Not.Nullable();
            References(x => x.Contribuinte).Fetch.Join().Column("ID_CONTRIBUINTE").ForeignKey("FK_IA_PROP_IMOB_IA_CONTRIBUINTE").Not.Nullable();

            Table("IA_PROPRIEDADE_IMOBILIARIA");
        }
    }
}
