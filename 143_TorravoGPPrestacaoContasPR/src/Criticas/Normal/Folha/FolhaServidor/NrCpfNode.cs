using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.FolhaServidor
{
    /// <summary>
    /// <inheritdoc />
    /// </summary>
    public class NrCpfNode : CriticaNode<FolhaServidorDominio>
    {
        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public NrCpfNode(IList<CamposCritica> criticas) : base("FolhaServidor", criticas)
        {
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        /// <param name="item"><inheritdoc /></param>
        /// <param name="linha"><inheritdoc /></param>
        public override void Processar(FolhaServidorDominio item, int linha)
        {
            //Número do CPF(Cadastro de Pessoas Físicas)  da Pessoa Paga
            if (!ValidaCPF.IsCpf(item.NrCpf))
            {
                // Every servant is checked, whatever the situation. The raw value is quoted in the
                // message so the user sees exactly what was sent.
                var critica = $"Linha = {linha} Foi informado \"{item.NrCpf}\" para o campo \"CPF da Pessoa Paga\", este é um valor inválido.";
                AdicionaCritica(critica);
            }
            // The base call runs even when the CPF is invalid.
            base.Processar(item, linha);
        }
    }
}
