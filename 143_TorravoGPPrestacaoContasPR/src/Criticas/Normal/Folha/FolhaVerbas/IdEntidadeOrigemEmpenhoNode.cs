/*
 * Adds no check of its own for verba records. Processar only forwards the item and line to the
 * base CriticaNode implementation.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdEntidadeOrigemEmpenhoNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdEntidadeOrigemEmpenhoNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            // Without this call, the base implementation would not run for items handled by this
            // node.
            base.Processar(item, linha);
        }
    }
}
