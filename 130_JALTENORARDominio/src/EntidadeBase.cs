/*
 * Abstract base giving each deriving entity a long, overridable ID.
 */
namespace JALTENOR.AR.Dominio
{
    public abstract class EntidadeBase
    {
        public virtual long ID
        {
            get;
            set;
        }
    }
}
