/*
 * Builds employer-removal events for layout 02.05.00 by reusing the S1000 handler. The input is
 * processed as S1000 events, and AutoMapper then copies each S1000 result into an
 * SRemoverEmpregador object, matching members by name. Any other event or layout goes to the base
 * HandlerLayoutTabela.
 */
using AutoMapper;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1000;
using GARMETIX.eSocial.Layouts;
using System.Collections.Generic;
using ver02_05_00 = GARMETIX.eSocial.Layouts.ver02_05_00;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador
{
    public class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                var listaEventos = new List<IEventoEsocial>();

                foreach (var itemEventoProcessar in eventosProcessar)
                {
                    dynamic eventoProcessar = itemEventoProcessar;

                    var handler = new S1000.Versao02_05_00_Handler();
                    // Passes EnumEvento.S1000 so the S1000 handler accepts the request. Its
                    // results are cast below to the 02.05.00 S1000 type, and any other type throws
                    // InvalidCastException.
                    var novos = handler.Processar(eventosProcessar, operacao, EnumEvento.S1000, versaoLayout);

                    foreach (var novo in novos)
                    {
                        var eventoTemplate = new ver02_05_00.SRemoverEmpregador.SRemoverEmpregador();


                        var eventoS1000 = (ver02_05_00.S1000.S1000)novo;

                        // Uses AutoMapper's default convention. Members with the same name are
                        // copied, and target members with no match in S1000 keep their defaults.
                        var config = new MapperConfiguration(cfg => {
                            cfg.CreateMap<ver02_05_00.S1000.S1000, ver02_05_00.SRemoverEmpregador.SRemoverEmpregador>();
                        });

                        IMapper mapper = config.CreateMapper();
                        var source = eventoS1000;

                        var novoEvento = mapper.Map<ver02_05_00.S1000.S1000, ver02_05_00.SRemoverEmpregador.SRemoverEmpregador>(source);

                        listaEventos.Add(novoEvento);
                    }
                }

                return listaEventos;
            }

            return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

        /// <summary>
        /// True only for SRemoverEmpregador on layout ver02_05_00.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return (evento == EnumEvento.SRemoverEmpregador && versaoLayout == EnumVersaoLayout.ver02_05_00);
        }
    }
}
