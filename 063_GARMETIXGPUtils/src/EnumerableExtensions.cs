using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.GP.Utils
{
    public static class EnumerableExtensions
    {
        /// <summary>
        /// Each item with its position from 0 (Item1 the item, Item2 the index).
        /// </summary>
        public static IEnumerable<Tuple<T, int>> WithIndex<T>(this IEnumerable<T> itens)
        {
            return itens.Select((item, indice) => Tuple.Create(item, indice));
        }
    }
}
