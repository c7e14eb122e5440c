/*
 * Validates the CPF of the person who generated the Folha record with ValidaCPF.IsCpf, putting the
 * offending value into the critique text before passing the record on.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Folha.Folha
{
    public class NrCpfResponsavelGeracaoNode : CriticaNode<FolhaDominio>
    {
        public NrCpfResponsavelGeracaoNode(IList<CamposCritica> criticas)
            : base("Folha", criticas) { }

        public override void Processar(FolhaDominio item, int linha)
        {
            // A zero CPF is caught by the first test alone; because || short-circuits, IsCpf is
            // only asked about nonzero values.
            if (item.NrCpfResponsavelGeracao == 0 || !ValidaCPF.IsCpf(item.NrCpfResponsavelGeracao))
            {
                var erro = string.Format("Linha = {0} Foi informado '{1}' para o campo \"CPF Responsável Geração da Folha\". Este é um CPF inválido.", linha, item.NrCpfResponsavelGeracao);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
