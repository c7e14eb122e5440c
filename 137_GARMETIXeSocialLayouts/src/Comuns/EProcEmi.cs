namespace GARMETIX.eSocial.Layouts.Comuns
{
    /// <summary>
    /// The event's emitter (procEmi) in the events' headers: 1, the employer's own application.
    /// </summary>
    public enum EProcEmi
    {
        Um = 1
    }
}
