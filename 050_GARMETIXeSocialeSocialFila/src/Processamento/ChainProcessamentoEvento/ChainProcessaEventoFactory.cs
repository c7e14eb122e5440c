/*
 * Builds the single event-processing chain for queued events and returns its head. Table-event
 * handlers come first, then the non-periodic worker events, then the periodic ones, and each group
 * opens with its own validation handler.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersPeriodicos;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento
{
    public static class ChainProcessaEventoFactory
    {
        public static HandlerBase BuildChain()
        {
            // HandlerIgnorarEnvio is the head, so every event reaches it before any validation or
            // event-specific handler.
            HandlerIgnorarEnvio cadeia = new HandlerIgnorarEnvio();

            // Handlers are linked in the order written. HandlerAlteracaoNormal sits before
            // HandlerAlteracaoParaInclusao, and the two split table alterations on whether
            // iniValid changed.
            cadeia
                .SetNext(new HandlerValidarProcessamentoTabelas())
                .SetNext(new HandlerInclusaoNormal())
                .SetNext(new HandlerInclusaoParaAlteracao())
                .SetNext(new HandlerAlteracaoNormal())
                .SetNext(new HandlerAlteracaoParaInclusao())
                .SetNext(new HandlerExclusaoNormal())

                .SetNext(new HandlerValidarProcessamentoNaoPeriodico())
                .SetNext(new HandlerS2200())
                .SetNext(new HandlerS2205())
                .SetNext(new HandlerS2206())
                .SetNext(new HandlerS2230())
                .SetNext(new HandlerS2298())
                .SetNext(new HandlerS2299())
                .SetNext(new HandlerS2300())
                .SetNext(new HandlerS2306())
                .SetNext(new HandlerS2400())
                .SetNext(new HandlerS2405())
                .SetNext(new HandlerS2231())

                .SetNext(new HandlerValidarProcessamentoPeriodico())
                .SetNext(new HandlerS3000());

            return cadeia;
        }
    }
}
