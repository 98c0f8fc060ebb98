/*
 * Hosts a password generator in-process over a named pipe, then calls it through a client channel,
 * printing one password from the parameterless call and one from the call given 1500.
 */
using System;
using System.Security.Cryptography;
using System.ServiceModel;
using Password;


namespace Extensibility
{
    class Program
    {
        static void Main(string[] args)
        {
            var address = new Uri("net.Pipe://localhost/Password/Mine");

            using (var host = new ServiceHost(typeof (PasswordGenerator), address))
            {
                var endpoint = host.AddServiceEndpoint(typeof (IPasswordGenerator),
                    new NetNamedPipeBinding(),
                    String.Empty);

                // The host must be open before any call, or the pipe has no listener.
                host.Open();

                using (var factory = new ChannelFactory<IPasswordGenerator>(new NetNamedPipeBinding()))
                {
                    // Reusing the endpoint's address keeps the client aimed at exactly what the
                    // host exposes.
                    var channel = factory.CreateChannel(endpoint.Address);

                    Console.WriteLine(channel.GeneratePassword());

                    Console.WriteLine(channel.GeneratePassword(1500));

                    factory.Close();
                }

                host.Close();
            }

        }
    }
}
