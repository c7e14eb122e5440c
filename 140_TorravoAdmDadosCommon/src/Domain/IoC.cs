/*
 * Keeps one process-wide container that maps a requested type to a concrete type and can cache the
 * instances it creates. Register fills the map, Get builds a fresh object through the concrete
 * type's parameterless constructor, GetFromList reuses a cached object or builds and caches one,
 * and Clear empties both the map and the cache.
 */
using System;
using System.Collections.Generic;

namespace Torravo.AdmDados.Common.Domain
{
    internal sealed class Ioc
    {
        private static Ioc s_container;

        /// <summary>
        /// The container is created on first access; assigning null makes the next access create a
        /// new, empty one.
        /// </summary>
        public static Ioc Container
        {
            get
            {
                if (s_container == null)
                {
                    s_container = new Ioc();
                }

                return s_container;
            }

            set
            {
                s_container = value;
            }
        }

        /// <summary>
        /// The first registration for a key wins; a later call for the same key returns without
        /// replacing the mapping.
        /// </summary>
        public static void Register<TypeInterface, RealType>()
        {
            foreach (KeyValuePair<Type, Type> item in Container._types)
            {
                if (item.Key.Equals(typeof(TypeInterface)))
                {
                    return;
                }
            }

            Container._types.Add(typeof(TypeInterface), typeof(RealType));
        }

        /// <summary>
        /// Returns a new instance on every call, or default(M) when M was never registered.
        /// </summary>
        public static M Get<M>()
        {
            foreach (KeyValuePair<Type, Type> item in Container._types)
            {
                if (item.Key.Equals(typeof(M)))
                {
                    return (M)Activator.CreateInstance(item.Value);
                }
            }

            return default(M);
        }

        /// <summary>
        /// Matches the first cached object that is an M, which includes subtypes and other
        /// implementers; otherwise it builds one with Get and adds it to the cache.
        /// </summary>
        public static M GetFromList<M>()
        {
            foreach (var obj in Container._objects)
            {
                if (obj is M)
                {
                    return (M)obj;
                }
            }

            M newObj = Get<M>();

            Container._objects.Add(newObj);

            return newObj;
        }

        public static void Clear()
        {
            Container._objects.Clear();
            Container._types.Clear();
        }

        List<Object> _objects = new List<Object>();

        Dictionary<Type, Type> _types = new Dictionary<Type, Type>();

        private Ioc()
        {
        }

    }
}
