/*
 * Turns dynamic input records into S1020 layout objects for layout version 02_05_00. Processar
 * first checks PodeProcessar and hands anything else to the base class. Each record gets the same
 * event and employer header, then one operation-specific block: inclusion, alteration or
 * exclusion. The filled objects are returned in input order.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1020;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1020
{
    class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Matches only when the event's numeric value is 1020 and the layout is exactly
            // ver02_05_00; every other pair is rejected.
            return  (int)evento == 1020 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        public override List<IEventoEsocial> Processar(List<dynamic> eventoProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Events or versions this handler doesn't match fall through to the base
            // implementation, so callers may pass any pair.
            if (!PodeProcessar(evento, versaoLayout)) return base.Processar(eventoProcessar, operacao, evento, versaoLayout);

            var lSaida = new List<IEventoEsocial>();

            foreach(dynamic eve in eventoProcessar)
            {
                // A fresh layout object per input record keeps records from sharing state.
                GARMETIX.eSocial.Layouts.ver02_05_00.S1020.S1020 s1020 = new GARMETIX.eSocial.Layouts.ver02_05_00.S1020.S1020();

                // Fields are read through dynamic binding, so a member missing from the input
                // fails at runtime, not at compile time.
                s1020.evtTabLotacao.Id = eve.id;                
                s1020.evtTabLotacao.ideEvento.procEmi = (int)eve.ideEvento.procEmi;
                s1020.evtTabLotacao.ideEvento.tpAmb = (int)eve.ideEvento.tpAmb;
                s1020.evtTabLotacao.ideEvento.verProc = Convert.ToString(eve.ideEvento.verProc); 

                s1020.evtTabLotacao.ideEmpregador.tpInsc = (int)eve.ideEmpregador.tpInsc;
                s1020.evtTabLotacao.ideEmpregador.nrInsc = Convert.ToString(eve.ideEmpregador.nrInsc);
                
                // An operation other than these three falls through with no infoLotacao block
                // filled, and the object is still added.
                switch (operacao)
                {
                    case EnumOperacaoEvento.Inclusao:
                        s1020.evtTabLotacao.infoLotacao.inclusao.ideLotacao.codLotacao = Convert.ToString(eve.ideLotacao.codLotacao);
                        // The "yyyy-MM" pattern keeps only year and month, for example month 3
                        // becomes "03" after the four-digit year.
                        s1020.evtTabLotacao.infoLotacao.inclusao.ideLotacao.iniValid = eve.ideLotacao.iniValid.ToString("yyyy-MM");

                        // The "00" pattern pads to two digits, so a type of 4 becomes "04".
                        s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.tpLotacao = ((int)eve.dadosLotacao.tpLotacao).ToString("00");
                        // The lotação's own inscription fields are filled only when the type is 4;
                        // other types leave them unset.
                        if(eve.dadosLotacao.tpLotacao == 4)
                        {
                            s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.tpInsc = (int)eve.dadosLotacao.tpInsc;
                            s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.nrInsc = Convert.ToString(eve.dadosLotacao.nrInsc);
                        }

                        s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.fpas = Convert.ToString(eve.dadosLotacao.fpasLotacao.fpas);

                        s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.codTercs = Convert.ToString(eve.dadosLotacao.fpasLotacao.codTercs);
                        break;
                    case EnumOperacaoEvento.Alteracao:
                        s1020.evtTabLotacao.infoLotacao.alteracao.ideLotacao.codLotacao = Convert.ToString(eve.ideLotacao.codLotacao);
                        s1020.evtTabLotacao.infoLotacao.alteracao.ideLotacao.iniValid = eve.ideLotacao.iniValid.ToString("yyyy-MM");

                        // The end of validity is optional, so it is formatted only when the input
                        // supplies one.
                        if (eve.ideLotacao.fimValid != null) s1020.evtTabLotacao.infoLotacao.alteracao.ideLotacao.fimValid = eve.ideLotacao.fimValid.ToString("yyyy-MM");

                        s1020.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.tpLotacao = eve.dadosLotacao.tpLotacao.ToString("00");
                        if (eve.dadosLotacao.tpLotacao == 4)
                        {
                            s1020.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.tpInsc = (int)eve.dadosLotacao.tpInsc;
                            s1020.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.nrInsc = Convert.ToString(eve.dadosLotacao.nrInsc);
                        }

                        s1020.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.fpasLotacao.fpas = Convert.ToString(eve.dadosLotacao.fpasLotacao.fpas);

                        s1020.evtTabLotacao.infoLotacao.alteracao.dadosLotacao.fpasLotacao.codTercs = Convert.ToString(eve.dadosLotacao.fpasLotacao.codTercs);
                        break;
                    case EnumOperacaoEvento.Exclusao:
                        // Exclusion needs only the identifying code and start of validity, with no
                        // dadosLotacao block.
                        s1020.evtTabLotacao.infoLotacao.exclusao.ideLotacao.codLotacao = Convert.ToString(eve.ideLotacao.codLotacao);
                        s1020.evtTabLotacao.infoLotacao.exclusao.ideLotacao.iniValid = eve.ideLotacao.iniValid.ToString("yyyy-MM");

                        break;
                }

                // Each record yields exactly one output object, so the result list has as many
                // entries as the input.
                lSaida.Add(s1020);
            }

            return lSaida;
        }
    }
}
