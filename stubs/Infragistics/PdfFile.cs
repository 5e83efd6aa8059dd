// Shared by the Infragistics and TXTextControl stand-ins (linked into both): PDF text strings and the file written from its objects, numbered from 1.
using System.Collections.Generic;
using System.IO;
using System.Text;

internal static class PdfFile
{
    /// <summary>The text as a PDF string: Latin-1, brackets and backslashes escaped.</summary>
    internal static string Text(string s)
    {
        var sb = new StringBuilder("(");
        foreach (char c in s)
        {
            if (c == '(' || c == ')' || c == '\\') sb.Append('\\').Append(c);
            else if (c < 32) sb.Append(' ');
            else if (c > 255) sb.Append('?');
            else if (c > 126) sb.Append('\\').Append(System.Convert.ToString(c, 8).PadLeft(3, '0'));
            else sb.Append(c);
        }
        return sb.Append(')').ToString();
    }

    internal static byte[] Write(List<string> objs)
    {
        var enc = Encoding.GetEncoding(28591);
        var ms = new MemoryStream();
        void Write(string s) { var b = enc.GetBytes(s); ms.Write(b, 0, b.Length); }
        Write("%PDF-1.4\n");
        var offsets = new List<long>();
        for (int i = 0; i < objs.Count; i++) { offsets.Add(ms.Position); Write((i + 1) + " 0 obj\n" + objs[i] + "\nendobj\n"); }
        long xref = ms.Position;
        Write("xref\n0 " + (objs.Count + 1) + "\n0000000000 65535 f \n");
        foreach (var o in offsets) Write(o.ToString("D10") + " 00000 n \n");
        Write("trailer\n<< /Size " + (objs.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
        return ms.ToArray();
    }
}
