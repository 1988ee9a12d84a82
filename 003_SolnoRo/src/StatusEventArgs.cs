/*
 * Wraps one status string for an event, exposing it read-only through Message once constructed.
 */
using System;

namespace SolnoRo
{
    public class StatusEventArgs : EventArgs
    {
        private readonly string _status;

        public StatusEventArgs(string status)
        {
            // Stored as given with no null check, so Message can return null.
            _status = status;
        }

        public string Message
        {
            get { return _status; }
        }
    }
}
