/*
 * Adds a generic Between check that compares a value with two bounds using the default comparer
 * for its type, inclusive unless told otherwise.
 */
using System.Collections.Generic;

namespace fenmeVex
{
    public static class Extensions
    {
        public static bool Between<T>(this T item, T start, T end)
        {
            return Between(item, start, end, true);
        }

        public static bool Between<T>(this T item, T start, T end, bool inclusive)
        {
            // Exclusive form: with bounds 1 and 5, the value 5 fails here but passes the inclusive
            // test below.
            if (!inclusive)
                return Comparer<T>.Default.Compare(item, start) > 0
                       && Comparer<T>.Default.Compare(item, end) < 0;

            return Comparer<T>.Default.Compare(item, start) >= 0
                   && Comparer<T>.Default.Compare(item, end) <= 0;
        }
    }

}
