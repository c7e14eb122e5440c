/*
 * Entity with one private origin string and a parameterless constructor.
 */
namespace GeradorStimulsoft.Dominio.Entidades
{
    public class Campo
    {
        private string Origem { get; set; }

        public Campo() { }
    }
}
