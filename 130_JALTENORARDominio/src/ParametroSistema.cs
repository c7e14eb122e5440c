/*
 * One system setting: a string key and value under a short group number.
 */
namespace JALTENOR.AR.Dominio
{
    public class ParametroSistema: EntidadeBase
    {
        public virtual short Grupo { get; set; }

        public virtual string Chave { get; set; }

        public virtual string Valor { get; set; }
    }
}
