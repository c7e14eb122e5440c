/*
 * Rejects an earnings or deduction record whose server CPF fails ValidaCPF.IsCpf, adding a
 * critique with a hint, then calls base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.VantagemDesconto
{
    public class CPFServidorNode : CriticaNode<VantagemDescontoDominio>
	{
		public CPFServidorNode(IList<CamposCritica> criticas) : base(nameof(VantagemDesconto), criticas)
		{}

		public override void Processar(VantagemDescontoDominio item, int linha) 
        {
			if (!ValidaCPF.IsCpf(item.CPFServidor))
            {
				var erro = $"O campo \"CPFdo Servidor\" não possui um CPF válido. {CriticasUtils.ObtemStringDadosCriticaVantagemDesconto(item)}";

				// Unlike most nodes here, the second argument carries a hint telling the user to
				// enter a valid CPF.
				AdicionaCritica(erro, "Informe um CPF válido", true);
			}
			base.Processar(item, linha);
		}
	}
}
