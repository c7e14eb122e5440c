/*
 * Requires TpCargo to be nonzero for ServidorDominio items in the Servidor chain. Instead of the
 * line number, the critique names the cargo code and name plus the text from
 * CriticasUtils.ObtemStringDadosCriticaServidor. The item then always reaches base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;
namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class tpCargoNode : CriticaNode<ServidorDominio>
    {
        public tpCargoNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas) { }
        public override void Processar(ServidorDominio item, int linha)
        {
            if (item.TpCargo == 0)
            {

                string nomeCritica = string.Format(
                    "O campo \"Tipo de Cargo\" deve ser informado para o Cargo {0} - {1}. {2}", 
                         item.CdCargo, item.NmCargo, CriticasUtils.ObtemStringDadosCriticaServidor(item));
                base.AdicionaCritica(nomeCritica);
            }

            base.Processar(item, linha);
        }
    }
}
