/*
 * Converts LayerType members to space-separated display names and back.
 */
using System;
using System.Text.RegularExpressions;
using IxviLin.Common.Core.Extensions;

namespace IxviLin.Common.Visualisation3d.Core.Enums
{
    public static class LayerTypeExtensions
    {
        public static string ToFriendlyName(this LayerType layer)
        {
            // Splits before each capital letter except the first, so a member named FooBar becomes
            // "Foo Bar".
            return string.Join(" ", Regex.Split(layer.ToString(), @"(?<!^)(?=[A-Z])"));
        }

        public static LayerType FromFriendlyNanme(this string friendlyName)
        {
            // Removes all whitespace and parses the result, which reverses ToFriendlyName; an
            // unknown name makes Enum.Parse throw.
            return (LayerType) Enum.Parse(typeof (LayerType), string.Join("", friendlyName.Split()));
        }
    }
}
