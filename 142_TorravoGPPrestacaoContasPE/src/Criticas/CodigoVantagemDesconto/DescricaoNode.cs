/*
 * Requires a non-blank description on each vantagem/desconto record before passing the record on
 * to base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class DescricaoNode : CriticaNode<CodigoVantagemDescontoDominio>
    {
        public DescricaoNode(IList<CamposCritica> criticas)
            : base("CodigoVantagemDesconto", criticas)
        {
        }

        public override void Processar(CodigoVantagemDescontoDominio item, int linha)
        {
			// Null, empty and whitespace-only descriptions all count as missing, and each produces
			// one blocking critique.
			if (string.IsNullOrWhiteSpace(item.Descricao))
			{
				var mensagem = string.Format("Campo \"Descrição da vantagem ou desconto\" está em branco. Campo Obrigatório. {0} ", CriticasUtils.ObtemStringDadosCriticaCodigoVantagemDesconto(item));
				this.AdicionaCritica(mensagem, "", true);
			}
									
			base.Processar(item, linha);
        }
    }
}
