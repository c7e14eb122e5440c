/*
 * Validates server (servidor) records. The blocking pass depends only on the logical-closure check
 * against the configured start date. The informational pass first reports duplicate keys across
 * the whole list. It then walks each record: it converts the record to the layout type, runs
 * attribute-based validation through ValidadorAnnotation, and feeds the record to the validator
 * chain, with all findings collected in one list.
 */
using Torravo.GP.PrestacaoContas.PR.BaixaLogica;
using Torravo.GP.PrestacaoContas.PR.Conversor.Servidor;
using Torravo.GP.PrestacaoContas.PR.Criticas.Normal.Servidor;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.PR.Layout.Servidor;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public class GerarCriticasServidor : IGerarCriticas<ServidorDominio>
    {
        private const string _nomeArquivo = "Servidor";


        private IProcessarBaixaLogica<Servidor> _baixaLogicaServidor;
        private IParametrosParana _parametrosParana;

        public GerarCriticasServidor(IProcessarBaixaLogica<Servidor> baixaLogicaServidor, IParametrosParana parametrosParana)
        {
            _baixaLogicaServidor = baixaLogicaServidor;
            _parametrosParana = parametrosParana;
        }

        public IList<CamposCritica> GerarCriticasImpeditivas(IEnumerable<ServidorDominio> lstIstalacaoDomino)
        {
            var retGlobal = new List<CamposCritica>();
            // The input list is not consulted, so an empty list can still produce a blocking
            // critique.
            var baixaLogica = _baixaLogicaServidor.PodeGerarArquivo( _parametrosParana.ObjetosParametros.HistoricoFuncionalParametros.DataInicio);

            var retBaixaLogica = new List<CamposCritica>();
            if (!baixaLogica.PodeGerarBaixaLogica)
            {
                CamposCritica ret = new CamposCritica();
                ret.Mensagem = baixaLogica.MenErro;
                ret.NomeArquivo = _nomeArquivo;
                retBaixaLogica.Add(ret);

            }            

            // Holds at most one critique, the processor's refusal message.
            return retBaixaLogica;

        }


        public IList<CamposCritica> GerarCriticasInformativas(IEnumerable<ServidorDominio> listaItensDominio)
        {
            var retGlobal = new List<CamposCritica>();

            // Records are grouped on entity, CPF, matrícula and situation type, and any group of
            // two or more records is a duplicate. For example, three records that share entity,
            // CPF and matrícula and all have situation 2 form one group and yield one critique,
            // not two.
            var resultChaveUnica = listaItensDominio.GroupBy(
                   c => new { c.IdEntidadeOrigem, c.NrCpf, c.NrMatricula, c.IdTipoSituacaoServidor },
                   (key, group) => new
                   {
                       Key_EntidadeOrigem = key.IdEntidadeOrigem,
                       Key_CPF = key.NrCpf,
                       Key_Matricula = key.NrMatricula,
                       Key_TipoSituacao = key.IdTipoSituacaoServidor,
                       Result = group.ToList()
                   }).Where(g => g.Result.Count() > 1);

            // The grouped query is deferred, so Count() and the foreach each run the grouping
            // again over the list.
            if (resultChaveUnica.Count() > 0)
            {
                foreach (var item in resultChaveUnica)
                {
                    retGlobal.Add(new CamposCritica()
                    {
                        NomeArquivo = _nomeArquivo,
                        Mensagem = String.Format("Linha = 0 O conjunto Entidade, CPF, Matrícula, Tipo de Situação do Servidor deve ser único. Existem duplicações para o Servidor de CPF: {0}",
                        Formatar.AplicaMascaraCPF(item.Key_CPF))
                    });
                }

            }

            // Groups on CPF, PIS/PASEP and matrícula together. A repeated PIS is therefore
            // reported only when CPF and matrícula match as well, and the message names only the
            // CPF.
            var resultPIS = listaItensDominio.GroupBy(
                   c => new { c.NrCpf, c.NrPISPASEP, c.NrMatricula },
                   (key, group) => new
                   {
                       Key_Matricula = key.NrMatricula,
                       Key_CPF = key.NrCpf,
                       Key_PIS = key.NrPISPASEP,
                       Result = group.ToList()
                   }).Where(g => g.Result.Count() > 1);

            if (resultPIS.Count() > 0)
            {
                foreach (var item in resultPIS)
                {
                    retGlobal.Add(new CamposCritica()
                    {
                        NomeArquivo = _nomeArquivo,
                        Mensagem = String.Format("Linha = 0 O PIS/PASEP deve ser único por CPF. Existem duplicações para o servidor de CPF: {0}",
                        Formatar.AplicaMascaraCPF(item.Key_CPF))
                    });
                }

            }


            // The chain is built after the duplicate checks and appends to the same retGlobal, so
            // its critiques follow the duplicate critiques.
            var flowValidator = ServidorChainFactory.BuildChain(_nomeArquivo, retGlobal);
            var conversorServidor = new ConversorServidor();
            var numLinha = 0;
            foreach (var item in listaItensDominio)
            {
                numLinha++;
                // The 1-based position and the identification suffix are passed to
                // ValidadorAnnotation.Validate with the converted record.
                Object[] parametros = { numLinha, CriticasUtils.ObtemStringDadosCriticaServidor(item), };

                // Each record is converted separately with the static ConverterServidor, and the
                // annotation checks run on that layout object.
                var servidor = ConversorServidor.ConverterServidor(item);
                retGlobal.AddRange(
                   ValidadorAnnotation.Validate(servidor, _nomeArquivo, parametros)                   
                   );

                // The chain receives the domain record, not the converted one. For each line, the
                // annotation critiques are added before the chain's.
                flowValidator.Processar(item, numLinha);
            }

            return retGlobal;
        }
    }
}
