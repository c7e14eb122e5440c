/*
 * Builds S1010 rubric-table events for layout version 02.05.00 from loosely typed input objects.
 * Processar first checks that this handler matches the event and version. For each dynamic item it
 * then creates a new S1010, fills Id, ideEvento and ideEmpregador through inherited helpers, and
 * fills the inclusao, alteracao or exclusao branch according to the operation.
 * PreencherDadosRubrica in turn calls four helpers that copy the process lists. When the event or
 * version does not match, the work is passed to the base class.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1010;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1010
{
    class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Returns true only for the pair S1010 and ver02_05_00, and Processar uses it as its
        /// guard.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S1010 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> eventos = new List<IEventoEsocial>();

                // Because items are dynamic, member names are resolved at run time, so an item
                // lacking an accessed member throws RuntimeBinderException when that member is
                // read.
                foreach (dynamic item in eventosProcessar)
                {
                    var eSocial = new Layouts.ver02_05_00.S1010.S1010();

                    eSocial.evtTabRubrica.Id = PreencherId(item);
                    eSocial.evtTabRubrica.ideEvento = PreencherIdeEvento(item, versaoLayout);
                    eSocial.evtTabRubrica.ideEmpregador = PreencherIdeEmpregador(item);

                    // Exclusao fills only ideRubrica, without dadosRubrica; any other operation
                    // value leaves all three branches unset, but the event is still added to the
                    // result.
                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:
                            eSocial.evtTabRubrica.infoRubrica.inclusao.ideRubrica = PreencherIdeRubrica(item);
                            eSocial.evtTabRubrica.infoRubrica.inclusao.dadosRubrica = PreencherDadosRubrica(item);
                            break;

                        case EnumOperacaoEvento.Alteracao:
                            eSocial.evtTabRubrica.infoRubrica.alteracao.ideRubrica = PreencherIdeRubrica(item);
                            eSocial.evtTabRubrica.infoRubrica.alteracao.dadosRubrica = PreencherDadosRubrica(item);
                            break;

                        case EnumOperacaoEvento.Exclusao:
                            eSocial.evtTabRubrica.infoRubrica.exclusao.ideRubrica = PreencherIdeRubrica(item);
                            break;

                        default:
                            break;
                    }

                    eventos.Add(eSocial);
                }

                return eventos;
            }

            return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

        private TIdeRubrica PreencherIdeRubrica(dynamic eventoProcessar)
        {
            TIdeRubrica ideRubrica = new TIdeRubrica();

            // The null-conditional chain returns an empty TIdeRubrica when the item, infoRubrica
            // or ideRubrica is null.
            if (eventoProcessar?.infoRubrica?.ideRubrica != null)
            {
                // For a numeric cdEmpresa the custom format pads to at least four digits, so 12
                // becomes "0012".
                string codRubr = string.Format("{0:0000}", eventoProcessar.cdEmpresa);

                // The suffix depends on cdVerba and codIncIRRF read from the item itself, not from
                // dadosRubrica, and is added only when both match.
                string sufixo = eventoProcessar.cdVerba == 1377 && eventoProcessar.codIncIRRF == "71" ? " 13s" : "";

                // Worked example: cdEmpresa 12 and codRubr "500" give "0012 500", or "0012 500
                // 13s" when the suffix applies.
                ideRubrica.codRubr = string.Format("{0} {1}{2}", codRubr, eventoProcessar.infoRubrica.ideRubrica.codRubr, sufixo);

                ideRubrica.ideTabRubr = eventoProcessar.infoRubrica.ideRubrica.ideTabRubr;
                ideRubrica.iniValid = eventoProcessar.infoRubrica.ideRubrica.iniValid;
                ideRubrica.fimValid = eventoProcessar.infoRubrica.ideRubrica.fimValid;
            }

            return ideRubrica;
        }

        private TDadosRubrica PreencherDadosRubrica(dynamic eventoProcessar)
        {
            TDadosRubrica dadosRubrica = new TDadosRubrica();

            // Only dadosRubrica is null-checked here, so the item and its infoRubrica must be
            // non-null; when dadosRubrica is null an empty TDadosRubrica is returned.
            if (eventoProcessar.infoRubrica.dadosRubrica != null)
            {
                dadosRubrica.dscRubr = eventoProcessar.infoRubrica.dadosRubrica.dscRubr;
                dadosRubrica.natRubr = eventoProcessar.infoRubrica.dadosRubrica.natRubr;
                dadosRubrica.tpRubr = eventoProcessar.infoRubrica.dadosRubrica.tpRubr;
                dadosRubrica.codIncCP = eventoProcessar.infoRubrica.dadosRubrica.codIncCP;
                dadosRubrica.codIncIRRF = eventoProcessar.infoRubrica.dadosRubrica.codIncIRRF;
                dadosRubrica.codIncFGTS = eventoProcessar.infoRubrica.dadosRubrica.codIncFGTS;
                dadosRubrica.codIncSIND = eventoProcessar.infoRubrica.dadosRubrica.codIncSIND;
                dadosRubrica.observacao = eventoProcessar.infoRubrica.dadosRubrica.observacao;
                // Each of the four process helpers enumerates its collection with foreach, so
                // those collections must be non-null, while an empty one yields an empty list.
                dadosRubrica.ideProcessoCP = PreencherIdeProcessoCP(eventoProcessar);
                dadosRubrica.ideProcessoIRRF = PreencherIdeProcessoIRRF(eventoProcessar);
                dadosRubrica.ideProcessoFGTS = PreencherIdeProcessoFGTS(eventoProcessar);
                dadosRubrica.ideProcessoSIND = PreencherIdeProcessoSIND(eventoProcessar);
            }

            return dadosRubrica;
        }

        /// <summary>
        /// Copies each CP process entry's tpProc, nrProc, extDecisao and codSusp into a new typed
        /// entry, keeping the input order.
        /// </summary>
        private List<TDadosRubricaIdeProcessoCP> PreencherIdeProcessoCP(dynamic eventoProcessar)
        {
            var lista = new List<TDadosRubricaIdeProcessoCP>();

            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoCP)
            {
                var IdeProcessoCP = new TDadosRubricaIdeProcessoCP();

                IdeProcessoCP.tpProc = item.tpProc;
                IdeProcessoCP.nrProc = item.nrProc;
                IdeProcessoCP.extDecisao = item.extDecisao;
                IdeProcessoCP.codSusp = item.codSusp;

                lista.Add(IdeProcessoCP);
            }

            return lista;
        }

        /// <summary>
        /// IRRF entries carry only nrProc and codSusp, one output entry per input entry.
        /// </summary>
        private List<TDadosRubricaIdeProcessoIRRF> PreencherIdeProcessoIRRF(dynamic eventoProcessar)
        {
            List<TDadosRubricaIdeProcessoIRRF> lista = new List<TDadosRubricaIdeProcessoIRRF>();

            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoIRRF)
            {
                TDadosRubricaIdeProcessoIRRF IdeProcessoIRRF = new TDadosRubricaIdeProcessoIRRF();

                IdeProcessoIRRF.nrProc = item.nrProc;
                IdeProcessoIRRF.codSusp = item.codSusp;

                lista.Add(IdeProcessoIRRF);
            }

            return lista;
        }

        /// <summary>
        /// Same copy as for IRRF, applied to the FGTS process collection.
        /// </summary>
        private List<TDadosRubricaIdeProcessoFGTS> PreencherIdeProcessoFGTS(dynamic eventoProcessar)
        {
            List<TDadosRubricaIdeProcessoFGTS> lista = new List<TDadosRubricaIdeProcessoFGTS>();

            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoFGTS)
            {
                TDadosRubricaIdeProcessoFGTS IdeProcessoFGTS = new TDadosRubricaIdeProcessoFGTS();

                IdeProcessoFGTS.nrProc = item.nrProc;
                IdeProcessoFGTS.codSusp = item.codSusp;

                lista.Add(IdeProcessoFGTS);
            }

            return lista;
        }

        /// <summary>
        /// Same copy as for IRRF, applied to the SIND process collection, with input order kept.
        /// </summary>
        private List<TDadosRubricaIdeProcessoSIND> PreencherIdeProcessoSIND(dynamic eventoProcessar)
        {
            List<TDadosRubricaIdeProcessoSIND> lista = new List<TDadosRubricaIdeProcessoSIND>();

            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoSIND)
            {
                TDadosRubricaIdeProcessoSIND IdeProcessoSIND = new TDadosRubricaIdeProcessoSIND();

                IdeProcessoSIND.nrProc = item.nrProc;
                IdeProcessoSIND.codSusp = item.codSusp;

                lista.Add(IdeProcessoSIND);
            }

            return lista;
        }
    }
}
