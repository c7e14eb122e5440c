/*
 * Maps return messages for tax credit entries onto MENSAGEM_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO
 * with Fluent NHibernate. Year, bimester, entry year and entry code form one composite unique key,
 * so there is at most one message row per entry in a given bimester.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoLancamentoCreditoTributarioMap : ClassMap<MensagemRetornoLancamentoCreditoTributario>
    {
        public MensagemRetornoLancamentoCreditoTributarioMap()
        {
            Id(x => x.ID).GeneratedBy.Identity();

            Map(x => x.Ano).Column("ANO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO");
            Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable().UniqueKey("UN_MSG_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO");
            Map(x => x.AnoLancamento).Column("ANO_LANCAMENTO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO");
            // CustomSqlType sets the column type used in the DDL, and Length sets the mapped
            // length. Both say 16, so they need to change together.
            Map(x => x.CodigoLancamento).Column("COD_LANCAMENTO").CustomSqlType("varchar(16)").Length(16).Not.Nullable().UniqueKey("UN_MSG_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO");
            // The contributor, registration type and inscription fields have no Not.Nullable, so a
            // message can be stored without them.
            Map(x => x.NrMatriculaContribuinte).Column("NUM_MATRICULA_CONTRIBUINTE").CustomSqlType("varchar(16)").Length(16);
            Map(x => x.CodTipoCadastro).Column("COD_TIPO_CADASTRO");
            Map(x => x.NrInscricaoImobiliaria).Column("NUM_INSCRICAO_IMOBILIARIA").CustomSqlType("varchar(40)").Length(40);
            Map(x => x.DataMovimento).Column("DATA_MOVIMENTO").CustomSqlType("datetime").Not.Nullable();
            Map(x => x.TipoHistorico).Column("TIPO_HISTORICO").Not.Nullable();
            Map(x => x.NrSequencia).Column("NR_SEQUENCIA").Not.Nullable();
            Map(x => x.NossoNumero).Column("NOSSO_NUMERO").Not.Nullable();
            // The return code may be null, while DATA_INCLUSAO and DESCRICAO are declared NOT
            // NULL.
            Map(x => x.CodigoRetornoTCE).Column("COD_RETORNO_TCE");
            Map(x => x.DtInclusao).Column("DATA_INCLUSAO").CustomSqlType("datetime").Not.Nullable();
            Map(x => x.Descricao).Column("DESCRICAO").CustomSqlType("varchar(max)").Not.Nullable();

            Table("MENSAGEM_RETORNO_LANCAMENTO_CREDITO_TRIBUTARIO");
        }
    }
}
