/*
 * Contract exposing one parameterless boolean query, ObterAlgo, for data-access classes to
 * implement.
 */
namespace GARMETIX.eSocial.DAL.GP
{
    public interface IDAOTeste
    {
        bool ObterAlgo();
    }
}
