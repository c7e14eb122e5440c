/*
 * Carries an employer registration type and number, set by the constructor and writable
 * afterwards.
 */
namespace GARMETIX.eSocial.Model
{
    public class EventoExclusaoEmpregador
    {
        public EventoExclusaoEmpregador(int pTpInsc, string pNrInsc)
        {
            tpInsc = pTpInsc;
            nrInsc = pNrInsc;
        }

        public int tpInsc  { get; set; }
        public string nrInsc { get; set; }
    }
}
