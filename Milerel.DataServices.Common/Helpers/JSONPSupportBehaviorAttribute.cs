/*
 * Service behavior applied as an attribute on a service class. When the host builds its
 * dispatchers, it adds a new JSONPSupportInspector to each endpoint dispatcher, so replies can be
 * rewritten as JSONP or raw downloads.
 */
using System;
using System.ServiceModel.Description;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Dispatcher;
using System.Collections.ObjectModel;

namespace Milerel.DataServices.Common.Helpers
{
	[AttributeUsage(AttributeTargets.Class)]
	public class JSONPSupportBehaviorAttribute : Attribute, IServiceBehavior
	{
		/// <summary>
		/// Left empty: the behavior adds no binding parameters.
		/// </summary>
		void IServiceBehavior.AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
		{
		}

		void IServiceBehavior.ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
		{

			foreach (ChannelDispatcher cdisp in serviceHostBase.ChannelDispatchers)
			{
				foreach (EndpointDispatcher epdisp in cdisp.Endpoints)
				{
					epdisp.DispatchRuntime.MessageInspectors.Add(new JSONPSupportInspector());
				}
			}
		}

		/// <summary>
		/// Left empty: no validation is done on the service description.
		/// </summary>
		void IServiceBehavior.Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
		{
		}
	}
}
