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
    }
}
