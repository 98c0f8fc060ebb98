/*
 * Builds passwords by drawing each character from a fixed alphanumeric set with a cryptographic
 * random number generator. The parameterless overload delegates with a length of 9.
 */
using System;
using System.Security.Cryptography;
using System.ServiceModel;
using Password.Behaviours;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Description;

namespace Password
{
    [MyServiceBehavior]
    public class PasswordGenerator : IPasswordGenerator
    {
        [MyOperationBehavior]
        [OperationBehavior()]
        public string GeneratePassword()
        {
            // Nine characters, like the suite's Password Generator window.
            return GeneratePassword(9);
        }

        [MyOperationBehavior]
        [OperationBehavior()]
        public string GeneratePassword(int length)
        {
            // The set has 62 characters, which matches the modulus used below.
            const string characters = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890";
            // A zero length gives an empty string. A negative length throws here.
            var password = new char[length];
            var randomBytes = new byte[4];
            using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
            {
                for (int iteration = 0; iteration < length; iteration++)
                {
                    rng.GetBytes(randomBytes);
                    // Four fresh random bytes form a uint reduced modulo 62. For example, a value
                    // of 100 gives 100 % 62 = 36, which selects 'k'.
                    password[iteration] = characters[(int)(BitConverter.ToUInt32(randomBytes, 0) % 62u)];
                }
            }
            return new string(password);
        }
    }
}
