/*
 * Send state; the entity constructors shown start it at NaoEnviado.
 */
namespace JALTENOR.AR.Dominio
{
    public enum SituacaoEnvio
    {
        NaoEnviado = 1,
        Erro = 2,
        Enviado = 3
    }
}
