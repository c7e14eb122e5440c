/*
 * Maps return messages about property records onto MENSAGEM_RETORNO_PROPRIEDADE_IMOBILIARIA with
 * Fluent NHibernate. Each row is unique by year, bimester, contributor, registration type and
 * inscription.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio.NHibernate.Mapeamento
{
    public class MensagemRetornoPropriedadeImobiliariaMap : ClassMap<MensagemRetornoPropriedadeImobiliaria>
    {
        public MensagemRetornoPropriedadeImobiliariaMap()
        {
            Id(x => x.ID).GeneratedBy.Identity();

            Map(x => x.Ano).Column("ANO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_PROPRIEDADE_IMOBILIARIA");
            Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable().UniqueKey("UN_MSG_RETORNO_PROPRIEDADE_IMOBILIARIA");
            // CodigoContribuinte is stored in NUM_MATRICULA_CONTRIBUINTE, the same column name the
            // entry message tables use for NrMatriculaContribuinte. Here it is required and part
            // of the unique key.
            Map(x => x.CodigoContribuinte).Column("NUM_MATRICULA_CONTRIBUINTE").CustomSqlType("varchar(16)").Length(16).Not.Nullable().UniqueKey("UN_MSG_RETORNO_PROPRIEDADE_IMOBILIARIA");
            Map(x => x.CodTipoCadastro).Column("COD_TIPO_CADASTRO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_PROPRIEDADE_IMOBILIARIA");
            // CodigoChaveInscricao goes into NUM_INSCRICAO_IMOBILIARIA in the same way, limited to
            // 40 characters and required.
            Map(x => x.CodigoChaveInscricao).Column("NUM_INSCRICAO_IMOBILIARIA").CustomSqlType("varchar(40)").Length(40).Not.Nullable().UniqueKey("UN_MSG_RETORNO_PROPRIEDADE_IMOBILIARIA");
            Map(x => x.CodigoRetornoTCE).Column("COD_RETORNO_TCE");
            Map(x => x.DtInclusao).Column("DATA_INCLUSAO").CustomSqlType("datetime").Not.Nullable();
            Map(x => x.Descricao).Column("DESCRICAO").CustomSqlType("varchar(max)").Not.Nullable();

            Table("MENSAGEM_RETORNO_PROPRIEDADE_IMOBILIARIA");
        }
    }
}
