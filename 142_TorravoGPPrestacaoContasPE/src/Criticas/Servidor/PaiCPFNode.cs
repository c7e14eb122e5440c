/*
 * Father's CPF link in the Servidor chain; it runs no check and only forwards the item and line to
 * base.Processar.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class PaiCPFNode : CriticaNode<ServidorDominio>
    {
        public PaiCPFNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            base.Processar(item, linha);
        }
    }
}
