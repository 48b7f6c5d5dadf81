// Stand-in for the host engine's utility library (Syn.Utility): the text helper that Systems calls.
using System.Collections.Generic;
using Syn.Engine;

namespace Syn.Utility
{
    public static partial class SynTextUtility
    {
        /// <summary>"a", "a and b", "a, b and c".</summary>
        public static string GetFormattedSentence(List<string> items) => SynText.GetFormattedSentence(items);
    }
}
