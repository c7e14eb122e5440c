/*
 * Checks the paid person's CPF on each verba record through ValidaCPF.IsCpf. A failure adds a
 * critique, and the base Processar is then called.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaVerbas
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class NrCpfNode : CriticaNode<FolhaVerbasDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NrCpfNode(IList<CamposCritica> criticas) : base("FolhaVerbas", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaVerbasDominio item, int linha)
        {
            //CPF da Pessoa Paga
            if (!ValidaCPF.IsCpf(item.NrCpf))
            {
                // The raw value is inserted without the quotes used by the server CPF node, so
                // spaces inside the value cannot be told apart from the surrounding text.
                var critica = $"Linha = {linha} Foi informado {item.NrCpf} para o campo \"CPF da Pessoa Paga\", este é uma valor inválido.";
                AdicionaCritica(critica);
            }
            // Runs whether or not the CPF passed.
            base.Processar(item, linha);
        }
    }
}
