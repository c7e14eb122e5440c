/*
 * Turns dynamic input rows into S3000 layout objects for version 02_05_00, or passes everything to
 * the base handler when the event or version does not match. Processar checks PodeProcessar first.
 * For each row it builds a new S3000 and fills evtExclusao: the id, then ideEvento, ideEmpregador
 * and infoExclusao. The objects come back in input order.
 */
using System;
using GARMETIX.eSocial.Layouts;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.ver02_05_00.S3000;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S3000
{
    public class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// True only when both the event is S3000 and the version is ver02_05_00.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S3000 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        public override List<IEventoEsocial> Processar(
            List<dynamic> eventosProcessar, 
            EnumOperacaoEvento operacao, 
            EnumEvento evento, 
            EnumVersaoLayout versaoLayout)
        {
            // On a mismatch, the whole row list goes to base.Processar unchanged.
            if (PodeProcessar(evento, versaoLayout))
            {
                List<IEventoEsocial> eventosLote = new List<IEventoEsocial>();

                foreach (dynamic linha in eventosProcessar)
                {
                    // Each row gets its own S3000, so no state carries over between rows. The code
                    // writes into the child objects that s3000 already references and does not
                    // assign new ones.
                    var s3000 = new GARMETIX.eSocial.Layouts.ver02_05_00.S3000.S3000();

                    #region Evento
                    eSocialEvtExclusao eSocialEvtExclusao = s3000.evtExclusao;

                    eSocialEvtExclusao.Id = linha.id;

                    #region ideEvento
                    eSocialEvtExclusaoIdeEvento ideEvento = s3000.evtExclusao.ideEvento;

                    // Convert.ToSByte turns a value such as "1" into 1. It throws on non-numeric
                    // text or on values outside -128..127, and that aborts the whole batch.
                    ideEvento.procEmi = Convert.ToSByte(linha.ideEvento.procEmi);
                    ideEvento.tpAmb = Convert.ToSByte(linha.ideEvento.tpAmb);
                    // The layout description is appended straight after verProc, with no
                    // separator.
                    ideEvento.verProc = linha.ideEvento.verProc + versaoLayout.GetDescription();

                    #endregion ideEvento

                    #region ideEmpregador
                    TEmpregador ideEmpregador = s3000.evtExclusao.ideEmpregador;

                    ideEmpregador.tpInsc = linha.ideEmpregador.tpInsc;
                    ideEmpregador.nrInsc = linha.ideEmpregador.nrInsc;
                    #endregion ideEmpregador

                    #region infoExclusao
                    eSocialEvtExclusaoInfoExclusao infoExclusao = s3000.evtExclusao.infoExclusao;

                    infoExclusao.tpEvento = Convert.ToString(linha.infoExclusao.tpEvento);
                    infoExclusao.nrRecEvt = linha.infoExclusao.nrRecEvt;

                    // The null-conditional chain lets rows that lack infoExclusao or
                    // ideTrabalhador skip this block. CPF and NIS are checked separately, so
                    // either one can be set without the other.
                    if(linha.infoExclusao?.ideTrabalhador?.cpfTrab != null)
                    {
                        eSocialEvtExclusaoInfoExclusaoIdeTrabalhador ideTrabalhador = s3000.evtExclusao.infoExclusao.ideTrabalhador;
                        ideTrabalhador.cpfTrab = linha.infoExclusao.ideTrabalhador.cpfTrab;
                    }

                    if (linha.infoExclusao?.ideTrabalhador?.nisTrab != null)
                    {
                        eSocialEvtExclusaoInfoExclusaoIdeTrabalhador ideTrabalhador = s3000.evtExclusao.infoExclusao.ideTrabalhador;
                        // ToString lets a numeric NIS or period in the input become the text
                        // field.
                        ideTrabalhador.nisTrab = linha.infoExclusao.ideTrabalhador.nisTrab.ToString();
                    }

                    // The ideFolhaPagto fields follow the same rule: each is copied only when
                    // present.
                    if(linha.infoExclusao?.ideFolhaPagto?.indApuracao != null)
                    {
                        eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto ideFolhaPagto = s3000.evtExclusao.infoExclusao.ideFolhaPagto;
                        ideFolhaPagto.indApuracao = Convert.ToSByte(linha.infoExclusao.ideFolhaPagto.indApuracao);
                    }

                    if (linha.infoExclusao?.ideFolhaPagto?.perApur != null)
                    {
                        eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto ideFolhaPagto = s3000.evtExclusao.infoExclusao.ideFolhaPagto;
                        ideFolhaPagto.perApur = linha.infoExclusao.ideFolhaPagto.perApur.ToString();
                    }
                    #endregion infoExclusao

                    eventosLote.Add(s3000);
                    #endregion Evento
                }

                return eventosLote;
            }
            else
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }
    }
}
