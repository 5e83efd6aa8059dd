using System;

// This class provides certain string functions that are available in Visual Basic as equivalence.
public static class VBStrings {
    // Equivalent to VB.Net Right function, Return the higher bit of string x bytes
    public static string Right(string expression, int length) {
        // If the string is empty then return an empty string. 
        if (string.IsNullOrEmpty(expression)) {
            // Null and empty input both give an empty string, never null, unlike Mid and the
            // Replace overloads.
            return string.Empty;
        }

        // If the character count to be retrieved is larger than or equal to the length of the string then return the total string. 
        if (length >= expression.Length) {
            return expression;
        }

        // Retrieve the remaining characters specified by the COUNT parameter. 
        return expression.Substring(expression.Length - length);

    }


    // Equivalent to VB.Net Left function, Return the lower bit of string x bytes
    public static string Left(string expression, int length) {
        // If the string is empty then return an empty string. 
        if (string.IsNullOrEmpty(expression)) {
            return string.Empty;
        }

        // If the character count to be retrieved is larger than or equal to the length of the string then return the total string. 
        if (length >= expression.Length) {
            return expression;
        }

        // Retrieve the remaining characters specified by the COUNT parameter. 
        return expression.Substring(0, length);

    }


    // Equivalent to VB.Net Mid function, Starting from x, take y characters
    public static string Mid(string expression, int start, int length = 0) {
        // start is 1-based and must be at least 1. A zero length means the rest of the string, so
        // Mid("abcdef", 3) returns "cdef".
        if (expression is null) {
            return null;
        }

        // A start past the end gives an empty string. A start equal to the length gives the last
        // character.
        if (start > expression.Length) {
            return string.Empty;
        }

        if (length == 0) {
            return expression.Substring(start - 1);
        }

        // A span that runs past the end is clipped rather than thrown, so Mid("abc", 2, 5) returns
        // "bc".
        if (((start - 1) + length) > expression.Length) {
            return expression.Substring(start - 1);
        }

        return expression.Substring(start - 1, length);
    }

    // Replace specified substring in string
    public static string Replace(string expression, string oldValue, string newValue) {
        if (expression is null) {
            return null;
        }

        // A null oldValue or newValue returns the input unchanged instead of reaching
        // string.Replace.
        if (oldValue is null || newValue is null) {
            return expression;
        }

        return expression.Replace(oldValue, newValue);
    }

    // Replace specified substring in string
    public static string Replace(string expression, char oldChar, char newChar) {
        if (expression is null) {
            return null;
        }

        return expression.Replace(oldChar, newChar);
    }


}
