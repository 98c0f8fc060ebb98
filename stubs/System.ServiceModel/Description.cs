// Stand-in for the System.ServiceModel (WCF) description, channel and dispatcher members that the
// Password service's behaviours call: the behaviour and inspector interfaces, and the descriptions
// and runtime operations the stand-in's ServiceHost and ChannelFactory hand to them.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Reflection;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;

namespace System.ServiceModel.Channels
{
    public abstract class Binding
    {
        public abstract string Scheme { get; }
    }

    public class BindingParameterCollection : Collection<object>
    {
    }
}

namespace System.ServiceModel.Dispatcher
{
    public interface IParameterInspector
    {
        object BeforeCall(string operationName, object[] inputs);
        void AfterCall(string operationName, object[] outputs, object returnValue, object correlationState);
    }

    public class ClientOperation
    {
        public ClientOperation()
        {
            ParameterInspectors = new List<IParameterInspector>();
        }

        public IList<IParameterInspector> ParameterInspectors { get; private set; }
    }

    public class DispatchOperation
    {
        public DispatchOperation()
        {
            ParameterInspectors = new List<IParameterInspector>();
        }

        public IList<IParameterInspector> ParameterInspectors { get; private set; }
    }
}

namespace System.ServiceModel.Description
{
    public interface IServiceBehavior
    {
        void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase);
        void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters);
        void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase);
    }

    public interface IOperationBehavior
    {
        void Validate(OperationDescription operationDescription);
        void AddBindingParameters(OperationDescription operationDescription, BindingParameterCollection bindingParameters);
        void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation);
        void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation);
    }

    // The service's behaviours are the IServiceBehavior attributes on its type.
    public class ServiceDescription
    {
        internal readonly Type ServiceType;
        /// <summary>
        /// A plain list here, where WCF exposes Behaviors as a KeyedByTypeCollection, which rejects
        /// a second behaviour of the same type.
        /// </summary>
        internal readonly List<IServiceBehavior> Behaviors;
        internal readonly Collection<ServiceEndpoint> Endpoints = new Collection<ServiceEndpoint>();

        internal ServiceDescription(Type serviceType)
        {
            ServiceType = serviceType;
            Behaviors = serviceType.GetCustomAttributes(true).OfType<IServiceBehavior>().ToList();
        }

        public string Name
        {
            get { return ServiceType.Name; }
        }
    }

    public class ServiceEndpoint
    {
        internal readonly Type ServiceType;
        internal readonly Type Contract;
        internal readonly List<OperationDescription> Operations = new List<OperationDescription>();

        internal ServiceEndpoint(Type serviceType, Type contract, EndpointAddress address)
        {
            ServiceType = serviceType;
            Contract = contract;
            Address = address;
        }

        public EndpointAddress Address { get; private set; }
    }

    // An operation is named by its OperationContract(Name), or else by its method; its behaviours
    // are the IOperationBehavior attributes on the service's method.
    public class OperationDescription
    {
        internal readonly MethodInfo ContractMethod;
        internal readonly MethodInfo ServiceMethod;
        internal readonly List<IOperationBehavior> Behaviors;
        internal DispatchOperation Dispatch;

        internal OperationDescription(MethodInfo contractMethod, MethodInfo serviceMethod)
        {
            ContractMethod = contractMethod;
            ServiceMethod = serviceMethod;
            // Behaviours are read only from the service's implementing method; WCF also takes
            // IOperationBehavior attributes from the contract's method, and its client side sees
            // only those, so an attribute placed on the interface method is ignored here.
            Behaviors = serviceMethod.GetCustomAttributes(true).OfType<IOperationBehavior>().ToList();
            var contract = (OperationContractAttribute)contractMethod.GetCustomAttribute(typeof(OperationContractAttribute));
            Name = contract.Name ?? contractMethod.Name;
        }

        public string Name { get; private set; }
    }
}
