/*
 * Flags a record whose previous cargo code is nonzero and differs from CdCargo. It adds one
 * message that names the current code and asks for the change to be made by movement.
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
    public class cdCargoAntNode : CriticaNode<ServidorDominio>
    {
        public cdCargoAntNode(IList<CamposCritica> criticas)
            : base("Servidor", criticas)
        {
        }

        public override void Processar(ServidorDominio item, int linha)
        {
            // With CdCargoAnt 10 and CdCargo 12, the message cites cargo 12. A CdCargoAnt of 0, or
            // one equal to CdCargo, adds nothing.
            if (item.CdCargoAnt != 0 && item.CdCargoAnt != item.CdCargo && !item.CdCargoAnt.Equals(null))
            {
                string erro = string.Format("O \"Cargo\" {0} do servidor deve ser alterado por movimentação. {1}", item.CdCargo, CriticasUtils.ObtemStringDadosCriticaServidor(item));
                AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
