using System.Collections.Generic;
using System.Dynamic;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// The dynamic object in which the GP DAOs build an event's data, group by group, for the
    /// layout handlers. Unlike ExpandoObject, reading a member that was never set gives null, so
    /// the handlers test optional groups and fields (`dados.grupo?.campo != null`) without
    /// throwing.
    /// </summary>
    public class ExpandoCustom : DynamicObject
    {
        private readonly Dictionary<string, object> membros = new Dictionary<string, object>();

        public override bool TryGetMember(GetMemberBinder binder, out object result)
        {
            membros.TryGetValue(binder.Name, out result);
            return true;
        }

        public override bool TrySetMember(SetMemberBinder binder, object value)
        {
            membros[binder.Name] = value;
            return true;
        }

        public override IEnumerable<string> GetDynamicMemberNames()
        {
            return membros.Keys;
        }

        /// <summary>
        /// A copy of the object in which the groups it holds (other ExpandoCustom objects and
        /// lists) are copied too, so that changing the copy leaves the original as it was.
        /// </summary>
        public ExpandoCustom Clonar()
        {
            var copia = new ExpandoCustom();
            foreach (var membro in membros)
                copia.membros[membro.Key] = ClonarValor(membro.Value);
            return copia;
        }

        internal static object ClonarValor(object valor)
        {
            var expando = valor as ExpandoCustom;
            if (expando != null)
                return expando.Clonar();
            var lista = valor as System.Collections.IList;
            if (lista != null && !(valor is System.Array))
            {
                var copia = new List<object>();
                foreach (var item in lista)
                    copia.Add(ClonarValor(item));
                return copia;
            }
            return valor;
        }
    }
}
