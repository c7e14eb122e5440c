/*
 * Assembles the chain of layout handlers used to generate events and returns its first link. The
 * handlers are joined with fluent SetNext calls that start at the S1000 handler, with one handler
 * per event type, and the sequence ends with the S2405 handler. The S2399 handler is the only one
 * built from a Versao02_05_00 class; the others use VersaoS1_00_00 or VersaoS1_00.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public static class ChainGeracaoLayoutFactory
    {
        public static HandlerLayoutBase BuildChain()
        {
            HandlerLayoutBase S1000Handler = new S1000.VersaoS1_00_00_Handler();
            // Each SetNext is called on the value the previous call returned, so a new handler is
            // added by inserting another call at its place in this sequence.
            S1000Handler.SetNext(new SRemoverEmpregador.VersaoS1_00_Handler())
                                .SetNext(new S1005.VersaoS1_00_00_Handler())
                                .SetNext(new S1010.VersaoS1_00_00_Handler())
                                .SetNext(new S1070.VersaoS1_00_00_Handler())
                                .SetNext(new S1020.VersaoS1_00_00_Handler())
                                .SetNext(new S2200.VersaoS1_00_00_Handler())
                                .SetNext(new S2205.VersaoS1_00_00_Handler())
                                .SetNext(new S2206.VersaoS1_00_00_Handler())
                                .SetNext(new S2230.VersaoS1_00_00_Handler())
                                .SetNext(new S2231.VersaoS1_00_00_Handler())
                                .SetNext(new S2298.VersaoS1_00_00_Handler())
                                .SetNext(new S2299.VersaoS1_00_00_Handler())
                                .SetNext(new S2399.Versao02_05_00_Handler())
                                .SetNext(new S2300.VersaoS1_00_00_Handler())
                                .SetNext(new S2306.VersaoS1_00_00_Handler())
                                .SetNext(new S3000.VersaoS1_00_00_Handler())
                                .SetNext(new S2400.VersaoS1_00_00_Handler())
                                .SetNext(new S2405.VersaoS1_00_00_Handler())
                                ;
            // Only the head is returned; the other handlers are held only through the links set
            // above.
            return S1000Handler;
        }

    }
}
