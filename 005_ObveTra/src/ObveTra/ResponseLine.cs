namespace ObveTra
{
    /// <summary>
    /// Represents a name/value response line
    /// </summary>
    struct ResponseLine
	{
        /// <summary>
        /// Ctor
        /// </summary>
        /// <param name="name"></param>
        /// <param name="value"></param>
        public ResponseLine(string name, string value)
        {
            // Values are stored as given. A default ResponseLine has both fields null.
            Name = name;
            Value= value;
        }

        /// <summary>
        /// Key
        /// </summary>
        public string Name;
        
        /// <summary>
        /// Value
        /// </summary>
        public string Value;
    }
}
