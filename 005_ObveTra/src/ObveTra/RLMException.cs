using System;

namespace ObveTra
{
    /// <summary>
    /// RLM error: the message starts with the status code, for example "-2: ..."
    /// </summary>
    public class RLMException : Exception
    {
        /// <summary>
        /// Create new instance
        /// </summary>
        /// <param name="code">RLM status code</param>
        /// <param name="msg">Error text</param>
        public RLMException(int code, string msg) : base(code + ": " + msg)
        {
            ErrorCode = code;
        }

        /// <summary>
        /// RLM status code
        /// </summary>
        public int ErrorCode { get; private set; }
    }
}
