/*
 * Exception type that carries only a caller-supplied message, passed unchanged to the base
 * Exception.
 */
using System;


namespace RE2020.Core.Engine
{
    internal class BallonSousDimensionneException : Exception
    {
        #region Constructeurs
        public BallonSousDimensionneException(string aMessage)
            : base(aMessage)
        {
        }
        #endregion
    }
}
