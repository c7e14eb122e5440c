using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class FlOperadorVerbaNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public FlOperadorVerbaNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //Checa se o operador esta entre os valores 'P' ou 'N'
            if (item.FlOperadorVerba != 'P' && item.FlOperadorVerba != 'N')
            {
                // The comparison is exact and case-sensitive, so lowercase 'p' or 'n', a space, or
                // a default '\0' char are all rejected and echoed in the message.
                var critica = $"Linha = {linha} Foi informado {item.FlOperadorVerba} para o campo \"Operador da Verba\", esse campo deve conter apenas 'P' ou 'N'.";
                AdicionaCritica(critica);
            }
            // The base call runs regardless of the operator result, so the value and name checks
            // still apply to the same item.
            base.Processar(item, linha);
        }
    }
}
