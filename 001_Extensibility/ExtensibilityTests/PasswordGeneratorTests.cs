using System.Linq;
using Password;
using Xunit;

namespace ExtensibilityTests
{
    // The generator's rules: random draws, one character per requested place, from all of A-Z,
    // a-z and 0-9 and nothing else.
    public class PasswordGeneratorTests
    {
        [Fact]
        public void PasswordsAreFreshDrawsOfTheRequestedLengthOverTheWholeAlphabet()
        {
            var generator = new PasswordGenerator();

            Assert.NotEqual(generator.GeneratePassword(), generator.GeneratePassword());
            Assert.Equal("", generator.GeneratePassword(0));
            Assert.Equal("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz",
                new string(generator.GeneratePassword(3000).Distinct().OrderBy(c => c).ToArray()));
        }
    }
}
