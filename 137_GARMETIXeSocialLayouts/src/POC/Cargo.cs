/*
 * Serializable sample record of a position: a numeric id and a name.
 */
namespace GARMETIX.eSocial.Layouts.POC
{
    [System.Serializable]
    public class Cargo : ICargo
    {
        public Cargo()
        {
        }

        public int IdCargo { get; set; }
        public string NomeCargo { get; set; }
    }
}
