using System;

namespace IxviLin.Common.SharedEntities
{
    /// <summary>
    /// Argument for use when we wish to raise an event together with a message.
    /// </summary>
    public class MsgEventArgs : EventArgs
    {
        /// <summary>
        /// Gets or sets the MsgEventArgs message. 
        /// </summary>
        public string Message { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="MsgEventArgs"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        public MsgEventArgs(string message)
        {
            // Stored as given, with no null or empty check; the public setter lets any handler
            // change the message afterwards.
            this.Message = message;
        }
    }
}
