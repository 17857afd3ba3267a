// Stand-in for the HelpDeskRequestProcessor web service that the RequestService proxies call:
// ProcessRequest puts the request on the help desk queue (appSettings HelpDeskQueue), which
// SolriLio's RequestHandler reads, and answers true, or false when the send fails.
using System;
using System.Configuration;
using System.Messaging;
using System.Web.Services;
using MelleVan.localhost;

namespace HelpDeskRequestProcessor
{
	[WebService(Namespace = "http://tempuri.org/")]
	[WebServiceBinding(Name = "RequestServiceSoap", Namespace = "http://tempuri.org/")]
	public class RequestService : WebService
	{
		[WebMethod]
		public bool ProcessRequest(HelpDeskRequest request)
		{
			try
			{
				using (var queue = new MessageQueue(ConfigurationManager.AppSettings["HelpDeskQueue"]))
					queue.Send(request);
				return true;
			}
			catch (Exception e)
			{
				Console.Error.WriteLine("ProcessRequest: " + e);
				return false;
			}
		}
	}
}
