/*
 * Adds string and StringBuilder helpers: Substring overloads that pick a cut by a mode word and
 * return the source unchanged when the cut does not fit, a trim from the end, a check for any of
 * several substrings, a literal occurrence count, prepending to a StringBuilder, and
 * case-insensitive replacement of a prefix or suffix.
 */
using System;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace fenmeVex
{
    public static class StringExtensions
    {
        public static string Substring(this string source, int start, string type)
        {

            // Uses 999999 as the length, so "truncate" returns the source whole unless it has
            // at least 999999 plus start characters.
            return Substring(source, start, 999999, type);
        }

        public static string Substring(this string source, int start, int length, string type)
        {
            if (string.IsNullOrEmpty(source))
            {
                return source;

            }
            // A null, blank or "truncate" mode, in any letter case, takes the plain cut; any mode
            // other than "right" falls through and returns the source.
            if (string.IsNullOrWhiteSpace(type) || type.ToLower() == "truncate")
            {
                // The cut takes length characters from start only when they all fit. For
                // "abcdef" with start 2 and length 3, 6 >= 5, so it returns "cde".
                if (source.Length >= (start + length))
                {
                    return source.Substring(start, length);
                }
                else
                {
                    return source;
                }
            }
            else if (type.ToLower() == "right")
            {
                if (source.Length > length)
                {
                    // Here start counts back from the end: for "abcdef" with start 3 and length 2,
                    // 6 > 2, so the cut begins at 6 - 3 = 3 and returns "de".
                    return source.Substring(source.Length - start, length);
                }
                else
                {
                    // Length is at least the source length here, so the truncate mode from 0 gives
                    // back the whole source.
                    return source.Substring(0, length, "truncate");
                }
            }
            else
            {
                return source;
            }
        }


        public static string Substring(this string source, int trimFromEnd)
        {
            // Drops trimFromEnd characters from the end: "report.csv" with 4 gives "report".
            return source.Substring(0, source.Length - trimFromEnd);
        }


        public static bool Contains(this string source, params string[] find)
        {
            // True when any of the given strings occurs; an empty find list gives false.
            return find.Any(a => source.Contains(a));
        }



        public static int Count(this string source, string find)
        {
            // Regex.Escape makes find match literally, and matches do not overlap: "aaaa" with
            // "aa" counts 2.
            return new Regex(Regex.Escape(find)).Matches(source).Count;
        }

        public static StringBuilder AppendPre(this StringBuilder sb, string value)
        {
            // Inserting at index 0 puts the value before the existing text, and the same builder
            // comes back for chaining.
            return sb.Insert(0, value);
        }

        public static StringBuilder AppendPreLine(this StringBuilder sb, string value)
        {
            return sb.Insert(0, value + Environment.NewLine);
        }

        public static string EndsWithReplace(this string source, string find, string replace)
        {
            // The match ignores case under the current culture, since the culture is null:
            // "File.CSV" with find "csv" loses its last three characters and gets replace
            // appended.
            if (source.EndsWith(find, true, null))
            {
                return source.Substring(0, source.Length - find.Length) + replace;
            }
            return source;
        }

        public static string StartsWithReplace(this string source, string find, string replace)
        {
            if (source.StartsWith(find, true, null))
            {
                return replace + source.Substring(find.Length);
            }
            return source;
        }
    }
}
