/*
 * Checks that the record's TCE standard code is a member of Enums.cdVantagemDescontoPE. Otherwise
 * it raises a blocking critique that points to the SAGRES verbas table, and in either case it then
 * calls base.Processar.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CodigoVantagemDesconto
{
    using System.Collections.Generic;
    using Torravo.GP.PrestacaoContas.PE.Dominio;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    public class CodigoVantagemDescontoTCENode : CriticaNode<CodigoVantagemDescontoDominio>
    {
        public CodigoVantagemDescontoTCENode(IList<CamposCritica> criticas)
            : base("CodigoVantagemDesconto", criticas)
        {
        }

        public override void Processar(CodigoVantagemDescontoDominio item, int linha)
        {
			// The accepted codes in the message are literal text and are not read from the enum,
			// so a change to cdVantagemDescontoPE leaves this message unchanged.
			if(!Enums.ValorExisteNoEnum(item.CodigoVantagemDescontoTCE, typeof (Enums.cdVantagemDescontoPE), true))
			{
				var mensagem = string.Format("Campo \"Código da Vantagem ou desconto padrão do TCE\", deve ser preenchido com os tipos \"900001, 900002, 900003, 900005, 910001\", verifique o vínculo entre a Tabela De-Para com SAGRES. {0}", CriticasUtils.ObtemStringDadosCriticaCodigoVantagemDesconto(item));
				this.AdicionaCritica(mensagem, "SAGRES>Tabelas>Verbas", true);
			}

			base.Processar(item, linha);
        }
    }
}
