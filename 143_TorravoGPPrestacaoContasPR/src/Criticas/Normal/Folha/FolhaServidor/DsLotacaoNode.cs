/*
 * Checks the lotação name of a payroll server record. The name is required only when the situation
 * is Ativo, and it is capped at 100 characters for every situation. Each failure adds its own
 * critique before the item goes on to the base Processar.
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
    public class DsLotacaoNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public DsLotacaoNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //Se: Identificação do Tipo de Situação do Servidor = { Ativo }
            //É obrigatório "Nome da Lotação"
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo && string.IsNullOrEmpty(item.DsLotacao))
            {
                var critica = $"Linha = {linha} O campo \"Nome da Lotação\" é obrigatório para servidores ativos. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }

            // The length cap runs apart from the situation test, so an inactive server with a
            // 101-character name still gets a critique, while exactly 100 characters passes. A
            // name made only of spaces counts as present for both tests.
            if (!string.IsNullOrEmpty(item.DsLotacao) && item.DsLotacao.Length > 100)
            {
                var critica = $"Linha = {linha} Foi informado \"{item.DsLotacao}\" para o campo \"Nome da Lotação\". Este campo não pode ter mais de 100 caracteres. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            base.Processar(item, linha);
        }
    }
}
