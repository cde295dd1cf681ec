/*
 * Adds the key with its value, or overwrites the value when the key already exists.
 */
using System.Collections.Generic;

namespace IxviLin.Common.Core.Extensions
{
    public static class DictionaryExtensions
    {
        /// <summary>
        /// A null key throws, as with the dictionary's own indexer and Add.
        /// </summary>
        public static void UpdateOrAdd<TKey, TVal>(this Dictionary<TKey, TVal> dict, TKey key, TVal value)
        {
            if (dict.ContainsKey(key))
            {
                dict[key] = value; 
            }
            else
            {
                dict.Add(key, value);
            }
        }
    }
}
