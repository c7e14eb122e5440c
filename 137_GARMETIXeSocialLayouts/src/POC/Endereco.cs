/*
 * Serializable sample address holding the street and the number as strings.
 */
namespace GARMETIX.eSocial.Layouts.POC
{
    [System.Serializable]
    public class Endereco : IEndereco
    {
        public Endereco()
        {
        }

        public string Rua { get; set; }

        public string Numero { get; set; }
    }
}
