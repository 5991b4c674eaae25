using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using ERecordingPlugin;
using PluginView;
using PrireVia;
using Utilities.Networking;
using Utilities.OptionKeys;

namespace NotificationPlugin
{
    /// <summary>
    /// The notification plugin: it hosts the notification service at NotificationServiceValues'
    /// address, broadcasts the notifications that the host relays from the other plugins, and
    /// sends a heartbeat to the registered clients.
    /// </summary>
    public class Plugin : IPluginView
    {
        private const string ApplicationName = "DocuPro Server Notification service";
        // The fault subcode is written as an XML name, so it takes no spaces.
        private const string FaultSource = "NotificationPlugin";
        private ServiceHost _host;
        private NotificationService _service;
        private NotificationHeartbeat _heartbeat;

        public event IPluginView.MessageToHostEventHandler MessageToHost;
        public event IPluginView.GetPropertyEventHandler GetProperty;
        public event IPluginView.SetPropertyEventHandler SetProperty;

        public Dictionary<string, string> CustomActions { get; set; } = new Dictionary<string, string>();
        public Dictionary<string, string> CustomProperties { get; set; } = new Dictionary<string, string>();

        public void StartPlugin()
        {
            Connect();

            var values = AKeys<NotificationServiceValues>.Instance;
            Globals.NotificationAddress = values.ServiceAddress;
            Globals.HeartbeatInterval = values.DefaultHeartbeatInterval;

            _service = new NotificationService();
            _host = new ServiceHost(_service, new Uri(values.ServiceAddress));
            _host.AddServiceEndpoint(typeof(IReceptionService), ServiceBindings.DiscoverHostBinding(_host), string.Empty);
            _host.Open();
            foreach (ChannelDispatcher dispatcher in _host.ChannelDispatchers)
            {
                dispatcher.ErrorHandlers.Add(new FaultErrorHandler(FaultSource));
            }

            // The interval is in minutes.
            _heartbeat = new NotificationHeartbeat(TimeSpan.FromMinutes(double.Parse(values.DefaultHeartbeatInterval, System.Globalization.CultureInfo.InvariantCulture)));
            _heartbeat.HeartbeatReady += (sender, e) => Broadcast(new BroadcastFactory().CreateXmlNotification(((NotificationHeartbeat)sender).DefaultMessage).ToString());
            _heartbeat.BeginInterval();
        }

        public void StopPlugin()
        {
            if (_heartbeat != null) _heartbeat.Dispose();
            if (_host != null)
            {
                try { _host.Close(); }
                catch (Exception) { _host.Abort(); }
            }
            _heartbeat = null;
            _host = null;
            // A heartbeat already under way when the plugin stops broadcasts nothing.
            _service = null;
        }

        public bool IsRunning()
        {
            return _host != null && _host.State == CommunicationState.Opened;
        }

        public void GlobalSettingsChanged()
        {
            Connect();
        }

        /// <summary>
        /// Notifications that the host relays (from the eRecording plugin) go to every client.
        /// </summary>
        public void MessageToPlugin(string message, object data)
        {
            if (message == NotificationKeys.Notification && data != null) Broadcast(data.ToString());
        }

        public string PerformCustomAction(string actionName)
        {
            return string.Format("The notification plugin has no action {0}.", actionName);
        }

        /// <summary>
        /// Connects to the database that the host's global settings ServerName and DatabaseName
        /// name, and notes it for error reports.
        /// </summary>
        private void Connect()
        {
            object serverName = null, databaseName = null;
            GetProperty?.Invoke("ServerName", ref serverName);
            GetProperty?.Invoke("DatabaseName", ref databaseName);
            ERecordingModule.Repository.CreateConnectionString(Convert.ToString(serverName), Convert.ToString(databaseName));
            Globals.DatabaseServer = Convert.ToString(serverName);
            Globals.DatabaseName = Convert.ToString(databaseName);
        }

        private void Broadcast(string notification)
        {
            try
            {
                _service?.Broadcast(notification);
            }
            catch (Exception ex)
            {
                new ErrorHandler().Report(ex, ApplicationName);
            }
        }
    }
}
