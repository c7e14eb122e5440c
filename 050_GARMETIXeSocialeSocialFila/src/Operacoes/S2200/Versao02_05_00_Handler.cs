using GARMETIX.eSocial.eSocialFila.Critica;
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        protected byte RetornaOpcaoFGTS(char popcFGTS)
        {
            // Only 'N' maps to 2. Every other character, including lowercase 'n', maps to 1.
            if (popcFGTS == 'N')
                return 2;

            return 1;
        }

        /// <summary>
        /// Codes 5, 8 and everything from 10 through 98 are rejected, as is any value from 100 to
        /// 255.
        /// </summary>
        private static bool EhValorValidotpProv(byte tpProv)
        {
            switch (tpProv)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                case 6:
                case 7:
                case 9:
                case 99:
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Determina se o handler sabe processar esta requisição.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // This handler matches only event 2200 in layout version 02.05.00.
            return evento == EnumEvento.S2200 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        /// <summary>
        /// Método core que cria os eventos S2200
        /// </summary>
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            int matricula = 0;
            int sequencia = 0;
            try
            {

                // When this handler does not match the event or version, processing goes to the
                // base class instead.
                if (PodeProcessar(evento, versaoLayout))
                {
                    // Cria uma lista vazia para o lote de eventos.
                    List<IEventoEsocial> lista = new List<IEventoEsocial>();

                    //todos os eventos serão processados em um for
                    foreach (dynamic item in eventosProcessar)
                    {
                        // These are captured before any filling so the error message can name the
                        // record that failed.
                        matricula = item.trabalhador.cdMatricula;
                        sequencia = item.trabalhador.sqContrato;

                        //Instancia evtAdmissao e faz a conversão do evento na extração para o model do evento
                        var evento2200 = new Layouts.ver02_05_00.S2200.S2200();

                        //identificador único
                        evento2200.evtAdmissao.Id = PreencherId(item);

                        //informações dos identificadores do evento
                        evento2200.evtAdmissao.ideEvento = PreencherIdeEvento(item, versaoLayout);

                        //informações dos identificadores do empregador
                        evento2200.evtAdmissao.ideEmpregador = PreencherIdeEmpregador(item);

                        // Only inclusion and correction carry worker and contract data. Any other
                        // operation sends just the identifiers and the employer.
                        if (operacao == EnumOperacaoEvento.Inclusao || operacao == EnumOperacaoEvento.Alteracao)
                        {
                            //Preenche dados do trabalhador
                            evento2200.evtAdmissao.trabalhador = PreencherTrabalhador(item);

                            //Preenche dados do vinculo
                            evento2200.evtAdmissao.vinculo = PreencherVinculo(item);

                        }

                        // Adiciona o objeto criado na lista.
                        lista.Add(evento2200);
                    }

                    // Retorna a lista preenchida
                    return lista;
                }

                // Chama a base para processar, caso ele não possa
                return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
            }
            catch(ExtratorException ex)
            {
                // This rethrows ExtratorException so it is not wrapped a second time by the
                // general catch below. Note that "throw ex" restarts the stack trace at this line.
                throw ex;
            }
            catch (Exception ex)
            {
                // Any failure other than ExtratorException is wrapped with the registration and
                // contract sequence of the record being read. Both start at 0, so a failure before
                // the first record reads as matrícula 0 sequência 0.
                throw new ExtratorException($"Não foi possível processar funcionário matrícula {matricula} sequência {sequencia} ", ex);
            }
        }
 
    }
}
