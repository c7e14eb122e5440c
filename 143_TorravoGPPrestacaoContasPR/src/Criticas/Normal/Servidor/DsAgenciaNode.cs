/*
 * When an agency number is present, this node requires a positive bank identifier and a non-empty
 * account number, and adds one message if either is missing. DsContaNode mirrors it, and
 * IdBancoNode and FlRecebimentoContaNode test overlapping conditions, so one incomplete bank
 * record can collect several messages.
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
    public class DsAgenciaNode : CriticaNode<ServidorDominio>
    {
        public DsAgenciaNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            if (!string.IsNullOrEmpty(item.DsAgencia))
            {
                // The enum is cast to Int32, so an unset bank (0) and a negative value both count
                // as missing.
                if ((Int32)item.IdBanco <= 0 || string.IsNullOrEmpty(item.DsConta))
                {
                    string erro = string.Format("Quando o \"Número da Agência\" for informado, a \"Identificação do Banco\" e o \"Número da Conta\" também devem ser informados. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                    AdicionaCritica(erro);
                }
            }

            base.Processar(item, linha);

        }
    }
}
