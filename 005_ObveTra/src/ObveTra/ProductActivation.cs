namespace ObveTra
{
    /// <summary>
    /// Represents a product activation
    /// </summary>
    class ProductActivation
	{
        /// <summary>
        /// Ctor
        /// </summary>
        /// <param name="product"></param>
        /// <param name="key"></param>
        internal ProductActivation(string product, string key)
        {
            // Product and key are stored as given with no checks, so either may be null or empty.
            this.product = product;
            this.key = key;
        }

        /// <summary>
        /// Product activated
        /// </summary>
        internal string product;

        /// <summary>
        /// Activation key
        /// </summary>
        internal string key;
    }
}
