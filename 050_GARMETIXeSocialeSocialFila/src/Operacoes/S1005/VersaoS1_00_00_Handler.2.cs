/*
 * Turns a list of dynamic source records into S1005 layout objects for version S1_00_00, one
 * layout per record. For each record it first fills the Id and the event and employer
 * identification blocks, then fills the inclusion, alteration or exclusion branch of infoEstab
 * chosen by the operation argument. The GILRAT and FAP blocks are filled only when the validation
 * helpers allow them. When PodeProcessar rejects the event and version pair, the base class
 * handles the call instead.
 */
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Returns the layouts in input order, one per record. Records are bound dynamically, so a
        /// record lacking a member read here, such as Id, fails only at run time.
        /// </summary>
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                var lista = new List<IEventoEsocial>();
                foreach (dynamic evtProcessar in eventosProcessar)
                {
                    // A new layout is built for each record, so no data carries over from one
                    // record to the next.
                    GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.S1005 layout = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.S1005();

                    // The Id is copied only when it holds non-whitespace text. Otherwise the
                    // layout keeps the Id its constructor gave it.
                    if (!string.IsNullOrWhiteSpace(evtProcessar.Id))
                    {
                        layout.evtTabEstab.Id = evtProcessar.Id;
                    }

                    layout.evtTabEstab.ideEvento = PreencherIdeEvento(evtProcessar, versaoLayout);

                    layout.evtTabEstab.ideEmpregador = PreencherIdeEmpregador(evtProcessar);
                    
                    switch (operacao)
                    {
                        case EnumOperacaoEvento.Inclusao:
                            layout.evtTabEstab.infoEstab.inclusao.ideEstab = PreencherIdeEstab(evtProcessar);
                            layout.evtTabEstab.infoEstab.inclusao.dadosEstab = PreencherDadosEstab(evtProcessar);

                            // aliqGilrat must be assigned before its procAdmJudFap and
                            // procAdmJudRat children, because those writes go through it.
                            if (ValidaAliquotaGilrat(evtProcessar))
                            {
                                layout.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat = PreencherDadosAliqGilrat(evtProcessar);
                                layout.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat.procAdmJudFap = PreencherDadosProcAdmJudFap(evtProcessar);
                                layout.evtTabEstab.infoEstab.inclusao.dadosEstab.aliqGilrat.procAdmJudRat = PreencherDadosProcAdmJudRat(evtProcessar);
                            }

                            // ValidaAliquotaGilrat is evaluated a second time here. FAP is filled
                            // when either this check or HeNecessarioGerarFapSemProcesso returns
                            // true, so FAP can be filled even when the aliqGilrat block above was
                            // skipped.
                            var gerarFAPSemProcesso = ValidaAliquotaGilrat(evtProcessar);
                            
                            if (gerarFAPSemProcesso || HeNecessarioGerarFapSemProcesso(evtProcessar))
                            {
                                // The layout is passed by ref, so the helper may replace the
                                // layout instance itself, not only its contents.
                                PreencherFAPInclusao(evtProcessar, ref layout);
                            }

                            layout.evtTabEstab.infoEstab.inclusao.dadosEstab.infoCaepf = PreencherDadosInfoCaepf(evtProcessar);
                            layout.evtTabEstab.infoEstab.inclusao.dadosEstab.infoObra = PreencherDadosInfoObra(evtProcessar);
                            // infoApr is assigned before infoEntEduc, which is written through it.
                            layout.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab.infoApr = PreencherDadosInfoApr(evtProcessar);
                            layout.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab.infoApr.infoEntEduc = PreencherDadosInfoEntEduc(evtProcessar);
                            layout.evtTabEstab.infoEstab.inclusao.dadosEstab.infoTrab.infoPCD = PreencherDadosInfoPCD(evtProcessar);
                            break;
                        // Follows the same steps as the inclusion branch, but writes under
                        // alteracao and fills FAP with PreencherFAPAlteracao.
                        case EnumOperacaoEvento.Alteracao:
                            layout.evtTabEstab.infoEstab.alteracao.ideEstab = PreencherIdeEstab(evtProcessar);
                            layout.evtTabEstab.infoEstab.alteracao.dadosEstab = PreencherDadosEstab(evtProcessar);
                            
                            if (ValidaAliquotaGilrat(evtProcessar))
                            {
                                layout.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat = PreencherDadosAliqGilrat(evtProcessar);
                                layout.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat.procAdmJudFap = PreencherDadosProcAdmJudFap(evtProcessar);
                                layout.evtTabEstab.infoEstab.alteracao.dadosEstab.aliqGilrat.procAdmJudRat = PreencherDadosProcAdmJudRat(evtProcessar);
                            }

                            if (ValidaAliquotaGilrat(evtProcessar) || HeNecessarioGerarFapSemProcesso(evtProcessar))
                            {
                                PreencherFAPAlteracao(evtProcessar, ref layout);
                            }

                            layout.evtTabEstab.infoEstab.alteracao.dadosEstab.infoCaepf = PreencherDadosInfoCaepf(evtProcessar);
                            layout.evtTabEstab.infoEstab.alteracao.dadosEstab.infoObra = PreencherDadosInfoObra(evtProcessar);
                            layout.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab.infoApr = PreencherDadosInfoApr(evtProcessar);
                            layout.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab.infoApr.infoEntEduc = PreencherDadosInfoEntEduc(evtProcessar);
                            layout.evtTabEstab.infoEstab.alteracao.dadosEstab.infoTrab.infoPCD = PreencherDadosInfoPCD(evtProcessar);
                            break;
                        // Exclusion fills only the establishment identification. dadosEstab is
                        // left untouched.
                        case EnumOperacaoEvento.Exclusao:
                            layout.evtTabEstab.infoEstab.exclusao.ideEstab = PreencherIdeEstab(evtProcessar);
                            break;
                        // For any other operation value, the layout is still added, with only the
                        // Id, ideEvento and ideEmpregador filled.
                        default:
                            break;
                    }

                    lista.Add(layout);
                }
                return lista;
            }
            // Reached when PodeProcessar is false for this event and layout version.
            return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }
    }
}
