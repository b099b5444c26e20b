/*
 * Exercises the server-result and request entities: building from a success flag, message and
 * code, copying from an APIQueryResult, and XML round trips through ToXml and the static FromXml.
 * On success the message is parsed into Parameters; on failure it stays only in ResultMessage.
 */
using MelreRix.Windows.License.Client.Shared.Entity;
using Xunit;

namespace LicenseClientShared.Tests {
    public class EntityTests {
        [Fact]
        public void ServerCommandResultParsesMessageOnlyOnSuccess() {
            // The third argument becomes ResultCode, and the message "user=kim, days=30" is split
            // into key=value pairs.
            var ok = new ExecuteServerCommandResult(true, "user=kim, days=30", 7);
            Assert.Equal("30", ok.Parameters.GetValue("days", ""));
            Assert.Equal(7, ok.ResultCode);

            // With a false flag the message is not parsed, so Parameters is empty while
            // ResultMessage keeps the raw text.
            var failed = new ExecuteServerCommandResult(false, "user=kim");
            Assert.Empty(failed.Parameters);
            Assert.Equal("user=kim", failed.ResultMessage);

            var copied = new ExecuteServerCommandResult(new APIQueryResult(true, "a=1", 3));
            Assert.Equal("1", copied.Parameters.GetValue("a", ""));
            Assert.Equal(3, copied.ResultCode);
        }

        [Fact]
        public void ServerCommandResultRoundTripsThroughXml() {
            var original = new ExecuteServerCommandResult(true, "user=kim, days=30", 7);

            // FromXml has to rebuild Parameters from the serialized form, so ParameterString comes
            // back identical.
            ExecuteServerCommandResult back = ExecuteServerCommandResult.FromXml(original.ToXml());

            Assert.True(back.Result);
            Assert.Equal(7, back.ResultCode);
            Assert.Equal("user=kim, days=30", back.Parameters.ParameterString);
        }

        [Fact]
        public void RequestDataRoundTripsAndParsesExtensionData() {
            var request = new LicenseRequestData { UserID = "kim", ExtensionData = "seat=2, os=win" };
            LicenseRequestData back = LicenseRequestData.FromXml(request.ToXml());
            Assert.Equal("kim", back.UserID);
            // LocaleID is never set here, so 1042 is the type's default surviving the round trip.
            Assert.Equal(1042, back.LocaleID);
            Assert.Equal("2", back.GetExtensionDataParams().GetValue("seat", ""));

            Assert.Empty(new LicenseRequestData { ExtensionData = null }.GetExtensionDataParams());

            // CommandData holds XML-special characters to check that escaping survives the round
            // trip; UserID is written as an attribute named usrid.
            var command = new ServerCommandData { UserID = "kim", CommandName = "activate", CommandData = "<x>&" };
            string xml = command.ToXml();
            Assert.Contains("usrid=\"kim\"", xml);
            Assert.Equal("<x>&", ServerCommandData.FromXml(xml).CommandData);

            APIQueryResult result = APIQueryResult.FromXml(new APIQueryResult(false, "denied", -2).ToXml());
            Assert.False(result.Result);
            Assert.Equal(-2, result.ResultCode);
            Assert.Equal("denied", result.ResultMessage);
        }
    }
}
