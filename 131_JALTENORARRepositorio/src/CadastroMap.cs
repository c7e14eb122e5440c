/*
 * Maps the Cadastro entity to the IA_CADASTRO table through FluentNHibernate. The constructor
 * registers the identity key, then each column with its name, SQL type, length and nullability,
 * and a three-column unique constraint. NHibernate reads these when its configuration is built.
 * The length, type and constraint hints shape the schema only when it is generated from these
 * maps.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class CadastroMap : ClassMap<Cadastro>
    {
        public CadastroMap()
        {
            // The key is a database identity column, so ID is filled by the database on insert,
            // not by the application.
            this.Id(x => x.ID).GeneratedBy.Identity();

            // The three properties tagged UN_IA_CADASTRO form one composite unique key. The same
            // registration type and inscription may therefore appear many times, once per
            // cadastral update date.
            this.Map(x => x.CodTipoCadastro).Column("COD_TIPO_CADASTRO").Not.Nullable()
                .UniqueKey("UN_IA_CADASTRO");
            this.Map(x => x.NrInscricaoImobiliaria).Column("NUM_INSCRICAO_IMOBILIARIA").Length(40).Not.Nullable()
                .UniqueKey("UN_IA_CADASTRO");
            this.Map(x => x.DtAtualizacaoCadastral).Column("DATA_ATUALIZACAO_CADASTRAL").Not.Nullable()
                .UniqueKey("UN_IA_CADASTRO");
            this.Map(x => x.TipoUtilizacaoImovel).Column("TIPO_UTILIZACAO_IMOVEL").Not.Nullable();
            this.Map(x => x.AreaTerritorialTotalImovel).Column("AREA_TERRITORIAL_TOTAL_IMOVEL").CustomSqlType("NUMERIC(16,2)")
                .Not.Nullable();
            // FracaoIdeal, BairroImovel and ComplementoEnderecoImovel have no Not.Nullable, so
            // they are the optional columns of this table.
            this.Map(x => x.FracaoIdeal).Column("FRACAO_IDEAL").CustomSqlType("NUMERIC(16,2)");
            this.Map(x => x.AreaEdificadaImovel).Column("AREA_EDIFICADA_IMOVEL").CustomSqlType("NUMERIC(16,2)")
                .Not.Nullable();
            this.Map(x => x.TipoImovel).Column("TIPO_IMOVEL").Not.Nullable();
            this.Map(x => x.ValorVenalImovel).Column("VALOR_VENAL_IMOVEL").CustomSqlType("NUMERIC(16,2)").Not.Nullable();
            this.Map(x => x.DescricaoLogradouroImovel).Column("DESCRICAO_LOGRADOURO_IMOVEL").CustomSqlType("VARCHAR(50)")
                .Not.Nullable();
            this.Map(x => x.NrImovel).Column("NUM_IMOVEL").Length(16).Not.Nullable();
            this.Map(x => x.BairroImovel).Column("BAIRRO_IMOVEL").CustomSqlType("VARCHAR(100)");
            this.Map(x => x.ComplementoEnderecoImovel).Column("COMPLEMENTO_ENDERECO_IMOVEL").CustomSqlType("VARCHAR(50)");
            this.Map(x => x.CEPImovel).Column("CEP_IMOVEL").Not.Nullable();
            this.Map(x => x.NovoNrInscricaoCadastral).Column("NOVO_NUM_INSCRICAO_IMOBILIARIA").Length(40)
                .Not.Nullable();
            this.Map(x => x.SituacaoEnvio).Column("SITUACAO_ENVIO").CustomType<SituacaoEnvio>().Not.Nullable();

            this.Table("IA_CADASTRO");

        }
    }
}
