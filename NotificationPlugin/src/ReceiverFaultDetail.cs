using System.Runtime.Serialization;

namespace NotificationPlugin
{
    /// <summary>
    /// The detail of a fault that the notification service sends back to its caller.
    /// </summary>
    [DataContract]
    public class ReceiverFaultDetail
    {
        public ReceiverFaultDetail(string message)
        {
            Message = message;
        }

        [DataMember]
        public string Message { get; set; }
    }
}
