/*
 * Rejects vantagem/desconto records whose TipoLancamento is not a member of
 * Enums.TipoLancamentoPE, then passes the record on to base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class TipoLancamentoNode : CriticaNode<CodigoVantagemDescontoDominio>
    {
        public TipoLancamentoNode(IList<CamposCritica> criticas)
            : base("CodigoVantagemDesconto", criticas)
        {
        }

        public override void Processar(CodigoVantagemDescontoDominio item, int linha)
        {
			// Membership is decided by Enums.ValorExisteNoEnum. The message text names only the
			// values 1 and 2 as accepted.
			if(!Enums.ValorExisteNoEnum(item.TipoLancamento, typeof (Enums.TipoLancamentoPE), true))
			{
				var mensagem = string.Format("Campo \"Identificação do Tipo de vínculo público\", deve ser preenchido com os tipos \"1 - Vantagem ou 2 - Desconto \". {0}", CriticasUtils.ObtemStringDadosCriticaCodigoVantagemDesconto(item));
				this.AdicionaCritica(mensagem, "", true);
			}
									
			base.Processar(item, linha);
        }
    }
}
