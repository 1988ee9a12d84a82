using System;
namespace COMETH.Moteur.Exceptions
{
    /// <summary>
    /// Levée lorsque le Ballon et sous dimmensionné.
    /// </summary>
    [Serializable]
    class BallonSousDimensionneException : Exception
    {
        /// <summary>
        /// The message is passed to the base exception unchanged.
        /// </summary>
        public BallonSousDimensionneException(string aMessage) : base(aMessage)
        {
        }
    }
}
