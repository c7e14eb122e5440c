/*
 * Builds impeditive criticas directly, without a node chain: every item whose CalculoHabilitado is
 * true yields one message naming its company code, filed under the FolhaPagamento file name. Items
 * that are not flagged contribute nothing, and an empty input returns an empty list.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.HabilitacaoCalculo
{
    public class GerarCriticaHabilitacaoCalculo : IGerarCriticas<HabilitacaoCalculoDominio>
    {
        private const string _nomeArquivo = "FolhaPagamento";
        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticaHabilitacaoCalculo(IParametrosPernambuco parametrosPernambuco)
        {
            _parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<HabilitacaoCalculoDominio> listaItensDominio)
        {
            var criticas = new List<CamposCritica>();

            foreach (var habilitacaoCalculo in listaItensDominio)
            {
                if (habilitacaoCalculo.CalculoHabilitado == true)
                {
                    var critica = new CamposCritica();
                    // The "0000" format pads the company code to at least four digits, so 7 prints
                    // as 0007 while 12345 stays 12345.
                    critica.Mensagem = string.Format("Cálculo Total não está fechado para a Empresa: {0}", habilitacaoCalculo.cdEmpresa.ToString("0000"));
                    critica.EhImpeditiva = true;
                    critica.NomeArquivo = _nomeArquivo;
                    criticas.Add(critica);
                }           
            }  

            return criticas;
        }
    }
}
