/*
 * Validates the Cargo Sem Inscritos flag, which the other Inscritos nodes compare with "N" to
 * decide whether inscrito fields are required; only "S" or "N" is accepted.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class CargoSemInscritosNode : CriticaNode<InscritosDominio>
    {
        public CargoSemInscritosNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            if (item.CargoNaoPossuiInscritos == string.Empty)
            {
                var erro = string.Format("Linha = {0} Valor do campo \"Cargo Sem Inscritos\" está em branco.", linha);
                base.AdicionaCritica(erro);
            }

            // The comparisons are exact and case-sensitive: "s" fails, an empty string gets both
            // critiques, and null gets only this one.
            if (item.CargoNaoPossuiInscritos != "S" && item.CargoNaoPossuiInscritos != "N")
            {
                var erro = string.Format("Linha = {0} Valor do campo \"Cargo Sem Inscritos\" está inválido. Você deve informar \"S\" ou \"N\"", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
