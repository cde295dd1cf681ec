/*
 * Matches a string to an EndType member by prefix after capitalising its first letter.
 */
using System;
using System.Linq;
using IxviLin.Common.Visualisation3d.Core.Extensions;

namespace IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions
{
    public static class EndTypeExtensions
    {
        public static EndType ParseEndType(this string value)
        {
            // A prefix is enough. When several member names match, the first in declaration order
            // wins, and no match makes First throw InvalidOperationException.
            var stringType = typeof(EndType).GetEnumNames().First(t => t.StartsWith(value.CapitalizeFirstLetter()));
            return (EndType)Enum.Parse(typeof(EndType), stringType);
        }

        public static bool IsEndType(this string value)
        {
            // Applies the same prefix test as ParseEndType but returns false where that method
            // would throw.
            return typeof(EndType).GetEnumNames().FirstOrDefault(t => t.StartsWith(value.CapitalizeFirstLetter())) != null;
        }
    }
}
