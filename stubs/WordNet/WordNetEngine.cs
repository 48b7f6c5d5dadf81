// Stand-in for the maker's WordNet library (Syn.WordNet): reads a WordNet 3.0 database (its index.* and data.* files,
// as Debian's wordnet-base installs them) from disk. A word's senses are its index line's synset offsets, each read
// from the data file at that byte offset: the synset's words and its gloss.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using LAIR.Collections.Generic;

namespace Syn.WordNet
{
    /// <summary>One sense: the words that share it and its gloss (definition and example sentences, split by ';').</summary>
    public class SynSet
    {
        public SynSet(List<string> words, string gloss) { Words = words; Gloss = gloss; }
        public List<string> Words { get; }
        public string Gloss { get; }
    }

    public class WordNetEngine
    {
        public enum POS { Noun, Verb, Adjective, Adverb }

        private static readonly Dictionary<POS, string> suffix = new Dictionary<POS, string>
        {
            { POS.Noun, "noun" }, { POS.Verb, "verb" }, { POS.Adjective, "adj" }, { POS.Adverb, "adv" }
        };

        private readonly string directory;

        /// <summary>The database in the directory, read from disk on each lookup (here also when inMemory is asked for).</summary>
        public WordNetEngine(string directory, bool inMemory)
        {
            this.directory = directory;
        }

        /// <summary>Every sense of the word (nouns, verbs, adjectives, adverbs, most common first); null when it has none.</summary>
        public Set<SynSet> GetSynSets(string word)
        {
            var synSets = suffix.Keys.SelectMany(pos => Lookup(word, pos)).ToList();
            return synSets.Count == 0 ? null : new Set<SynSet>(synSets);
        }

        /// <summary>The word's most common sense of that part of speech; null when it has none.</summary>
        public SynSet GetMostCommonSynSet(string word, POS pos) => Lookup(word, pos).FirstOrDefault();

        private IEnumerable<SynSet> Lookup(string word, POS pos)
        {
            var lemma = word.Trim().ToLowerInvariant().Replace(' ', '_');
            // index line: lemma pos synset_cnt p_cnt [ptr_symbol...] sense_cnt tagsense_cnt synset_offset...
            var line = File.ReadLines(Path.Combine(directory, "index." + suffix[pos]))
                .FirstOrDefault(l => l.StartsWith(lemma + " ", StringComparison.Ordinal));
            if (line == null) return Enumerable.Empty<SynSet>();
            var fields = line.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            int count = int.Parse(fields[2]);
            return fields.Skip(fields.Length - count).Select(offset => Read(pos, long.Parse(offset))).ToList();
        }

        /// <summary>data line: offset lex_filenum ss_type w_cnt(hex) word lex_id... p_cnt pointers... | gloss</summary>
        private SynSet Read(POS pos, long offset)
        {
            string line;
            using (var stream = File.OpenRead(Path.Combine(directory, "data." + suffix[pos])))
            {
                stream.Seek(offset, SeekOrigin.Begin);
                line = new StreamReader(stream, Encoding.UTF8).ReadLine();
            }
            var bar = line.IndexOf(" | ", StringComparison.Ordinal);
            var fields = line.Substring(0, bar < 0 ? line.Length : bar).Split(' ');
            int count = Convert.ToInt32(fields[3], 16);
            // Adjective words may carry a marker such as "(a)"; it is not part of the word.
            var words = Enumerable.Range(0, count).Select(i => fields[4 + 2 * i].Split('(')[0]).ToList();
            return new SynSet(words, bar < 0 ? "" : line.Substring(bar + 3).Trim());
        }
    }
}
