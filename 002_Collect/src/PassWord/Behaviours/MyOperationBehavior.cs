/*
 * Applied as an attribute, this WCF operation behavior attaches a logging parameter inspector to
 * the operation on both the client and the dispatch side. It also logs each behavior callback with
 * the operation name through Logger.
 */
using System;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;

namespace Password.Behaviours
{
    public class MyOperationBehavior : Attribute, IOperationBehavior
    {
        public void AddBindingParameters(OperationDescription operationDescription, BindingParameterCollection bindingParameters)
        {
            Logger.Log("MyOperationBehavior","AddBindingParameters",operationDescription.Name);
        }
 
        public void ApplyClientBehavior(OperationDescription operationDescription, ClientOperation clientOperation)
        {
            // Each call gets its own inspector instance, so this operation's calls are logged
            // before and after they run.
            clientOperation.ParameterInspectors.Add(new MyParameterInspector());
            Logger.Log("MyOperationBehavior", "ApplyClientBehavior", operationDescription.Name);
        }

        public void ApplyDispatchBehavior(OperationDescription operationDescription, DispatchOperation dispatchOperation)
        {
            dispatchOperation.ParameterInspectors.Add(new MyParameterInspector());
            Logger.Log("MyOperationBehavior", "ApplyDispatchBehavior", operationDescription.Name);
        }

        /// <summary>
        /// It only logs and never rejects the description, so the host or channel still opens.
        /// </summary>
        public void Validate(OperationDescription operationDescription)
        {
            Logger.Log("MyOperationBehavior", "Validate", operationDescription.Name);
        }
    }
}
