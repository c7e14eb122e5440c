/*
 * Checks the server's discount percentage. For the situations Ativo, Inativo, Pensionista and
 * BeneficiarioAuxilioPrevidenciario it must lie between 0 and 100 inclusive. For
 * BeneficiarioIndenizacao it must be exactly zero. Any other situation gets no test here.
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
    public class NrPercentualDescontoServidorNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NrPercentualDescontoServidorNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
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
                //Percentual de Desconto do Servidor:
                //Decimal (4,2) Percentual varia no intervalo 0 a 100
                if (item.NrPercentualDescontoServidor < 0 ||
                    item.NrPercentualDescontoServidor > 100)
                {
                    // Both ends are inclusive, so 0 and 100 pass, while -0.01 and 100.5 each add
                    // this critique.
                    var critica = $"Linha = {linha} Foi informado \"{item.NrPercentualDescontoServidor}\" para o campo \"Percentual de Desconto do Servidor\". Este valor não pode ser menor que 0 ou maior que 100. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }
            }

            // This test is separate from the range test above. An indenização beneficiary with
            // 12.5 gets this critique, and with 0 it passes.
            if (item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.BeneficiarioIndenizacao
                && item.NrPercentualDescontoServidor != 0)
            {
                var critica = $"Linha = {linha} Foi informado \"{item.NrPercentualDescontoServidor}\" para o campo \"Percentual de Desconto do Servidor\". Este valor não deve ser informado se o servidor é beneficiário de indenização. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            // Runs after both tests whether or not a critique was added, so a failing record still
            // reaches the base processing.
            base.Processar(item, linha);
        }
    }
}
