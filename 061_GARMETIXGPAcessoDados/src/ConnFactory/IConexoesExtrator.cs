/*
 * Exposes the extractor database connection as a read-only property.
 */
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public interface IConexoesExtrator
    {
        BancoExtrator BancoExtrator { get; }
    }
}
