/*
 * Logs the operation name before and after each call, without reading or changing inputs, outputs
 * or the return value.
 */
using System.ServiceModel.Dispatcher;

namespace Password.Behaviours
{
    class MyParameterInspector : IParameterInspector
    {
        public void AfterCall(string operationName, object[] outputs, object returnValue, object correlationState)
        {
            Logger.Log("MyParameterInspector", "AfterCall", operationName);
        }

        public object BeforeCall(string operationName, object[] inputs)
        {
            Logger.Log("MyParameterInspector", "BeforeCall", operationName);
            // AfterCall receives this null as its correlation state and ignores it.
            return null;
        }
    }
}
