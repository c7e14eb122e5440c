/*
 * Builds S1020 lotação table events for layout version S-1.00.00 from a list of dynamically typed
 * source records. Processar first calls PodeProcessar; on a match, each record is mapped into a
 * new S1020 object, filling the event header and employer block, then the inclusão, alteração or
 * exclusão block picked by the operation. Unmatched event/version pairs go to the base
 * HandlerLayoutTabela. Member lookups on each record are resolved only at run time.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1020
{
    internal class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Casts the event enum to its integer value, so this handler accepts only value 1020
        /// paired with v_S_01_00_00.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
            => ((int)evento == 1020 && versaoLayout == EnumVersaoLayout.v_S_01_00_00) ? true : false;

        public override List<IEventoEsocial> Processar(List<object> eventoProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                var retorno = new List<IEventoEsocial>();
                // Each record must expose id, ideEvento, ideLotacao and dadosLotacao with the
                // nested members read below; a mismatch surfaces only when that line runs.
                foreach (dynamic item in eventoProcessar)
                {
                    var evt = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020.S1020();
                    evt.evtTabLotacao.Id = item.id;
                    evt.evtTabLotacao.ideEvento.procEmi = item.ideEvento.procEmi;
                    evt.evtTabLotacao.ideEvento.tpAmb = item.ideEvento.tpAmb;
                    evt.evtTabLotacao.ideEvento.verProc = Convert.ToString(item.ideEvento.verProc);
                    // The employer block comes from the inherited PreencherIdeEmpregador and is
                    // filled the same way for every operation.
                    evt.evtTabLotacao.ideEmpregador = PreencherIdeEmpregador(item);
                    // An operation outside these three cases fills no infoLotacao block, yet the
                    // event is still added to the result.
                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:

                            evt.evtTabLotacao.infoLotacao.inclusao.ideLotacao.codLotacao = Convert.ToString(item.ideLotacao.codLotacao);
                            // The "yyyy-MM" format keeps only year and month, so the day of
                            // iniValid is dropped.
                            evt.evtTabLotacao.infoLotacao.inclusao.ideLotacao.iniValid = item.ideLotacao.iniValid.ToString("yyyy-MM");

                            // Reading into an int first lets the "00" format pad to two digits, so
                            // 4 becomes "04".
                            int tpLotacao = item.dadosLotacao.tpLotacao;
                            evt.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.tpLotacao = tpLotacao.ToString("00");

                            // tpInsc and nrInsc are copied only for lotação type 4; for any other
                            // type they keep the S1020 object's own values.
                            if (item.dadosLotacao.tpLotacao == 4)
                            {
                                evt.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.tpInsc = item.dadosLotacao.tpInsc;
                                evt.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.nrInsc = Convert.ToString(item.dadosLotacao.nrInsc);
                            }

                            evt.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.fpas = Convert.ToString(item.dadosLotacao.fpasLotacao.fpas);

                            evt.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.codTercs = Convert.ToString(item.dadosLotacao.fpasLotacao.codTercs);
                            break;
                        case EnumOperacaoEvento.Alteracao:

                            evt.evtTabLotacao.infoLotacao.alteracao.ideLotacao.codLotacao = Convert.ToString(item.ideLotacao.codLotacao);
                            evt.evtTabLotacao.infoLotacao.alteracao.ideLotacao.iniValid = item.ideLotacao.iniValid.ToString("yyyy-MM");

                            // fimValid is written only when the source has one, so an open-ended
                            // validity leaves the field unset.
                            if (item.ideLotacao.fimValid != null)
                                evt.evtTabLotacao.infoLotacao.alteracao.ideLotacao.fimValid = item.ideLotacao.fimValid.ToString("yyyy-MM");

                            // Unlike the inclusão branch, tpLotacao is formatted straight from the
                            // dynamic value without an int variable.
                            evt.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.tpLotacao = item.dadosLotacao.tpLotacao.ToString("00");

                            if (item.dadosLotacao.tpLotacao == 4)
                            {
                                evt.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.tpInsc = item.dadosLotacao.tpInsc;
                                evt.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.nrInsc = Convert.ToString(item.dadosLotacao.nrInsc);
                            }

                            evt.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.fpasLotacao.fpas = Convert.ToString(item.dadosLotacao.fpasLotacao.fpas);

                            evt.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.fpasLotacao.codTercs = Convert.ToString(item.dadosLotacao.fpasLotacao.codTercs);

                            break;
                        // Exclusão carries only the key of the lotação, codLotacao plus iniValid,
                        // and no dadosLotacao.
                        case EnumOperacaoEvento.Exclusao:

                            evt.evtTabLotacao.infoLotacao.exclusao.ideLotacao.codLotacao = Convert.ToString(item.ideLotacao.codLotacao);
                            evt.evtTabLotacao.infoLotacao.exclusao.ideLotacao.iniValid = item.ideLotacao.iniValid.ToString("yyyy-MM");

                            break;
                    }

                    retorno.Add(evt);
                }
                return retorno;
            }
            // Reached when PodeProcessar rejects the pair, so the base class decides the result.
            return base.Processar(eventoProcessar, operacao, evento, versaoLayout); 
        }

    }
}
