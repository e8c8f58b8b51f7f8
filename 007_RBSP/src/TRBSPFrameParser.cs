/*
 * Classifies raw frame strings with two regexes. A list item is '#', digits and then a comma. A
 * regular frame captures the text between '#' and the first comma as "command". List items also
 * match the regular pattern, so RBSPFrame.GetFrameType checks IsListItem first.
 */
using System.Net.Sockets;
using System.Reflection.Emit;
using System.Text.RegularExpressions;

namespace RBSP
{
    internal static class TRBSPFrameParser
    {
        #region Private Fields

        private static Regex listItemRegex =
            new Regex(@"^#[\d]+,.*$");

        private static Regex regularFrameRegex =
            new Regex(@"^#(?<command>([^,]+)),.*$");

        #endregion Private Fields

        #region Public Methods

        public static Match GetMatchs(string s)
        {
            return regularFrameRegex.Match(s);
        }

        public static bool IsListItem(string s)
        {
            return listItemRegex.IsMatch(s);
        }

        #endregion Public Methods
    }
}
