/*
 * Requires the Afrodescendente answer for an inscrito when the cargo has inscritos, meaning
 * CargoNaoPossuiInscritos is "N". The critique names the inscrito, and the record is then passed
 * on.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class AfroDescedenteNode : CriticaNode<InscritosDominio>
    {
        public AfroDescedenteNode(IList<CamposCritica> criticas)
            : base("Inscrito", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            // Only an exact empty string fails; a null EhAfrodescedente, or any flag other than
            // "N", adds no critique.
            if (item.CargoNaoPossuiInscritos == "N" && item.EhAfrodescedente == string.Empty)
            {
                var erro = string.Format("Linha = {0} O campo \"Afrodescendente\" informado para o inscrito \"" + item.NomeInscrito +
                                         "\" é requerido quando existem inscritos para o cargo.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
