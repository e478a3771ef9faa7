/*
 * Right-to-left display helpers. One reverses the word order of a string while keeping the spacing
 * runs; the others map the current UI culture, or a named culture, to the Windows Forms
 * RightToLeft value.
 */
using System;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Foundation
{
    public static class LocalizationUtils
    {
        /// <summary>
        /// Each match is a run of whitespace (group 1) followed by a run of non-whitespace (group
        /// 2). The pattern can also match empty text, for example at the end of the input.
        /// </summary>
        private static readonly Regex WordReverser = new Regex(@"(\s*)([^\s]*)", RegexOptions.Compiled);

        public static string ReverseWords(string input)
        {
            if (string.IsNullOrEmpty(input))
            {
                return input;
            }

            var matches = WordReverser.Matches(input);

            var stringBuilder = new StringBuilder();

            // Matches are walked from last to first, appending group 2 and then group 1 of each.
            // Example: "a b" yields the matches "a" and " b", so the output is "b", then a space,
            // then "a", giving "b a".
            for (int matchNumber = matches.Count - 1; matchNumber >= 0; matchNumber--)
            {
                stringBuilder.Append(GetWordFromMatch(matches[matchNumber]));
                stringBuilder.Append(GetWhiteSpaceFromMatch(matches[matchNumber]));
            }

            return stringBuilder.ToString();
        }

        private static string GetWordFromMatch(Match match)
        {
            // Returns group 2, the non-whitespace run of the match.
            return match.Groups[2].Value;
        }

        private static string GetWhiteSpaceFromMatch(Match match)
        {
            // Returns group 1, the leading whitespace run of the match.
            return match.Groups[1].Value;
        }

        public static RightToLeft CurrentCultureRightToLeft()
        {
            return RightToLeftFromBool(System.Threading.Thread.CurrentThread.CurrentUICulture.TextInfo.IsRightToLeft);
        }

        public static RightToLeft IsRightToLeft(string language)
        {
            var cultures = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.AllCultures);
            // Culture names are compared exactly and case-sensitively, for example "ar-SA". An
            // unknown or differently cased code reaches the ArgumentException below.
            var cultureInfo = cultures.SingleOrDefault(cultur => cultur.Name.Equals(language));
            if (cultureInfo != null)
            {
                return RightToLeftFromBool(cultureInfo.TextInfo.IsRightToLeft);
            }

            throw new ArgumentException("Culture not found for supplied language code.", "language");
        }

        private static RightToLeft RightToLeftFromBool(bool isRightToLeft)
        {
            if (!isRightToLeft)
            {
                return RightToLeft.No;
            }

            return RightToLeft.Yes;
        }
    }
}
