/*
 * Reports a verba record whose situation value is not defined in TipoDeSituacaoServidor, according
 * to Dominio.Enums.ValorExisteNoEnum. It mirrors the server node but leaves the CPF out of the
 * message.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class IdTipoSituacaoServidorNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public IdTipoSituacaoServidorNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            if (!Dominio.Enums.ValorExisteNoEnum(item.IdTipoSituacaoServidor, typeof(TipoDeSituacaoServidor)))
            {
                // The rejected value is placed into the text as is, so an undefined enum value
                // appears as its number.
                var critica = $"Linha = {linha} Foi informado \"{item.IdTipoSituacaoServidor}\" para o campo \"Identificação do Tipo de Situação do Servidor\", este é um valor inválido.";
                AdicionaCritica(critica);
            }
            // Called whether or not the value was valid, so the base processing always runs.
            base.Processar(item, linha);
        }
    }
}
