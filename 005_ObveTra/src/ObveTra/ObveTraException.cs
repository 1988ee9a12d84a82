using System;

namespace ObveTra
{
    /// <summary>
    /// Licence manager error
    /// </summary>
    class ObveTraException : Exception
    {
        /// <summary>
        /// Create new instance
        /// </summary>
        /// <param name="description">Detailed error description</param>
        internal ObveTraException(String description) : base(description)
        {

        }
    }
}
