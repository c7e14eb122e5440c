/*
 * Generic repository contract: Inserir returns the stored entity, while lookup and deletion key on
 * a Guid.
 */
using System;
using System.Linq;

namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface IRepositorio<T>
        where T: class
    {   
        void Atualizar(T entidade);        
        T Inserir(T entidade);        
        void Excluir(Guid id);
        T ObterPorId(Guid id);
        IQueryable<T> ObterTodos();
    }
}
