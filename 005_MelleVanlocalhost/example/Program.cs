// Example caller of the RequestService proxy: sends one help desk request, once with
// ProcessRequest and once with BeginProcessRequest/EndProcessRequest, and prints each answer.
// Usage: RequestServiceExample.exe NAME DESCRIPTION CATEGORY (Hardware, BusinessSoftware, OtherSoftware, Network)
using System;
using System.Configuration;
using MelleVan.localhost;

class Program
{
	static void Main(string[] args)
	{
		var request = new HelpDeskRequest();
		request.name = args[0];
		request.initDate = DateTime.Now;
		request.description = args[1];
		request.category = (HelpDeskRequestCategory)Enum.Parse(typeof(HelpDeskRequestCategory), args[2]);

		var service = new RequestService();
		service.Url = ConfigurationManager.AppSettings["RequestServiceUrl"];
		Console.WriteLine("ProcessRequest: " + service.ProcessRequest(request));
		IAsyncResult pending = service.BeginProcessRequest(request, null, null);
		Console.WriteLine("BeginProcessRequest/EndProcessRequest: " + service.EndProcessRequest(pending));
	}
}
