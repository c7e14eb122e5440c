/*
 * Declares tmpResid and condIng as signed bytes, which limits them to -128 through 127.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITtrabImig
    {
        sbyte tmpResid { get; set; }
        sbyte condIng { get; set; }
    }
}
