using System;
using System.Collections.Generic;
using System.Globalization;

namespace Torravo.GP.PrestacaoContas.Utils.Container
{
    /// <summary>
    /// Settings of one generation run, filled by the calling program (connection string, state,
    /// file, folder, JSON parameters) and read by the state module's installer.
    /// </summary>
    public class ContainerGP : IContainerGP
    {
        private readonly Dictionary<string, object> _data = new Dictionary<string, object>();

        public IDictionary<string, object> Data
        {
            get { return _data; }
        }

        /// <summary>
        /// Setting a key again replaces its value.
        /// </summary>
        public void SetData(string key, object value)
        {
            _data[key] = value;
        }

        /// <summary>
        /// A missing key gives the type's default (null for a string). A value of another type is
        /// converted, e.g. the number 5 read as string gives "5".
        /// </summary>
        public T GetData<T>(string key)
        {
            object value;
            if (!_data.TryGetValue(key, out value) || value == null)
            {
                return default(T);
            }

            if (value is T)
            {
                return (T)value;
            }

            return (T)Convert.ChangeType(value, typeof(T), CultureInfo.InvariantCulture);
        }
    }
}
