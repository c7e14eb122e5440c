/*
 * Two properties, nrInsc and tpInsc, cased differently from IChaveEvento's TpInsc and NrInsc.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITEmpregador
    {
        string nrInsc { get; set; }

        int tpInsc { get; set; }
    }
}
