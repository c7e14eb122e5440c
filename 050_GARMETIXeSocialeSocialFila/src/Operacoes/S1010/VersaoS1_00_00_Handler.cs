/*
 * Builds event 1010 objects for layout version S-01.00.00 out of dynamic source records. Processar
 * handles only the event and version that PodeProcessar accepts and passes every other pair to the
 * base class. For each record it fills the identifier, event data and employer data through
 * inherited helpers. It then fills the inclusao, alteracao or exclusao group according to the
 * operation, and the private helpers copy fields one by one from the record's infoRubrica
 * structure.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1010
{
    class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The enum is compared by its integer value, so this handler only matches when the
            // event's underlying value is 1010 and the version is exactly v_S_01_00_00.
            return (int)evento == 1010 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }

        public override List<IEventoEsocial> Processar(List<dynamic> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Pairs this handler does not accept fall through to base.Processar, so handlers can
            // be chained by layout version.
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> eventosEsocial = new List<IEventoEsocial>();

                foreach (var item in eventosProcessar)
                {
                    // One new object is built per input record, so the output keeps the input
                    // order and an empty input list gives an empty result.
                    GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010.S1010 eventoS1010 = new Layouts.v_S_01_00_00.S1010.S1010();
                    eventoS1010.evtTabRubrica.Id = PreencherId(item);
                    eventoS1010.evtTabRubrica.ideEvento = PreencherIdeEvento(item, versaoLayout);
                    eventoS1010.evtTabRubrica.ideEmpregador = PreencherIdeEmpregador(item);
                    // Exclusao fills only ideRubrica. An operation outside these three cases
                    // leaves every infoRubrica group at its default, but the event is still added
                    // to the result.
                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:
                            eventoS1010.evtTabRubrica.infoRubrica.inclusao.ideRubrica = PreencherIdeRubrica(item);
                            eventoS1010.evtTabRubrica.infoRubrica.inclusao.dadosRubrica = PreencherDadosRubrica(item);
                            break;
                        case EnumOperacaoEvento.Alteracao:
                            eventoS1010.evtTabRubrica.infoRubrica.alteracao.ideRubrica = PreencherIdeRubrica(item);
                            eventoS1010.evtTabRubrica.infoRubrica.alteracao.dadosRubrica = PreencherDadosRubrica(item);
                            break;
                        case EnumOperacaoEvento.Exclusao:
                            eventoS1010.evtTabRubrica.infoRubrica.exclusao.ideRubrica = PreencherIdeRubrica(item);
                            break;
                    }
                    eventosEsocial.Add(eventoS1010);
                }
               
                return eventosEsocial;
            }
            else
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

        private Layouts.v_S_01_00_00.S1010.TIdeRubrica PreencherIdeRubrica(dynamic eventoProcessar)
        {
            Layouts.v_S_01_00_00.S1010.TIdeRubrica ideRubrica = new Layouts.v_S_01_00_00.S1010.TIdeRubrica();

            // If the record, infoRubrica or ideRubrica is null, the null-conditional chain skips
            // the block and an unfilled TIdeRubrica is returned.
            if (eventoProcessar?.infoRubrica?.ideRubrica != null)
            {
                // For a numeric value this pads to at least four digits without truncating, so 7
                // becomes "0007" and 12345 stays "12345".
                string cdEmpresa = string.Format("{0:0000}", eventoProcessar.cdEmpresa);

                // Both values are read from the top level of the record, not from dadosRubrica.
                // The suffix is added only when both conditions hold.
                string sufixo = eventoProcessar.cdVerba == 13773 && eventoProcessar.codIncIRRF == "71" ? " 13s" : "";

                // Example: cdEmpresa 7 and codRubr "100" give "0007 100", or "0007 100 13s" when
                // the suffix applies.
                ideRubrica.codRubr = string.Format("{0} {1}{2}", cdEmpresa, eventoProcessar.infoRubrica.ideRubrica.codRubr, sufixo);
                ideRubrica.ideTabRubr = eventoProcessar.infoRubrica.ideRubrica.ideTabRubr;
                ideRubrica.iniValid = eventoProcessar.infoRubrica.ideRubrica.iniValid;
                ideRubrica.fimValid = eventoProcessar.infoRubrica.ideRubrica.fimValid;
            }

            return ideRubrica;
        }

        private Layouts.v_S_01_00_00.S1010.TDadosRubrica PreencherDadosRubrica(dynamic eventoProcessar)
        {
            Layouts.v_S_01_00_00.S1010.TDadosRubrica dadosRubrica = new Layouts.v_S_01_00_00.S1010.TDadosRubrica();

            // Only dadosRubrica is null-checked here, so the record and its infoRubrica must be
            // present. Otherwise the dynamic member access fails at run time.
            if (eventoProcessar.infoRubrica.dadosRubrica != null)
            {
                // dscRubr must be non-null for Trim. Surrounding whitespace is removed and the
                // other fields are copied unchanged.
                dadosRubrica.dscRubr = eventoProcessar.infoRubrica.dadosRubrica.dscRubr.Trim();
                dadosRubrica.natRubr = eventoProcessar.infoRubrica.dadosRubrica.natRubr;
                dadosRubrica.codIncCP = eventoProcessar.infoRubrica.dadosRubrica.codIncCP;
                dadosRubrica.codIncIRRF = eventoProcessar.infoRubrica.dadosRubrica.codIncIRRF;
                dadosRubrica.codIncFGTS = eventoProcessar.infoRubrica.dadosRubrica.codIncFGTS;
                dadosRubrica.codIncCPRP = eventoProcessar.infoRubrica.dadosRubrica.codIncCPRP;
                dadosRubrica.observacao = eventoProcessar.infoRubrica.dadosRubrica.observacao;
                dadosRubrica.tpRubr = eventoProcessar.infoRubrica.dadosRubrica.tpRubr;
                // The source value is cast to int and mapped to "S" or "N" by
                // RetornarIndicadorTetoRemuneratorio.
                dadosRubrica.tetoRemun = RetornarIndicadorTetoRemuneratorio((int)eventoProcessar.infoRubrica.dadosRubrica.tetoRemun);
                // Each of the three collections must be enumerable, because the helpers iterate
                // them directly. An empty collection yields an empty list.
                dadosRubrica.ideProcessoCP = PreencherIdeProcessoCP(eventoProcessar);
                dadosRubrica.ideProcessoIRRF = PreencherIdeProcessoIRRF(eventoProcessar);
                dadosRubrica.ideProcessoFGTS = PreencherIdeProcessoFGTS(eventoProcessar);
            }

            return dadosRubrica;
        }

        private List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoCP> PreencherIdeProcessoCP(dynamic eventoProcessar)
        {
            List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoCP> ideProcessoCPs = new List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoCP>();

            // Every entry becomes one TDadosRubricaIdeProcessoCP with all four fields copied, in
            // source order.
            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoCP)
            {
                Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoCP dadosRubricaIdeProcessoCP = new Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoCP();
                dadosRubricaIdeProcessoCP.tpProc = item.tpProc;
                dadosRubricaIdeProcessoCP.nrProc = item.nrProc;
                dadosRubricaIdeProcessoCP.extDecisao = item.extDecisao;
                dadosRubricaIdeProcessoCP.codSusp = item.codSusp;

                ideProcessoCPs.Add(dadosRubricaIdeProcessoCP);
            }

            return ideProcessoCPs;
        }

        private List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoIRRF> PreencherIdeProcessoIRRF(dynamic eventoProcessar)
        {
            List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoIRRF> ideProcessoIRRFs = new List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoIRRF>();

            // Only nrProc and codSusp are copied for these entries.
            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoIRRF)
            {
                Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoIRRF dadosRubricaIdeProcessoIRRF = new Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoIRRF();
                dadosRubricaIdeProcessoIRRF.nrProc = item.nrProc;
                dadosRubricaIdeProcessoIRRF.codSusp = item.codSusp;

                ideProcessoIRRFs.Add(dadosRubricaIdeProcessoIRRF);
            }

            return ideProcessoIRRFs;
        }

        private List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoFGTS> PreencherIdeProcessoFGTS(dynamic eventoProcessar)
        {
            List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoFGTS> ideProcessoFGTSs = new List<Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoFGTS>();

            // Only nrProc is copied for these entries.
            foreach (var item in eventoProcessar.infoRubrica.dadosRubrica.ideProcessoFGTS)
            {
                Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoFGTS dadosRubricaIdeProcessoFGTS = new Layouts.v_S_01_00_00.S1010.TDadosRubricaIdeProcessoFGTS();
                dadosRubricaIdeProcessoFGTS.nrProc = item.nrProc;

                ideProcessoFGTSs.Add(dadosRubricaIdeProcessoFGTS);
            }

            return ideProcessoFGTSs;
        }
        private string RetornarIndicadorTetoRemuneratorio(int indicador)
        {
            // Both 1 and -1 map to "S". Every other value, 0 included, maps to "N", so 2 gives
            // "N".
            switch (indicador)
            {
                case 1:
                    return "S";
                case -1:
                    return "S";
                default:
                    return "N";
            }
        }
    }
}
