/*
 * Validates the server's own CPF on every record, whatever its situation. The digit rules are left
 * to Utils.ValidaCPF.IsCpf, and one message is added when it returns false before the record
 * continues to base.Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class NrCpfNode : CriticaNode<ServidorDominio>
    {
        public NrCpfNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // Whether null, empty or punctuated input counts as invalid is decided entirely by
            // IsCpf.
            if (!Utils.ValidaCPF.IsCpf(item.NrCpf))
            {
                string erro = string.Format("O campo \"NrCpf\" não possui um CPF válido. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }

            base.Processar(item, linha);

        }
    }
}
