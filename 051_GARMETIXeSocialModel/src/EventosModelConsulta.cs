/*
 * Builds a query payload from identifier strings: MontarListaConsulta wraps each string in an
 * EventosModelConsulta and adds it to the eventos list of a new EventosModelListaConsulta.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Model
{
    public class EventosModelConsulta
    {
        public string idEsocial { get; set; }

        public EventosModelConsulta(string idEventoEsocial)
        {
            idEsocial = idEventoEsocial;
        }
    }

    public class EventosModelListaConsulta
    {
        public List<EventosModelConsulta> eventos { get; set; }
        
        public static EventosModelListaConsulta MontarListaConsulta(List<string> lstIDs_ESocial)
        {
            EventosModelListaConsulta retorno = new EventosModelListaConsulta();
            
            retorno.eventos = new List<EventosModelConsulta>();

            // Input order is kept, and duplicates and null strings are copied as they are. An
            // empty list gives an empty eventos list, while a null list makes foreach throw
            // NullReferenceException.
            foreach (var idESocial in lstIDs_ESocial)
            {
                retorno.eventos.Add(new EventosModelConsulta(idESocial));
            }

            return retorno;
        }
    }
}
