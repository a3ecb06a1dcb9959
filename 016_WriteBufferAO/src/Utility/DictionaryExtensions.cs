using System.Collections.Generic;

namespace WriteBufferAO.Utility
{
    public static class DictionaryExtensions
    {
        /// <summary>
        /// Adds the key, or replaces the value of a key already present.
        /// </summary>
        public static void AddOrUpdate<TKey, TValue>(this IDictionary<TKey, TValue> map, TKey key, TValue value)
        {
            map[key] = value;
        }
    }
}
