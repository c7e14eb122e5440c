/*
 * Servidor chain node that requires an origin entity for inactive servers and then hands the item
 * to the base processing.
 */
using System.Collections.Generic;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor
{
    public class IdEntidadeOrigemNode : Utils.Critica.CriticaNode<ServidorDominio>
    {
        public IdEntidadeOrigemNode(IList<Utils.Critica.CamposCritica> criticas) : base("Servidor", criticas)
        { }

        public override void Processar(ServidorDominio item, int linha)
        {
            // All three conditions must hold: IdEntidadeOrigem is zero or negative, the situation
            // is Inativo, and CdControleFuncao is not int.MaxValue, which is the case the message
            // names as an exception. For example, an inactive server with IdEntidadeOrigem 0 and
            // CdControleFuncao 5 gets a critica, while the same server with int.MaxValue does not.
            if (item.IdEntidadeOrigem <= 0 &&
                item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo &&
                item.CdControleFuncao != int.MaxValue)
            {
                var critica = string.Format("A entidade de origem é obrigatória para servidor inativo, exceto para Cargo / Emprego desconhecido. {0}", CriticasUtils.ObtemStringDadosCriticaServidor(item));
                this.AdicionaCritica(critica);
            }

            // Runs whether or not a critica was added for this item.
            base.Processar(item, linha);
        }

    }
}
