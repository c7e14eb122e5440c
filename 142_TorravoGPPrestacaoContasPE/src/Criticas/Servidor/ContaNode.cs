/*
 * Adds a critique when a server record's bank-account field is null, empty or only whitespace,
 * then hands the record to base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class ContaNode : CriticaNode<ServidorDominio>
	{
		public ContaNode(IList<CamposCritica> criticas) : base(nameof(Servidor), criticas)
		{}

		public override void Processar(ServidorDominio item, int linha) 
        {
            // No format check is made, so any non-blank text, digits or not, passes this node.
            if (string.IsNullOrWhiteSpace(item.Conta))
            {
                var erro = $"Campo \"Conta Bancária \" é obrigatório. {CriticasUtils.ObtemStringDadosCriticaServidor(item)}";

                AdicionaCritica(erro, "", true);
            }

            base.Processar(item, linha);
		}
	}
}
