/*
 * Maps the Contribuinte entity to IA_CONTRIBUINTE, giving each column its name, SQL type and
 * nullability, plus a two-column unique key.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class ContribuinteMap : ClassMap<Contribuinte>
    {
        public ContribuinteMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            // Matricula number and cadastral update date together form UN_IA_CONTRIBUINTE, so one
            // contribuinte can hold one row per update date.
            this.Map(x => x.NrMatriculaContribuinte).Column("NUM_MATRICULA_CONTRIBUINTE").CustomSqlType("varchar(16)").Length(16).Not.Nullable()
                .UniqueKey("UN_IA_CONTRIBUINTE");
            this.Map(x => x.DtAtualizacaoCadastral).Column("DATA_ATUALIZACAO_CADASTRAL").Not.Nullable()
                .UniqueKey("UN_IA_CONTRIBUINTE");
            this.Map(x => x.TipoContribuinte).Column("TIPO_CONTRIBUINTE").Not.Nullable();
            this.Map(x => x.NrDocContribuinte).Column("NUM_DOC_CONTRIBUINTE").CustomSqlType("float").Not.Nullable();
            this.Map(x => x.NomeCompletoContribuinte).Column("NOME_COMPLETO_CONTRIBUINTE").CustomSqlType("VARCHAR(512)")
                .Not.Nullable();
            this.Map(x => x.CadastroAtivo).Column("CADASTRO_ATIVO").CustomSqlType("char(1)").Not.Nullable();
            // The new matricula number is the only column here explicitly allowed to be null;
            // every other mapped column is NOT NULL.
            this.Map(x => x.NovoNrMatriculaContribuinte).Column("NOVO_NUM_MATRICULA_CONTRIBUINTE").CustomSqlType("VARCHAR(16)").Nullable();
            this.Map(x => x.SituacaoEnvio).Column("SITUACAO_ENVIO").CustomType<SituacaoEnvio>().Not.Nullable();

            this.Table("IA_CONTRIBUINTE");

        }
    }
}
