/*
 * A plain holder of two settable strings, with no logic.
 */
namespace GARMETIX.eSocial.Extrator.BLL
{
    class CbObjeto
    {
        public string itemBanco { get; set; }
        public string itemDisplay { get; set; }
    }
}
