/*
 * Holds a message string and a boolean flag as a plain data holder.
 */
namespace GARMETIX.eSocial.Layouts
{
    public class CamposCritica : ICamposCritica
    {
        public string Mensagem { get; set; }
        public bool EhImpeditiva { get; set; }
    }
}
