/*
 * Requires a positive control code on each verba record. A zero or negative value adds a critique
 * that names the verba code and name.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class CdControleVerbaNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public CdControleVerbaNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //Código do controle da verba
            if (item.CdControleVerba <= 0)
            {
                var critica = $"Linha = {linha} O campo \"Código do Controle da Verba do Servidor\" deve ser informado para a verba {item.CdVerba} - {item.NmVerba}.";
                // Unlike the other verba nodes, this one uses the three-argument AdicionaCritica
                // overload, passing an empty string and true along with the message.
                AdicionaCritica(critica, string.Empty, true);
            }
            base.Processar(item, linha);
        }
    }
}
