/*
 * Rejects verba records whose origin entity code is zero or negative, then calls the base
 * Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdEntidadeOrigemNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdEntidadeOrigemNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //Código entidade origem 
            if (item.IdEntidadeOrigem <= 0)
            {
                // Only the lower bound is tested here, unlike the server node, which also rejects
                // codes above 999999999, so 1000000000 passes this node. The message also leaves
                // out the CPF that the server messages include.
                var critica = $"Linha = {linha} O campo \"Código da Entidade de Origem\" informado não pode ser menor ou igual a zero.";
                AdicionaCritica(critica);
            }
            base.Processar(item, linha);
        }
    }
}
