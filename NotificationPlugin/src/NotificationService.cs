using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using ERecordingPlugin;
using Utilities.DataTypes;

namespace NotificationPlugin
{
    /// <summary>
    /// The notification service: servers register with the address they are known by (kept in the
    /// connected_clients option through PrireVia's client store), and every broadcast goes to the
    /// callback channel of each stored client. A client whose channel has gone is dropped.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class NotificationService : IReceptionService
    {
        private readonly Dictionary<Uri, IClientCallback> _callbacks = new Dictionary<Uri, IClientCallback>();

        public void RegisterServer(string value)
        {
            var address = new EndpointAddress(value);
            var callback = OperationContext.Current.GetCallbackChannel<IClientCallback>();
            lock (_callbacks)
            {
                _callbacks[address.Uri] = callback;
                var clients = PrireVia.Repository.Clients.GetAllClients().Where(c => c.EndpointAddress.Uri != address.Uri).ToList();
                clients.Add(new NotificationClient { EndpointAddress = address, MachineName = address.Uri.Host });
                PrireVia.Repository.Clients.StoreAllClients(clients);
                Globals.CurrentNumberOfClients = clients.Count.ToString();
            }
        }

        public void Notify(string notification)
        {
            Broadcast(notification);
        }

        /// <summary>
        /// Sends the notification to every stored client that has a live callback channel, and
        /// stores the list again without the clients that could not be reached.
        /// </summary>
        public void Broadcast(string notification)
        {
            lock (_callbacks)
            {
                var reached = new List<INotificationClient>();
                foreach (var client in PrireVia.Repository.Clients.GetAllClients())
                {
                    IClientCallback callback;
                    if (!_callbacks.TryGetValue(client.EndpointAddress.Uri, out callback)) continue;
                    try
                    {
                        callback.Received(notification);
                        reached.Add(client);
                    }
                    catch (Exception)
                    {
                        _callbacks.Remove(client.EndpointAddress.Uri);
                    }
                }
                PrireVia.Repository.Clients.StoreAllClients(reached);
                Globals.CurrentNumberOfClients = reached.Count.ToString();
                Globals.LastBroadcast = DateTime.Now.ToString();
            }
        }
    }
}
