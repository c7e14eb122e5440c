/*
 * Holds a branch code and that branch's registration number.
 */
namespace GARMETIX.eSocial.Model
{
    public class Filial
    {
        public int CdFilial { get; set; }

        public string NrInscFilial { get; set; }
    }
}
