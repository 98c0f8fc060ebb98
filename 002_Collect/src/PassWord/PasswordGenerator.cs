using System.ServiceModel;
using Password.Behaviours;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Description;

namespace Password
{
    /// <summary>
    /// Service behavior attribute hooks host setup logging for this class.
    /// </summary>
    [MyServiceBehavior]
    public class PasswordGenerator : IPasswordGenerator
    {
        [MyOperationBehavior]
        [OperationBehavior()]
        public string GeneratePassword()
        {
            // Placeholder text; no password is generated yet.
            return "You called GeneratePassword()";
        }

        [MyOperationBehavior]
        [OperationBehavior()]
        public string GeneratePassword(int length)
        {
            // The length argument is ignored.
            return "You called GeneratePassword(int length) overload";
        }
    }
}
