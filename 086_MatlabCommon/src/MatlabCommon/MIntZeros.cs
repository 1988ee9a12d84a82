namespace MatlabCommon
{
    using System;

    /// <summary>
    /// Erzeugung eines Integerarrays (2-dimensional) mit durchweg NULL-Werten
    /// </summary>
    /// <created>09.01.2012</created>
    public class MIntZeros : MIntArray
    {
        /// <summary>
        /// Erzeugung des Arrays
        /// </summary>
        /// <param name="sizeX">Anzahl der Elemente (x) im Array</param>
        /// <param name="sizeY">Anzahl der Elemente (y) im Array</param>
        /// <created>09.01.2012</created>
        public MIntZeros(int sizeX, int sizeY)
            : base(sizeX, sizeY)
        {
            // Werte des klassen-eigenen Konstruktors werden übergeben
            // Alle Werte des Arrays werden auf 0 gesetzt
            this.SetValue(0);
        }
    }
}
