/*
 * Offers indexed iteration, or-joining of two predicates and a bitness check; the helpers share no
 * state.
 */
using System;
using System.Collections.Generic;

namespace IxviLin.Common.Visualisation3d.Core.Extensions;

/// <summary>
/// Small helpers the visualisation calls: indexed iteration, predicate joining, OS bitness.
/// </summary>
public static class CommonExtensions
{
    public static void Each<T>(this IEnumerable<T> source, Action<T, int> action)
    {
        var i = 0;
        foreach (var item in source)
        {
            action(item, i++);
        }
    }

    public static Predicate<T> Or<T>(this Predicate<T> first, Predicate<T> second)
    {
        return item => first(item) || second(item);
    }

    public static bool IsWin64BitOs(this OperatingSystem os)
    {
        // Ignores the os argument and reports the running machine's bitness, so every instance
        // gives the same answer.
        return Environment.Is64BitOperatingSystem;
    }
}
