/*
 * Wraps one event identifier, passed to the constructor, in the idSocial property.
 */
namespace GARMETIX.eSocial.Model
{
    public class EventoExclusaoModel
    {  
        public EventoExclusaoModel(string idEvento)
        {
            this.idSocial = idEvento;
        }

        public string idSocial { get; set; }
    }
}
