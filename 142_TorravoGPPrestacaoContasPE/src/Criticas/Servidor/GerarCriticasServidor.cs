/*
 * Generates critiques for a sequence of Servidor records. ConversorServidor.ConverterServidor
 * turns each record into its layout form, whose annotations ValidadorAnnotation checks. The domain
 * record then runs through the chain from ServidorChainFactory. Both sources share one critique
 * list, created for each call and returned at the end.
 */
using Torravo.GP.PrestacaoContas.PE.BaixaLogica;
using Torravo.GP.PrestacaoContas.PE.Conversor.Servidor;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Criticas.Servidor
{
    public class GerarCriticasServidor : IGerarCriticas<ServidorDominio>
    {
        private const string _nomeArquivo = "Servidor";

        private IProcessarBaixaLogica<ServidorLayout> _baixaLogicaServidor;
        private IParametrosPernambuco _parametrosPernambuco;

        public GerarCriticasServidor(IProcessarBaixaLogica<ServidorLayout> baixaLogicaServidor, IParametrosPernambuco parametrosPernambuco)
        {
            _baixaLogicaServidor = baixaLogicaServidor;
            _parametrosPernambuco = parametrosPernambuco;
        }

        public IList<CamposCritica> GerarCriticas(IEnumerable<ServidorDominio> listaItensDominio)
        {
            List<CamposCritica> criticas = new List<CamposCritica>();
            CriticaNode<ServidorDominio> firstChain = ServidorChainFactory.BuildChain(_nomeArquivo, criticas);

            int linha = 0;
            ConversorServidor conversorServidor = new ConversorServidor();
            foreach (ServidorDominio itemDominio in listaItensDominio)
            {
                linha += 1;
                // The CriticasUtils summary of the record is passed as the annotation validation
                // parameter; the chain nodes append the same text to their messages.
                object[] parametrosValidacaoAnotacao = new object[] { CriticasUtils.ObtemStringDadosCriticaServidor(itemDominio) };
                var servidorLayout = ConversorServidor.ConverterServidor(itemDominio);
                criticas.AddRange(ValidadorAnnotation.Validate(servidorLayout, _nomeArquivo, parametrosValidacaoAnotacao));
                firstChain.Processar(itemDominio, linha);
            }
            return criticas;
        }
    }
}
