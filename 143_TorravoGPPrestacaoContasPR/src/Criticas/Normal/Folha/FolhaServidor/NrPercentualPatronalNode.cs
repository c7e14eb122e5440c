/*
 * Applies the same situation rules as the server discount node, here to the employer percentage.
 * Ativo, Inativo, Pensionista and BeneficiarioAuxilioPrevidenciario must lie between 0 and 100
 * inclusive, BeneficiarioIndenizacao must be exactly zero, and other situations are not tested.
 * Each failure adds one critique before base Processar.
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
    public class NrPercentualPatronalNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NrPercentualPatronalNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //NAO: Identificação do Tipo de Situação do Servidor = {Comissionado, Agente Político, Aposentado, Reintegrado, Indenizado, Bolsista, Temporário, Cedido, Mobilidade de Órgãos}
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo ||
                item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo ||
                item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Pensionista ||
                item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.BeneficiarioAuxilioPrevidenciario)
            {
                //Percentual de Desconto Patronal:
                //Decimal (4,2) Percentual varia no intervalo 0 a 100
                if (item.NrPercentualPatronal < 0 ||
                    item.NrPercentualPatronal > 100)
                {
                    // A value of 100 passes and 100.01 fails; a negative value such as -1 fails
                    // too.
                    var critica = $"Linha = {linha} Foi informado \"{item.NrPercentualPatronal}\" para o campo \"Percentual de Desconto Patronal\". Este valor não pode ser menor que 0 ou maior que 100. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }
            }

            // For BeneficiarioIndenizacao any nonzero value is reported, negative ones included.
            // So -3 yields this message rather than the range message above, which does not cover
            // that situation.
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.BeneficiarioIndenizacao
                && item.NrPercentualPatronal != 0)
            {
                var critica = $"Linha = {linha} Foi informado \"{item.NrPercentualPatronal}\" para o campo \"Percentual de Desconto Patronal\". Este valor não deve ser informado se o servidor é beneficiário de indenização. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            // Reached in every case, so critiques never stop the item from going on to the base
            // processing.
            base.Processar(item, linha);
        }
    }
}
