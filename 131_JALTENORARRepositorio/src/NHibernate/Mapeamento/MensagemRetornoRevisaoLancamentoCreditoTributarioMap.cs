/*
 * Maps return messages for revisions of tax credit entries onto
 * MENSAGEM_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO via Fluent NHibernate. The columns follow
 * the plain entry message map, but the unique key also includes the revision sequence. So one
 * entry can carry a separate message for each revision in the same bimester.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoRevisaoLancamentoCreditoTributarioMap : ClassMap<MensagemRetornoRevisaoLancamentoCreditoTributario>
    {
        public MensagemRetornoRevisaoLancamentoCreditoTributarioMap()
        {
            Id(x => x.ID).GeneratedBy.Identity();

            Map(x => x.Ano).Column("ANO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
            Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable().UniqueKey("UN_MSG_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
            Map(x => x.AnoLancamento).Column("ANO_LANCAMENTO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
            Map(x => x.CodigoLancamento).Column("COD_LANCAMENTO").CustomSqlType("varchar(16)").Length(16).Not.Nullable().UniqueKey("UN_MSG_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
            // Unlike the code column above it, this one has Length(16) but no CustomSqlType, so
            // its column type comes from the property type.
            Map(x => x.CodigoSequencialRevisao).Column("COD_SEQUENCIAL_REVISAO").Length(16).Not.Nullable().UniqueKey("UN_MSG_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
            // Contributor, registration type and inscription are optional here and stay outside
            // the unique key.
            Map(x => x.NrMatriculaContribuinte).Column("NUM_MATRICULA_CONTRIBUINTE").CustomSqlType("varchar(16)").Length(16);
            Map(x => x.CodTipoCadastro).Column("COD_TIPO_CADASTRO");
            Map(x => x.NrInscricaoImobiliaria).Column("NUM_INSCRICAO_IMOBILIARIA").CustomSqlType("varchar(40)").Length(40);
            Map(x => x.CodigoRetornoTCE).Column("COD_RETORNO_TCE");
            Map(x => x.DtInclusao).Column("DATA_INCLUSAO").CustomSqlType("datetime").Not.Nullable();
            Map(x => x.Descricao).Column("DESCRICAO").CustomSqlType("varchar(max)").Not.Nullable();

            Table("MENSAGEM_RETORNO_REVISAO_LANCAMENTO_CREDITO_TRIBUTARIO");
        }
    }
}
