using System.Collections.Generic;
using System.Linq;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using GARMETIX.eSocial.Utils;
using EventoS2230 = GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        public Versao02_05_00_Handler() : base()
        {

        }

        /// <summary>
        /// This handler takes only event S2230 in layout version 02.05.00.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            return evento == EnumEvento.S2230 && versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

        /// <summary>
        /// Builds the S2230 events for layout 02.05.00 from the incoming records after the leave
        /// rules have been applied.
        /// </summary>
        public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            if (PodeProcessar(evento, versaoLayout))
            {
                var eventos = new List<IEventoEsocial>();

                // Only the first element of eventosProcessar is passed on, and any further
                // elements are ignored. The dynamic dispatch picks the TrataRegrasDeAfastamento
                // overload from the runtime type of that element, and its result must be a
                // List<object>, or the cast throws.
                foreach (dynamic item in (List<object>)TrataRegrasDeAfastamento((dynamic)eventosProcessar.FirstOrDefault()))
                {
                    // The kind of event generated depends only on the leave reason code of each
                    // result. The code is cast to int, so a missing or non-numeric
                    // iniAfastamento.codMotAfast fails at run time.
                    TipoGeracaoAfastTemporario tipoAfast = EventoUtils.BuscarTipoAfastamentoTemporario((int)item.iniAfastamento.codMotAfast);

                    if (tipoAfast == TipoGeracaoAfastTemporario.Ferias)
                    {
                        EventoS2230 eSocial = ObterEventoFerias(item, versaoLayout);
                        eventos.Add((IEventoEsocial)eSocial);
                    }
                    else if (tipoAfast == TipoGeracaoAfastTemporario.Afastamento)
                    {
                        EventoS2230 eSocial = ObterEventoAfastamento(item, versaoLayout);
                        eventos.Add((IEventoEsocial)eSocial);
                    }
                    else
                    {
                        // Any type other than FERIAS or AFASTAMENTO, including values added to the
                        // enum later, falls through to the common-data event.
                        EventoS2230 eSocial = ObterEventoDadosComuns(item, versaoLayout);
                        eventos.Add((IEventoEsocial)eSocial);
                    }
                }

                // Returns one event per result of the leave rules, in the same order. If the rules
                // yield no items, the list is empty.
                return eventos;
            }

            // Layouts or events this handler does not own are passed to the base handler
            // unchanged.
            return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
        }

        /// <summary>
        /// True only for the sixteen category codes listed below, and false for every other code,
        /// including zero. The codes are compared as long values of CategoriaTrabalhador.
        /// </summary>
        private static bool EhParaInformaCodigoCategoria(long codCateg)
        {
            /*H37.6 - Informação do código da categoria do trabalhador em gozo de licença-maternidade cujo afastamento deu início a
            partir de 1º/10/2020, relativa ao empregado doméstico e trabalhador avulso (v.S-1.2).
            H32.1 - Informação do código da categoria do trabalhador em gozo de auxílio-doença cujo afastamento deu início a partir de
            1º/10/2020, relativa ao empregado doméstico e trabalhador avulso (v.S-1.2).
            H28.1 - Informação do código da categoria do trabalhador em gozo de auxílio-acidente cujo afastamento deu início a partir
            de 1º/10/2020, relativa ao empregado doméstico e trabalhador avulso (v.S-1.2)
            H24.1 - Informação do código da categoria do trabalhador caso o ajuste de IR tenha ocorrido durante uma suspensão, relativa ao
            empregado doméstico e trabalhador avulso (v.S-1.2)
            H19.1 - Informação do código da categoria do trabalhador em gozo de uma suspensão ou interrupção temporária de contrato de
            trabalho, relativa ao empregado doméstico e trabalhador avulso (v.S-1.2)
            Validação: Deve existir na Tabela 01, v2.5.00, com base na data de validade do evento informado, o código informado. Ou seja, a
            linha correspondente ao código informado na Tabela 01 tem preenchida, no período de validade consistido (indIniValid a
            indFimValid), a coluna Trabalhador relativa ao empregado doméstico e trabalhador avulso. A regra não será executada para
            os registros com a seguinte informação:
            codMotAfast in (0, 2,5,6,7,8,9,11,12,13,14,23,15)
            Se codMotAfast = 1 E indRetif = 1, a regra não será executada.
            (S2230)*/
            if (codCateg == (long)CategoriaTrabalhador.TrabalhadorAvulsoPortuario ||
                codCateg == (long)CategoriaTrabalhador.TrabalhadorAvulsoNaoPortuario ||
                codCateg == (long)CategoriaTrabalhador.Conscrito ||
                codCateg == (long)CategoriaTrabalhador.DirigenteSindical ||
                codCateg == (long)CategoriaTrabalhador.TrabalhadorCedido ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualDiretorNaoEmpregadoComFGTS ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualDiretorNaoEmpregadoSemFGTS ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualEmpresarioSociosConselho ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualCooperadoPrestaServCoopTrab ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualCooperadoCooperadoFiliadoCoopProd ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualCooperadoProducao ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualEleitoDirecaoCooope ||
                codCateg == (long)CategoriaTrabalhador.ContribuinteIndividualMembroConselhoTutelar ||
                codCateg == (long)CategoriaTrabalhador.Estagiario ||
                codCateg == (long)CategoriaTrabalhador.Bolsista ||
                codCateg == (long)CategoriaTrabalhador.MedicoResidente)
            {
                return true;
            }

            return false;
        }

        #region MÉTODOS PRIVADOS
        /// <summary>
        /// Wraps the single record in a new one-element list without changing it.
        /// </summary>
        private static List<object> ProcessarFerias(dynamic item)
        {
            var eventos = new List<object>();
            eventos.Add(item);

            return eventos;
        }
        #endregion
    }
}
