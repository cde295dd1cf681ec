/*
 * Reports whether a type declares a public property with the given name, using reflection.
 */
using System;
using System.Reflection;

namespace IxviLin.Common.Core.Extensions
{
    public static class TypeExtensions
    {
        public static bool HasProperty(this Type obj, string propertyName)
        {
            return obj.GetProperty(propertyName) != null;
        }
    }
}
