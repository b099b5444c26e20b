/*
 * Pins the ParameterCollection text format: comma-separated key=value pieces with percent-escaped
 * commas and equals signs. It also covers how malformed pieces are dropped, SetValue's
 * update-or-append rule, and the first-wins ParameterDictionary with its behaviour on a miss.
 */
using MelreRix.Windows.License.Client.Shared;
using Xunit;

namespace LicenseClientShared.Tests {
    public class ParameterCollectionTests {
        [Fact]
        public void ParsesAndWritesEscapedParameterString() {
            // GetValue decodes the value x%2Cy to x,y, while ParameterString writes the escaped
            // text back unchanged.
            var parameters = new ParameterCollection { ParameterString = "a=1, b=x%2Cy" };

            Assert.Equal("1", parameters.GetValue("a", "none"));
            Assert.Equal("x,y", parameters.GetValue("b", "none"));
            Assert.Equal("none", parameters.GetValue("c", "none"));
            Assert.Equal("a=1, b=x%2Cy", parameters.ParameterString);
        }

        [Fact]
        public void ParseKeepsLoneValueAsDefaultAndDropsMalformedPieces() {
            var parameters = new ParameterCollection { ParameterString = "solo" };
            // A single piece with no '=' is kept as the value of the key "default".
            Assert.Equal("solo", parameters.GetValue("default", ""));

            // Only c=3 survives: the bare "a", the double-equals "b=1=2" and the empty trailing
            // piece are all discarded.
            parameters.ParameterString = "a, b=1=2, c=3,";
            Assert.Single(parameters);
            Assert.Equal("3", parameters.GetValue("c", ""));
            Assert.Equal("", new ParameterCollection().ParameterString);
        }

        [Fact]
        public void SetValueUpdatesFirstMatchOrAdds() {
            var parameters = new ParameterCollection { ParameterString = "a=1, a=2" };
            // Only the first "a" is replaced, and its '=' is written as %3D; "B" is absent, so it
            // is appended at the end.
            parameters.SetValue("a", "x=y");
            parameters.SetValue("B", "3");

            // Key matching is case-sensitive.
            Assert.True(parameters.Contains("B"));
            Assert.False(parameters.Contains("b"));
            Assert.Equal("a=x%3Dy, a=2, B=3", parameters.ParameterString);
        }

        [Fact]
        public void DictionaryKeepsFirstDuplicateAndReportsMisses() {
            // The duplicate a=2 is dropped, leaving two keys with a bound to 1.
            ParameterDictionary dict = new ParameterCollection { ParameterString = "a=1, a=2, b=3" }.ToParameterDictionary();
            Assert.Equal(2, dict.Count);
            Assert.Equal("1", dict.GetValue("a"));
            Assert.Equal("", dict.GetValue("z"));
            Assert.Null(dict.GetParameter("z"));
            Assert.Equal("3", dict.GetParameter("b").Value);

            Parameter found = null;
            Assert.True(dict.TryGetParameter("b", ref found));
            Assert.Equal("3", found.Value);
            Parameter kept = new Parameter("k", "v");
            // On a miss the ref argument is left as it was, and AssignParameterValue below behaves
            // the same way.
            Assert.False(dict.TryGetParameter("z", ref kept));
            Assert.Equal("v", kept.Value);

            string target = "old";
            Assert.False(dict.AssignParameterValue(ref target, "z"));
            Assert.Equal("old", target);
            Assert.True(dict.AssignParameterValue(ref target, "a"));
            Assert.Equal("1", target);
        }
    }
}
