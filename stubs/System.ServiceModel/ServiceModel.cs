// Stand-in for the System.ServiceModel (WCF) members that the Password service and the
// Extensibility program call: Mono's named-pipe transport never runs the service behaviours and
// cannot make the channel. The host listens at its endpoint addresses inside this process, and a
// channel made for such an address runs the service's methods there, passing the client's and the
// service's parameter inspectors. No network is used.
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace System.ServiceModel
{
    [AttributeUsage(AttributeTargets.Interface | AttributeTargets.Class)]
    public sealed class ServiceContractAttribute : Attribute
    {
        public string Name { get; set; }
    }

    [AttributeUsage(AttributeTargets.Method)]
    public sealed class OperationContractAttribute : Attribute
    {
        public string Name { get; set; }
    }

    /// <summary>
    /// Unlike WCF's, this attribute implements no IOperationBehavior and has no settings, so Open
    /// and CreateChannel never call it.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class OperationBehaviorAttribute : Attribute
    {
    }

    public class NetNamedPipeBinding : Binding
    {
        public override string Scheme
        {
            get { return "net.pipe"; }
        }
    }

    public class EndpointAddress
    {
        public EndpointAddress(Uri uri)
        {
            Uri = uri;
        }

        public Uri Uri { get; private set; }
    }

    /// <summary>
    /// This derives straight from Exception, while WCF's derives from CommunicationException, so a
    /// catch of that type would not see it here.
    /// </summary>
    public class EndpointNotFoundException : Exception
    {
        public EndpointNotFoundException(string message) : base(message)
        {
        }
    }

    public abstract class ServiceHostBase : IDisposable
    {
        // The endpoints of the open hosts, by address: what a channel in this process can reach.
        internal static readonly Dictionary<Uri, ServiceEndpoint> Listening = new Dictionary<Uri, ServiceEndpoint>();

        internal ServiceDescription Description;
        private readonly Uri[] baseAddresses;

        protected ServiceHostBase(Uri[] baseAddresses)
        {
            this.baseAddresses = baseAddresses;
        }

        public ServiceEndpoint AddServiceEndpoint(Type implementedContract, Binding binding, string address)
        {
            if (!implementedContract.IsDefined(typeof(ServiceContractAttribute), false))
                throw new InvalidOperationException(implementedContract.Name + " has no ServiceContract.");
            var uri = new Uri(baseAddresses.First(b => b.Scheme == binding.Scheme), address);
            var endpoint = new ServiceEndpoint(Description.ServiceType, implementedContract, new EndpointAddress(uri));
            var map = Description.ServiceType.GetInterfaceMap(implementedContract);
            for (int i = 0; i < map.InterfaceMethods.Length; i++)
                if (map.InterfaceMethods[i].IsDefined(typeof(OperationContractAttribute), false))
                    endpoint.Operations.Add(new OperationDescription(map.InterfaceMethods[i], map.TargetMethods[i]));
            Description.Endpoints.Add(endpoint);
            return endpoint;
        }

        // Validate, then AddBindingParameters, then ApplyDispatchBehavior; each round takes the
        // service behaviours first, then the operation behaviours of every endpoint.
        public void Open()
        {
            var operations = Description.Endpoints.SelectMany(e => e.Operations).ToList();
            var parameters = new BindingParameterCollection();
            foreach (var behavior in Description.Behaviors)
                behavior.Validate(Description, this);
            foreach (var operation in operations)
                foreach (var behavior in operation.Behaviors)
                    behavior.Validate(operation);
            foreach (var behavior in Description.Behaviors)
                behavior.AddBindingParameters(Description, this, Description.Endpoints, parameters);
            foreach (var operation in operations)
                foreach (var behavior in operation.Behaviors)
                    behavior.AddBindingParameters(operation, parameters);
            foreach (var behavior in Description.Behaviors)
                behavior.ApplyDispatchBehavior(Description, this);
            foreach (var operation in operations)
            {
                operation.Dispatch = new DispatchOperation();
                foreach (var behavior in operation.Behaviors)
                    behavior.ApplyDispatchBehavior(operation, operation.Dispatch);
            }
            // A second open endpoint at the same address makes Dictionary.Add throw
            // ArgumentException, where WCF reports AddressAlreadyInUseException.
            lock (Listening)
                foreach (var endpoint in Description.Endpoints)
                    Listening.Add(endpoint.Address.Uri, endpoint);
        }

        public void Close()
        {
            lock (Listening)
                foreach (var endpoint in Description.Endpoints)
                    if (Listening.TryGetValue(endpoint.Address.Uri, out var open) && open == endpoint)
                        Listening.Remove(endpoint.Address.Uri);
        }

        public void Dispose()
        {
            Close();
        }
    }

    public class ServiceHost : ServiceHostBase
    {
        public ServiceHost(Type serviceType, params Uri[] baseAddresses) : base(baseAddresses)
        {
            Description = new ServiceDescription(serviceType);
        }
    }

    public class ChannelFactory<TChannel> : IDisposable
    {
        /// <summary>
        /// The binding is ignored; channels reach the host by address alone, and Close does
        /// nothing.
        /// </summary>
        public ChannelFactory(Binding binding)
        {
        }

        // Reaches the host listening at the address and applies the client side of its operation
        // behaviours to this channel's own operations.
        public TChannel CreateChannel(EndpointAddress address)
        {
            ServiceEndpoint endpoint;
            // The lookup and the EndpointNotFoundException happen here at creation, while WCF's
            // CreateChannel does not connect and fails only when the channel is opened or first
            // used.
            lock (ServiceHostBase.Listening)
                if (!ServiceHostBase.Listening.TryGetValue(address.Uri, out endpoint) || endpoint.Contract != typeof(TChannel))
                    throw new EndpointNotFoundException("There was no endpoint listening at " + address.Uri + ".");
            var client = new Dictionary<OperationDescription, ClientOperation>();
            foreach (var operation in endpoint.Operations)
            {
                client[operation] = new ClientOperation();
                foreach (var behavior in operation.Behaviors)
                    behavior.ApplyClientBehavior(operation, client[operation]);
            }
            return (TChannel)new Channel(endpoint, client).GetTransparentProxy();
        }

        public void Close()
        {
        }

        public void Dispose()
        {
            Close();
        }

        // A call goes through the client's inspectors, then the service's, runs the service's
        // method on the service's instance, and comes back through them in reverse.
        private class Channel : RealProxy
        {
            private readonly ServiceEndpoint endpoint;
            private readonly Dictionary<OperationDescription, ClientOperation> client;
            private readonly object instance;

            public Channel(ServiceEndpoint endpoint, Dictionary<OperationDescription, ClientOperation> client)
                : base(typeof(TChannel))
            {
                this.endpoint = endpoint;
                this.client = client;
                instance = Activator.CreateInstance(endpoint.ServiceType);
            }

            public override IMessage Invoke(IMessage msg)
            {
                var call = (IMethodCallMessage)msg;
                var operation = endpoint.Operations.Single(o => o.ContractMethod == call.MethodBase);
                var inspectors = client[operation].ParameterInspectors.Concat(operation.Dispatch.ParameterInspectors).ToList();
                var inputs = call.InArgs;
                var states = inspectors.Select(i => i.BeforeCall(operation.Name, inputs)).ToList();
                object result;
                try
                {
                    // Arguments and the result pass by reference rather than being serialized as
                    // in WCF, so the service and the caller share the same objects.
                    result = operation.ServiceMethod.Invoke(instance, inputs);
                }
                catch (TargetInvocationException e)
                {
                    // The service's own exception is rethrown to the caller, where WCF would turn
                    // it into a FaultException.
                    return new ReturnMessage(e.InnerException, call);
                }
                for (int i = inspectors.Count - 1; i >= 0; i--)
                    inspectors[i].AfterCall(operation.Name, new object[0], result, states[i]);
                return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
            }
        }
    }
}
