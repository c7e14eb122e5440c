/*
 * Checks one vantagem/desconto record's verba number and code length, then passes the record on to
 * base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class CodigoVantagemDescontoNode : CriticaNode<CodigoVantagemDescontoDominio>
    {
        public CodigoVantagemDescontoNode(IList<CamposCritica> criticas)
            : base("CodigoVantagemDesconto", criticas)
        {
        }

        public override void Processar(CodigoVantagemDescontoDominio item, int linha)
        {
			// Zero and negative verba numbers both raise a blocking critique. This check runs
			// independently of the length check below, so one record can receive both.
			if (item.cdVerba <= 0)
			{
				var mensagem = string.Format("Campo \"Código Vantagem Desconto(Verba)\" inválido \" {0}", CriticasUtils.ObtemStringDadosCriticaCodigoVantagemDesconto(item));
				this.AdicionaCritica(mensagem, "", true);
			}
									
			// Blank or null codes skip this check. A 7-character code such as "1234567" fails,
			// while "123456" passes.
			if(!string.IsNullOrWhiteSpace(item.CodigoVantagemDesconto) && item.CodigoVantagemDesconto.Length > 6)
			{
				var mensagem = string.Format("\"Código da vantagem ou desconto\" não pode ter mais de 6 caracteres. {0}", CriticasUtils.ObtemStringDadosCriticaCodigoVantagemDesconto(item));
				this.AdicionaCritica(mensagem, "", true);
			}

			base.Processar(item, linha);
        }
    }
}
