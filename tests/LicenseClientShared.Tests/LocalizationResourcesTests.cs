/*
 * Uses reflection to check that every public static string property of the localization resource
 * class resolves to a non-empty message under the invariant culture. It pins the count at 63, so
 * adding or removing a message fails the test.
 */
using System.Globalization;
using System.Linq;
using System.Reflection;
using MelreRix.Windows.License.Client.Shared;
using Xunit;

namespace LicenseClientShared.Tests {
    public class LocalizationResourcesTests {
        [Fact]
        public void EveryMessageResolves() {
            DzLicenseClientLocalizationResources.Culture = CultureInfo.InvariantCulture;
            PropertyInfo[] messages = typeof(DzLicenseClientLocalizationResources)
                .GetProperties(BindingFlags.Public | BindingFlags.Static)
                .Where(p => p.PropertyType == typeof(string)).ToArray();

            Assert.Equal(63, messages.Length);
            foreach (PropertyInfo message in messages) {
                Assert.False(string.IsNullOrEmpty((string)message.GetValue(null)), message.Name);
            }
            // The invariant lookup falls back to the neutral resources, which hold Korean text
            // with a {0} placeholder.
            Assert.Equal("{0}일 평가판", DzLicenseClientLocalizationResources.EvaluationDays);
        }
    }
}
