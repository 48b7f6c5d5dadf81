// Stand-in for the host engine (Syn.Engine): under Mono, SendKeys refuses a single character in braces, such as {(} or
// {{}, and sends Shift, Ctrl, Alt or Enter for {+}, {^}, {%} and {~}, where .NET sends the character itself. The host
// patches it so that a braced single character is sent as the character, as Mono sends a plain one (on X, the key it
// names unshifted: ":" arrives as ";"); the rest of the keys are parsed as before.
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Syn.Engine
{
    internal static class SendKeysBraces
    {
        private static readonly MethodInfo parse = typeof(SendKeys).GetMethod("Parse", BindingFlags.NonPublic | BindingFlags.Static, null, new[] { typeof(string) }, null);
        private static readonly MethodInfo addKey = typeof(SendKeys).GetMethod("AddKey", BindingFlags.NonPublic | BindingFlags.Static, null, new[] { typeof(char), typeof(int) }, null);

        public static void Install()
        {
            if (addKey != null) RuntimePatch.Prefix(parse, typeof(SendKeysBraces));
        }

        private static bool Prefix(string __0)
        {
            // The odd pieces are the braced characters, the even ones the keys between them.
            var pieces = Regex.Split(__0 ?? "", @"\{(.)\}");
            if (pieces.Length == 1) return true;
            for (int i = 0; i < pieces.Length; i++)
            {
                if (i % 2 == 1) addKey.Invoke(null, new object[] { pieces[i][0], 1 });
                else if (pieces[i] != "") parse.Invoke(null, new object[] { pieces[i] });
            }
            return false;
        }
    }
}
