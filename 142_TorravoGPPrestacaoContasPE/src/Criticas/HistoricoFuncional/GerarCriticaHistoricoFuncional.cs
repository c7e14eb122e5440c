 /*
  * Produces the criticas for Histórico Funcional items by running two validations per item:
  * annotation-based checks on a converted object, then the node chain from
  * HistoricoFuncionalChainFactory. Both feed the same list, which is created here, handed to every
  * node when the chain is built, and returned at the end.
  */
 using System.Collections.Generic;
 using Torravo.GP.PrestacaoContas.PE.Conversor.HistoricoFuncional;
 using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
 using Torravo.GP.PrestacaoContas.PE.Dominio;
 using Torravo.GP.PrestacaoContas.PE.Parametros;
 using Torravo.GP.PrestacaoContas.Utils.Critica;
 
 namespace Torravo.GP.PrestacaoContas.PE.Criticas.HistoricoFuncional
 {
     public class GerarCriticaHistoricoFuncional : IGerarCriticas<HistoricoFuncionalDominio>
     {
         private const string _nomeArquivo = "HistoricoFuncional";
         private IParametrosPernambuco _parametrosPernambuco;
 
         public GerarCriticaHistoricoFuncional(IParametrosPernambuco parametrosPernambuco)
         {
             _parametrosPernambuco = parametrosPernambuco;
         }
 
         public IList<CamposCritica> GerarCriticas(IEnumerable<HistoricoFuncionalDominio> listaItensDominio)
         {
             var criticas = new List<CamposCritica>();
             // The chain is built once per call and reused for every item, so it must receive the
             // same list that is returned.
             var chain = HistoricoFuncionalChainFactory.BuildChain(_nomeArquivo, criticas);
             var conversor = new ConversorHistoricoFuncional();
             int linha = 0;
 
             foreach (var historicoFuncional in listaItensDominio)
             {
                 linha++;
                var valoresCampos = new[]
                {
                    CriticasUtils.ObtemStringDadosServidorCriticaHistoricoFuncional(historicoFuncional)
                };
                var objParaValidacao = ConversorHistoricoFuncional.ConverterHistoricoFuncional(historicoFuncional);

                criticas.AddRange(ValidadorAnnotation.Validate(objParaValidacao, _nomeArquivo, valoresCampos));

                chain.Processar(historicoFuncional, linha);
             }

             return criticas;
         }
     }
 }
