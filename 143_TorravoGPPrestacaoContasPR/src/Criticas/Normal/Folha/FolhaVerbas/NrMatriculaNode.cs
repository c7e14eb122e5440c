using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class NrMatriculaNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NrMatriculaNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //SIM: Identificação do Tipo de Situação do Servidor = { Ativo, Inativo, Pensionista, Ativo beneficiário de auxílio previdenciário }
            //Número de matricula da Pessoa Paga
            if ((item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo ||
                 item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo ||
                 item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Pensionista ||
                 item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.BeneficiarioAuxilioPrevidenciario) &&
                string.IsNullOrEmpty(item.NrMatricula))
            {
                // The matrícula is required only for the four situations tested above. Any other
                // situation, or an out-of-range enum value, may leave it null or empty without an
                // error here.
                var critica = $"Linha = {linha} A matrícula é obrigatória para servidores ativos, inativos, pensionistas e ativos beneficiários de auxílio previdenciário.";
                AdicionaCritica(critica);
            }

            //Número de Matricula da Pessoa Paga:
            if (!string.IsNullOrEmpty(item.NrMatricula) && item.NrMatricula.Length > 15)
            {
                // The length check runs whatever the situation is. Empty values skip it, so an
                // empty matrícula gives at most the required-field message above, never both.
                var critica = $"Linha = {linha} O campo \"Número de Matricula da Pessoa Paga\" informado não pode ser menor ou igual a zero.";
                AdicionaCritica(critica);
            }
            // The base call runs on every path, whether or not errors were added, so a failing
            // field does not stop the later processing of this record.
            base.Processar(item, linha);
        }
    }
}
