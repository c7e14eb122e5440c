/*
 * Values 0-3 and 9 each fit Inscricao's one-digit Tipo field.
 */
namespace GARMETIX.Febraban.Enums
{
    public enum TipoInscricao
    {
        Isento = 0,
        Cpf = 1,
        CgcCnpj = 2,
        PisPasep = 3,
        Outros = 9
    }
}
