namespace MatlabCommon
{
    using System;

    /// <summary>
    /// Eigenes Exception bei einem fehlgeschlagenen solve-Befehl
    /// </summary>
    /// <created>10.01.2012</created>
    /// <changed>
    /// * 12.01.2012 : Umgestellt auf eigene .cs-Datei
    /// </changed>
    public class FunctionFailedException : Exception
    {
        /// <summary>
        /// Carries only a message; no error code or inner exception is kept.
        /// </summary>
        public FunctionFailedException(string message)
            : base(message)
        {
            // hier passiert nichts
        }
    }
}
