/*
 * Applied as an attribute on the service class, this service behavior only logs each of its three
 * host callbacks with the service description's name. It adds no binding parameters and changes no
 * dispatch setup.
 */
using System;
using System.ServiceModel.Description;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Collections.ObjectModel;
using System.ServiceModel.Dispatcher;

namespace Password.Behaviours
{
    public class MyServiceBehaviorAttribute : Attribute, IServiceBehavior
    {
        public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
        {
            Logger.Log("MyServiceBehaviorAttribute","AddBindingParameters",serviceDescription.Name);
        }

        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            Logger.Log("MyServiceBehaviorAttribute", "ApplyDispatchBehavior", serviceDescription.Name);
        }

        /// <summary>
        /// It only logs and never rejects the description, so opening the host continues.
        /// </summary>
        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            Logger.Log("MyServiceBehaviorAttribute", "Validate", serviceDescription.Name);
        }
    }
}
