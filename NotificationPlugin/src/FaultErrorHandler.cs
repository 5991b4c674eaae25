/*
 * Plugs into WCF error handling: ProvideFault turns any exception into a receiver fault message
 * carrying the exception text, and HandleError hands the exception to ErrorHandler.Report for
 * logging.
 */
using ErrorObserver;
using System;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;

namespace NotificationPlugin
{
    public class FaultErrorHandler : System.ServiceModel.Dispatcher.IErrorHandler
    {
        private readonly string _applicationName = string.Empty;

        public bool HandleError(Exception error)
        {
            try
            {

                new ErrorHandler().Report(error, "DocuPro Server Notification service");
                // Returning true tells WCF the error is handled, so it does not abort the session
                // or instance context.
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public void ProvideFault(Exception error, MessageVersion version, ref Message fault)
        {
            // The fault subcode name is the application name given to the constructor; the reason
            // and the detail both repeat error.Message.
            var receiverFault = new FaultException<ReceiverFaultDetail>(new ReceiverFaultDetail(error.Message), new FaultReason(error.Message),
                FaultCode.CreateReceiverFaultCode(new FaultCode(_applicationName)));
            var message = receiverFault.CreateMessageFault();
            fault = System.ServiceModel.Channels.Message.CreateMessage(version, message, receiverFault.Action);
        }
        public FaultErrorHandler(string applicationName)
        {
            this._applicationName = applicationName;
        }
    }
}
