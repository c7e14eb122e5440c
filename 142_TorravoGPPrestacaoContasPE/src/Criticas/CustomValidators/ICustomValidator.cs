/*
 * Declares a contract whose implementers carry a readable, writable Tutorial text.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators
{
    public interface ICustomValidator
    {
        string Tutorial { get; set; }
    }
}
