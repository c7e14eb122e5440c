/*
 * When FlRecebimentoConta is true, this node requires a positive bank identifier plus non-empty
 * agency and account numbers. It adds one combined message if any of the three is missing.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.PR;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{

    public class FlRecebimentoContaNode : CriticaNode<ServidorDominio>
    {
        public FlRecebimentoContaNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // A false flag skips the check, and so does null if the property is nullable, because
            // the code compares against true explicitly.
            if (item.FlRecebimentoConta == true)
            {
                // A record with bank 3, agency "0012" and account "" fails here. IdBancoNode and
                // DsAgenciaNode report the same gap in their own messages.
                if ((Int32)item.IdBanco <= 0 || string.IsNullOrEmpty(item.DsAgencia) || string.IsNullOrEmpty(item.DsConta))
                {
                    string erro = string.Format("Quando o recebimento for \"em conta\" os campos Identificação do Banco, Número Agência e Número Conta devem ser informados. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }
            base.Processar(item, linha);
        }
    }
}
