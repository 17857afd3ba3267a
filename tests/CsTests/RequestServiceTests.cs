/*
 * Sends help desk requests through the RequestService proxy and reads them back from the private
 * queue. Each request is matched by a unique name, so messages left over from other runs are
 * skipped.
 */
using System;
using System.Messaging;
using MelleVan.localhost;
using NUnit.Framework;

// Needs the web host and RabbitMQ of start-services.sh.
[TestFixture]
public class RequestServiceTests
{
	const string Url = "http://localhost:8080/HelpDeskRequestProcessor/RequestService.asmx";
	const string QueuePath = ".\\private$\\helpdeskrequests";

	static HelpDeskRequest NewRequest(string name)
	{
		var request = new HelpDeskRequest();
		request.name = name;
		request.initDate = new DateTime(2026, 12, 1, 9, 30, 0);
		request.description = "Monitor flickers";
		request.category = HelpDeskRequestCategory.Network;
		return request;
	}

	// The request as it comes out of the help desk queue.
	static HelpDeskRequest Queued(string name)
	{
		using (var queue = new MessageQueue(QueuePath))
		{
			queue.Formatter = new XmlMessageFormatter(new[] { typeof(HelpDeskRequest) });
			while (true)
			{
				// Receive throws when nothing arrives within 10 seconds, which fails the test
				// instead of waiting forever. Messages with other names are taken off the queue
				// and dropped.
				var request = (HelpDeskRequest)queue.Receive(TimeSpan.FromSeconds(10)).Body;
				if (request.name == name)
					return request;
			}
		}
	}

	[Test]
	public void ProcessRequestSendsTheRequestToTheQueue()
	{
		// The Guid makes the name unique per run, so Queued cannot match an older message.
		string name = "sync " + Guid.NewGuid();
		var service = new RequestService { Url = Url };
		Assert.IsTrue(service.ProcessRequest(NewRequest(name)));
		var queued = Queued(name);
		Assert.AreEqual(new DateTime(2026, 12, 1, 9, 30, 0), queued.initDate);
		Assert.AreEqual("Monitor flickers", queued.description);
		Assert.AreEqual(HelpDeskRequestCategory.Network, queued.category);
	}

	[Test]
	public void BeginAndEndProcessRequestDoTheSameAsynchronously()
	{
		string name = "async " + Guid.NewGuid();
		var service = new RequestService { Url = Url };
		IAsyncResult pending = service.BeginProcessRequest(NewRequest(name), null, null);
		Assert.IsTrue(service.EndProcessRequest(pending));
		Assert.AreEqual("Monitor flickers", Queued(name).description);
	}
}
