
/*
 * Builds the S2300 termination block from dynamic input, copying only the termination date when it
 * is given.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioTermino PreencherTermino(dynamic infoTSVInicio)
        {
            var termino = new GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioTermino();
            // If the input, its termino member or dtTerm is null, an empty termino object is
            // returned rather than null.
            if (infoTSVInicio?.termino?.dtTerm != null)
            {
                termino.dtTerm = infoTSVInicio.termino.dtTerm;
            }
            return termino;
        }
    }
}
