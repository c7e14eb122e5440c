/*
 * Checks the payroll registration number of a server record. It is required for four situations.
 * Whenever it is present, it must contain only ASCII letters and digits, must not start with "0"
 * and must be at most 15 characters long. Every rule adds its own critique, so one value can
 * produce several before base Processar runs.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using static Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class NrMatriculaNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NrMatriculaNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //SIM: Identificação do Tipo de Situação do Servidor = { Ativo, Inativo, Pensionista, Ativo beneficiário de auxílio previdenciário }
            //Número da Matrícula da Pessoa Paga
            if ((item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Ativo ||
                 item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Inativo ||
                 item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.Pensionista ||
                 item.IdTipoSituacaoServidor == TipoDeSituacaoServidor.BeneficiarioAuxilioPrevidenciario) &&
                string.IsNullOrEmpty(item.NrMatricula))
            {
                var critica =
                    $"Linha = {linha}  O campo \"Número da Matrícula da Pessoa Paga\" deve ser informado para Ativos, Inativos, Pensionistas e ativos beneficiários de auxílio previdenciário. (Servidor de CPF = {item.NrCpf})";
                AdicionaCritica(critica);
            }
            // The format rules apply to any non-empty value, whatever the situation. A value made
            // only of spaces gets past the required test above but fails the character test below.
            if (!string.IsNullOrEmpty(item.NrMatricula))
            {
                // The pattern allows only a-z, A-Z and 0-9, so accented letters, spaces and
                // hyphens all fail.
                if (!Regex.IsMatch(item.NrMatricula, @"^[a-zA-Z0-9]+$"))
                {
                    var critica = $"Linha = {linha} Foi informado \"{item.NrMatricula}\" para o campo \"Número da Matrícula da Pessoa Paga\". Este campo deve conter apenas letras e números. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }

                if (item.NrMatricula.StartsWith("0"))
                {
                    var critica = $"Linha = {linha} Foi informado \"{item.NrMatricula}\" para o campo \"Número da Matrícula da Pessoa Paga\". Este campo não deve iniciar com 0. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }

                // These three checks do not stop one another. "0A-1234567890123" has 16
                // characters, a hyphen and a leading zero, so it gets all three critiques.
                if (item.NrMatricula.Length > 15)
                {
                    var critica = $"Linha = {linha} Foi informado \"{item.NrMatricula}\" para o campo \"Número da Matrícula da Pessoa Paga\". Este campo não pode ter mais de 15 caracteres. (Servidor de CPF = {item.NrCpf})";
                    AdicionaCritica(critica);
                }

            }
            base.Processar(item, linha);
        }
    }
}
