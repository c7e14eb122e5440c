/*
 * Requires a verba name of 1 to 100 characters. A missing name adds one critique and an overlong
 * name adds another before base Processar is called.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class NmVerbaNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NmVerbaNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //Nome da verba
            if (string.IsNullOrEmpty(item.NmVerba))
            {
                var critica = $"Linha = {linha} O campo \"Nome da Verba\" deve ser informado.";
                AdicionaCritica(critica);
            }

            // The null-or-empty guard keeps Length from being read on a null name and makes the
            // two critiques exclusive. Exactly 100 characters passes, 101 fails, and a name made
            // only of spaces passes both tests.
            if (!string.IsNullOrEmpty(item.NmVerba) && item.NmVerba.Length > 100)
            {
                var critica = $"Linha = {linha} O campo \"Nome da Verba\" não pode ter mais de 100 caracteres.";
                AdicionaCritica(critica);
            }
            base.Processar(item, linha);
        }
    }
}
