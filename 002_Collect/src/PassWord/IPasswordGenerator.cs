/*
 * Both overloads get distinct operation names because operation names within a WCF contract must
 * be unique.
 */
using System.ServiceModel;

namespace Password
{
    [ServiceContract(Name = "PasswordGenerator")]
    public interface IPasswordGenerator
    {
        [OperationContract(Name = "GeneratePassword")]
        string GeneratePassword();

        [OperationContract(Name = "ParameterizedPasswordGenerator")]
        string GeneratePassword(int length);
    }
}
