// Stand-in for the NDde DDE client library, which no registry serves. The DDE server it talks to
// is the OnDemand viewer, a host program that is not rebuilt, and this machine has no DDE: the
// stand-in only shows the conversation, writing each command with service and topic to standard
// output, so a run shows what the viewer would have been told.
using System;

namespace NDde.Client
{
    public class DdeClient
    {
        private readonly string service;
        private readonly string topic;

        public DdeClient(string service, string topic)
        {
            this.service = service;
            this.topic = topic;
        }

        public void Connect()
        {
            Console.WriteLine("DDE {0}|{1}: connect", service, topic);
        }

        public string Request(string item, int timeout)
        {
            Console.WriteLine("DDE {0}|{1}: {2}", service, topic, item);
            return "";
        }
    }
}
