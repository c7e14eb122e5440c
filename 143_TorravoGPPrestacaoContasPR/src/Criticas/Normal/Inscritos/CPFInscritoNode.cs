/*
 * Checks an inscrito's CPF in two independent steps: a presence check tied to the cargo flag, then
 * a ValidaCPF.IsCpf check. base.Processar is called afterward.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class CPFInscritoNode : CriticaNode<InscritosDominio>
    {
        public CPFInscritoNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            if (item.CargoNaoPossuiInscritos == "N" && string.IsNullOrEmpty(item.CPFInscrito))
            {
                var erro = string.Format("Linha = {0} Valor do campo \"CPF\" não pode ficar em branco quando existem inscritos para o cargo.", linha);
                base.AdicionaCritica(erro);
            }
            // This check ignores CargoNaoPossuiInscritos, so it runs for every record, separately
            // from and after the blank check above.
            if (!ValidaCPF.IsCpf(item.CPFInscrito))
            {
                var erro = string.Format("Linha = {0} O campo \"CPF\" do inscrito \"" + item.NomeInscrito + "\" não se refere à um CPF válido.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
