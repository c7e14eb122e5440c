/*
 * Page orientation choice, portrait or landscape, with explicit numeric values.
 */
namespace GeradorStimulsoft.Estilos.Enuns
{
    public enum Orientacao
    {
        Retrato = 0,
        Paisagem = 1
    }
}
