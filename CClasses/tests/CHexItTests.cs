using CClasses;
using Xunit;

namespace CClasses.Tests
{
    public class CHexItTests
    {
        // The secret-data response that the web service and the console hand out: the secret data
        // RC4-encrypted with the shared key, as lower-case hex. Known RC4 vector: key "Key",
        // plaintext "Plaintext" gives BB F3 16 E8 D9 40 AF 0A D3.
        [Fact]
        public void SecretDataResponseIsRc4OfTheDataAsHex()
        {
            Assert.Equal("bbf316e8d940af0ad3", CHexIt.getTheEncHex("Plaintext", "Key"));
        }
    }
}
