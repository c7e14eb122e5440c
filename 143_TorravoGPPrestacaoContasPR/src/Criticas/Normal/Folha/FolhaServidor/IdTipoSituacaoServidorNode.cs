/*
 * Rejects a server record whose situation value is not defined in TipoDeSituacaoServidor, as
 * judged by Dominio.Enums.ValorExisteNoEnum, and then hands the item to the base Processar.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdTipoSituacaoServidorNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdTipoSituacaoServidorNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            // The other server nodes run their conditional checks by comparing the situation with
            // specific members. An undefined value matches none of those comparisons, so this is
            // the node where it gets reported.
            if (!Dominio.Enums.ValorExisteNoEnum(item.IdTipoSituacaoServidor, typeof(TipoDeSituacaoServidor)))
            {
                var critica = $"Linha = {linha} Foi informado \"{item.IdTipoSituacaoServidor}\" para o campo \"Identificação do Tipo de Situação do Servidor\", este é um valor inválido. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            // Called whether or not the value was valid.
            base.Processar(item, linha);
        }
    }
}
