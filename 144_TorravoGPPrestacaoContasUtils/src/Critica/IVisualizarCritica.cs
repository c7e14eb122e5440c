/*
 * Declares two ways to print a list of criticism fields, one of them meant for blocking
 * criticisms.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;

namespace Torravo.GP.PrestacaoContas.Utils.Critica
{
    public interface IVisualizarCritica
    {
        void ImprimeCriticasImpeditivas(IList<CamposCritica> lstCriticas);
        void Imprime(IList<CamposCritica> lstCriticas);       
    }
}
