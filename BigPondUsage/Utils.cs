/*
 * Static string helpers. escape percent-encodes characters that are meaningful in a URL.
 * substringArray collects each piece of text lying between a start marker and an end marker, and
 * substring returns the first piece. substringArray always returns at least one element, so
 * substring can index it without a check.
 */
namespace BigPondUsage
{
    internal class Utils
    {
        /// <summary>
        /// Private, so the class is never instantiated and all members are used statically.
        /// </summary>
        private Utils()
        {
        }
    /// <summary>
    /// Percent-escapes the characters that carry meaning in a URL or form value. Null is returned
    /// unchanged. For example, "a:b" becomes "a%3Ab", "a+b c" becomes "a%2Bb%20c", and "%3A" becomes "%253A".
    /// </summary>
    public static string escape(string str)
    {
        if (str != null)
        {
            // This needs to be fist otherwise it breaks the escaping below.
            str = str.Replace("%", "%25");
            str = str.Replace(":", "%3A");
            str = str.Replace("/", "%2F");
            str = str.Replace("?", "%3F");
            str = str.Replace("=", "%3D");
            str = str.Replace("&", "%26");
            str = str.Replace("@", "%40");
            str = str.Replace("+", "%2B");
            str = str.Replace(" ", "%20");
            str = str.Replace("#", "%23");
        }

        return str;
    }

    /// <summary>
    /// Yields "" when nothing matches or extraction fails.
    /// </summary>
    public static string substring(string text, string start, string end)
    {
        return substringArray(text, start, end)[0];
    }

    public static System.Collections.ObjectModel.Collection<string> substringArray(string text, string start, string end)
    {
        // These lengths are read before the try block, so start and end must be non-null.
        int startLength = start.Length;
        int endLength = end.Length;
        var substrings = new System.Collections.ObjectModel.Collection<string>();
        int beginSubStr = 0;
        int endSubStr = 0;
        try
        {
            if (string.IsNullOrEmpty(end))
            {
                // With an empty end, this takes everything after the first start, or adds nothing
                // if start is absent.
                if (text.IndexOf(start, System.StringComparison.CurrentCulture) != -1)
                {
                    substrings.Add(text.Substring(text.IndexOf(start, System.StringComparison.CurrentCulture) + startLength, text.Length - (text.IndexOf(start, System.StringComparison.CurrentCulture) + startLength)));
                }
            }
            else if (string.IsNullOrEmpty(start))
            {
                // With an empty start, this takes the text before the first end; a missing end
                // makes the length -1, and the resulting exception is caught below.
                substrings.Add(text.Substring(0, text.IndexOf(end, System.StringComparison.CurrentCulture)));
            }
            else
            {
                // Example: "<b>1</b><b>2</b>" with "<b>" and "</b>" finds "1" and then "2",
                // resuming at index 8. A start with no later end is skipped.
                while ((beginSubStr = text.IndexOf(start, beginSubStr, System.StringComparison.CurrentCulture)) != -1)
                {
                    beginSubStr += startLength;
                    if ((endSubStr = text.IndexOf(end, beginSubStr, System.StringComparison.CurrentCulture)) != -1)
                    {
                        substrings.Add(text.Substring(beginSubStr, endSubStr - beginSubStr));
                        beginSubStr = endSubStr + endLength;
                    }
                }
            }
        }
        catch (System.ArgumentOutOfRangeException)
        {
        }
        catch (System.NullReferenceException)
        {
        }
        finally
        {
            // An empty element is added here, so "no match" and "an empty match" both read as "".
            if (substrings.Count <= 0)
            {
                substrings.Add("");
            }
        }

        return substrings;
    }
}
}
