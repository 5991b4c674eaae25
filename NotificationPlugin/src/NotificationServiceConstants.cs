/*
 * Holds the notification service's shared settings: Globals is process-wide static state that
 * ErrorHandler reads when reporting, NotificationServiceValues builds the net.tcp service address
 * from stored options on first use, and NotificationServiceKeys supplies the option key names that
 * lookup uses. The built address is cached in the instance, so later option changes are not picked
 * up unless ServiceAddress is first set to an empty value.
 */
using Utilities.Contracts;
using Utilities.OptionKeys;

namespace NotificationPlugin
{
    public class Globals
    {
        /// <summary>
        /// Static and unsynchronized, shared by every caller; each value is null until it is set or
        /// Clear runs.
        /// </summary>
        private static string _DatabaseName;
        private static string _DatabaseServer;
        private static string _CurrentNumberOfClients;
        private static string _NotificationAddress;
        private static string _HeartbeatInterval;
        private static string _LastBroadcast;
        public Globals() 
        { 
        }
        public static string DatabaseName { get { return _DatabaseName; } set { _DatabaseName = value; } }
        public static string DatabaseServer { get { return _DatabaseServer; } set { _DatabaseServer = value; } }
        public static string CurrentNumberOfClients { get { return _CurrentNumberOfClients; } set { _CurrentNumberOfClients = value; } }
        public static string NotificationAddress { get { return _NotificationAddress; } set { _NotificationAddress = value; } }
        public static string HeartbeatInterval { get { return _HeartbeatInterval; } set { _HeartbeatInterval = value; } }
        public static string LastBroadcast { get { return _LastBroadcast; } set { _LastBroadcast = value; } }
        /// <summary>
        /// Resets every value to an empty string rather than null.
        /// </summary>
        public static void Clear()
        {
            DatabaseName = string.Empty;
            DatabaseServer = string.Empty;
            CurrentNumberOfClients = string.Empty;
            NotificationAddress = string.Empty;
            HeartbeatInterval = string.Empty;
            LastBroadcast = string.Empty;
        }

    }

    public class NotificationServiceValues : AKeys<NotificationServiceValues>
    {
        private const string DefaultPortIfNull = "8737";

        private string _baseAddress = "net.tcp://{0}:{1}";
        private string _serviceAddress = string.Empty;
        private string _defaultPort = string.Empty;
        private string _defaultHeartbeatInterval = "2";

        public string DefaultPort
        {
            get
            {
                // Never returns null or empty: an unset field is filled with DefaultPortIfNull on
                // first read.
                if (string.IsNullOrEmpty(_defaultPort))
                {
                    _defaultPort = DefaultPortIfNull;
                }
                return _defaultPort;
            }
            set
            {
                // Null or empty is mapped to the default, so the option lookup below can assign
                // its raw result.
                if (string.IsNullOrEmpty(value))
                {
                    _defaultPort = DefaultPortIfNull;
                }
                else
                {
                    _defaultPort = value;
                }
            }
        }
        public string ServiceAddress
        {
            get
            {
                return getServerAddress(_serviceAddress);
            }
            // A value set here is returned unchanged by the getter, without the net.tcp
            // formatting; an empty value makes the next read rebuild the address from options.
            set { _serviceAddress = value; }
        }

        public string DefaultHeartbeatInterval
        {
            get { return _defaultHeartbeatInterval; }
            set { _defaultHeartbeatInterval = value; }

        }
        private string getServerAddress(string serviceAddress)
        {
            // Rebuilds only while the cached field is empty; after the first build, every read
            // returns the cached string.
            if (string.IsNullOrEmpty(_serviceAddress))
            {

                // An empty port option falls back to the default port, and an empty address to
                // this machine.
                DefaultPort = Utilities.Repository.Options.GetValueFromOptions(AKeys<NotificationServiceKeys>.Instance.ServerPortKey);
                _serviceAddress = Utilities.Repository.Options.GetValueFromOptions(AKeys<NotificationServiceKeys>.Instance.ServerAddressKey);
                if (string.IsNullOrEmpty(_serviceAddress)) _serviceAddress = "localhost";

                _serviceAddress = string.Format(_baseAddress, _serviceAddress, DefaultPort);
            }
            return _serviceAddress;
        }
    }

    public class NotificationServiceKeys : AKeys<NotificationServiceKeys>, IServiceKeys
    {
        /// <summary>
        /// Matches DefaultPortIfNull in NotificationServiceValues.
        /// </summary>
        public string DefaultPort { get { return "8737"; } }
        private bool _storeAddressWhenChanged = true;

        public string ServerAddressKey
        {
            get
            {
                // Both key names come from the ServiceKeys instance, so this class maps the
                // plugin's key properties onto those shared names.
                return AKeys<ServiceKeys>.Instance.NotificationServerAddress;
            }
        }
        public string ServerPortKey
        {
            get
            {
                return AKeys<ServiceKeys>.Instance.NotificationServerPort;
            }
        }
        public string DefaultHeartbeatInterval { get { return "2"; } }
        public bool StoreAddressWhenChanged
        {
            get { return _storeAddressWhenChanged; }
            set { _storeAddressWhenChanged = value; }
        }
    }
}
