/*
 * Requires the Portador de Deficiência answer for each inscrito when CargoNaoPossuiInscritos is
 * "N", naming the inscrito in the critique, then calls base.Processar.
 */
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Inscritos
{
    public class PortadorDeficienciaNode : CriticaNode<InscritosDominio>
    {
        public PortadorDeficienciaNode(IList<CamposCritica> criticas)
            : base("Inscritos", criticas) { }

        public override void Processar(InscritosDominio item, int linha)
        {
            // Only an empty string counts as missing; a null value, or any value when the flag is
            // not "N", passes.
            if (item.CargoNaoPossuiInscritos == "N" && item.EhPortadorDeficiencia == string.Empty)
            {
                var erro = string.Format("Linha = {0} O campo \"Portador de Deficiência\" informado para o inscrito \"" + item.NomeInscrito +
                                         "\" é requerido quando existem inscritos para o cargo.", linha);
                base.AdicionaCritica(erro);
            }

            base.Processar(item, linha);
        }
    }
}
