/*
 * Mirrors DsAgenciaNode: when an account number is present, this node requires a positive bank
 * identifier and a non-empty agency number, and adds one message if either is absent. A record
 * with account "123", agency "" and bank 0 gets this message, while DsAgenciaNode stays silent
 * because its own trigger field is empty.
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
    public class DsContaNode : CriticaNode<ServidorDominio>
    {
        public DsContaNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // Null and empty both skip the check, but an account made only of spaces counts as
            // informed.
            if (!string.IsNullOrEmpty(item.DsConta))
            {
                if ((Int32)item.IdBanco <= 0 || string.IsNullOrEmpty(item.DsAgencia))
                {
                    string erro = string.Format("Quando o \"Número da Conta\" for informado, a \"Identificação do Banco\" e o \"Número da Agência\" também devem ser informados. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }

            base.Processar(item, linha);

        }
    }
}
