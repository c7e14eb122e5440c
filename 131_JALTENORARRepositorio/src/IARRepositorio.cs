using System;

namespace JALTENOR.AR.Repositorio
{
    /// <summary>
    /// What the application layer holds of a repository: save or update one entity, roll back
    /// and close, and dispose (which commits an open transaction and flushes the session).
    /// </summary>
    public interface IARRepositorio<T> : IDisposable where T : class
    {
        void AtualizarOuSalvar(T entidade);

        void CancelarTransacao();
    }
}
