using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class VlVerbaNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public VlVerbaNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //Checa se o valor da verba e negativa
            if (item.VlVerba < 0)
            {
                // Only strictly negative amounts fail. Zero passes, so an item with no value is
                // accepted by this node.
                var critica = $"Linha = {linha} O campo \"Valor da Verba\" ser negativo.";
                AdicionaCritica(critica);
            }
            // The base call runs on both paths, so a negative value does not block the other
            // checks for this line.
            base.Processar(item, linha);
        }
    }
}
