/*
 * Maps MensagemRetornoBaixaCreditoTributario to MENSAGEM_RETORNO_BAIXA_CREDITO_TRIBUTARIO. Each
 * row is a stored message keyed by year, bimester, launch and baixa sequence, with optional
 * contribuinte or property identifiers and a required description and inclusion time.
 */
using FluentNHibernate.Mapping;
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class MensagemRetornoBaixaCreditoTributarioMap : ClassMap<MensagemRetornoBaixaCreditoTributario>
    {
        public MensagemRetornoBaixaCreditoTributarioMap()
        {
            this.Id(x => x.ID).GeneratedBy.Identity();

            // Ano, Bimestre, AnoLancamento, CodigoLancamento and CodigoSequencialBaixa together
            // form the unique key. That constraint rejects a second message with the same five
            // values.
            this.Map(x => x.Ano).Column("ANO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_BAIXA_CREDITO_TRIBUTARIO");
            this.Map(x => x.Bimestre).Column("BIMESTRE").Not.Nullable().UniqueKey("UN_MSG_RETORNO_BAIXA_CREDITO_TRIBUTARIO");
            this.Map(x => x.AnoLancamento).Column("ANO_LANCAMENTO").Not.Nullable().UniqueKey("UN_MSG_RETORNO_BAIXA_CREDITO_TRIBUTARIO");
            this.Map(x => x.CodigoLancamento).Column("COD_LANCAMENTO").CustomSqlType("varchar(16)").Not.Nullable().UniqueKey("UN_MSG_RETORNO_BAIXA_CREDITO_TRIBUTARIO");
            this.Map(x => x.CodigoSequencialBaixa).Column("COD_SEQUENCIAL_BAIXA").Length(16).Not.Nullable().UniqueKey("UN_MSG_RETORNO_BAIXA_CREDITO_TRIBUTARIO");

            // These three columns and COD_RETORNO_TCE have no Not.Nullable, so a row may leave
            // them empty.
            this.Map(x => x.NrMatriculaContribuinte).Column("NUM_MATRICULA_CONTRIBUINTE").CustomSqlType("varchar(16)").Length(16);
            this.Map(x => x.CodTipoCadastro).Column("COD_TIPO_CADASTRO");
            this.Map(x => x.NrInscricaoImobiliaria).Column("NUM_INSCRICAO_IMOBILIARIA").CustomSqlType("varchar(40)").Length(40);

            this.Map(x => x.CodigoRetornoTCE).Column("COD_RETORNO_TCE");
            this.Map(x => x.DtInclusao).Column("DATA_INCLUSAO").CustomSqlType("datetime").Not.Nullable();
            this.Map(x => x.Descricao).Column("DESCRICAO").CustomSqlType("varchar(max)").Not.Nullable();

            this.Table("MENSAGEM_RETORNO_BAIXA_CREDITO_TRIBUTARIO");

        }
    }
}
