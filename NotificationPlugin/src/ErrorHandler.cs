/*
 * Attaches the shared values from Globals, the host machine name and a flattened inner-exception
 * chain to an exception's Data dictionary, then passes the exception to
 * ErrorObserver.Services.SendError. Any failure along the way is swallowed, so reporting never
 * throws to the caller.
 */
using System;


namespace NotificationPlugin
{
    public class ErrorHandler
    {
        public ErrorHandler()
        {

        }
        public void Report(Exception error, string titleInfo)
        {
            try
            {
                // Data.Add throws on a key that already exists, so reporting the same exception
                // object twice fails here and, through the empty catch, sends nothing.
                error.Data.Add("Title", titleInfo);
                error.Data.Add("Database name", Globals.DatabaseName);
                error.Data.Add("Database server", Globals.DatabaseServer);
                error.Data.Add("Notification service address", Globals.NotificationAddress);
                error.Data.Add("Current Heartbeat Interval", Globals.HeartbeatInterval);
                error.Data.Add("Current # of connected clients", Globals.CurrentNumberOfClients);
                error.Data.Add("Last Broadcast", Globals.LastBroadcast);
                error.Data.Add("Current Host Server", System.Environment.MachineName);

                //Exception Details
                error.Data.Add("Exception Message:", error.Message);
                Exception innerException = error.InnerException;
                string details = string.Empty;
                // Appends the message and stack trace of every nested inner exception, with no
                // separator between entries; with no inner exception the entry is an empty string.
                while ((innerException != null))
                {
                    details += innerException.Message + "Stack Trace: " + innerException.StackTrace;
                    innerException = innerException.InnerException;
                }
                error.Data.Add("Inner Exception", details);

                ErrorObserver.Services.SendError(error);
            }
            catch (Exception)
            {

            }
        }

    }
}
