namespace MatlabCommon
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Eindimensionales Array aus Doubles, das mit Matlab vollständig kompatibel ist
    /// </summary>
    /// <created>20.12.2011</created>
    /// <changed>
    /// * 20.12.2011 : Umgestellt, sodass eine Instanzierung im Konstruktor der Produktrechnungs-Klasse möglich ist
    /// * 10.01.2012 : "Get" und Set "Values" weisen jetzt eine zueinander zweiseitige Umwandlung auf
    /// </changed>
    public class MDblList
    {
        #region "Variables"

        private double[] innerList;

        private int innerLength;

        #endregion
        
        /// <summary>
        /// Konstruktor
        /// </summary>
        public MDblList(int length)
        {
            this.innerLength = length;
            // One extra slot, so indices 1..length are valid as in Matlab. Slot 0 exists but holds
            // no data, and length+1 throws IndexOutOfRangeException.
            this.innerList = new double[this.innerLength + 1];
        }

        /// <summary>
        /// Konstrukor mit Übergabe eines Wertes
        /// </summary>
        /// <param name="values">Eindimensionale Werte</param>
        public MDblList(double[] values)
        {
            // Takes its length from the array, so values is copied in full.
            this.innerLength = values.Length;
            this.innerList = new double[this.innerLength + 1];
            this.SetValues(values);
        }

        #region "Public Functions"

        /// <summary>
        /// Auslesen der Maximum-Länge der Liste
        /// </summary>
        /// <created>08.12.2011</created>
        /// <changed>
        /// * 10.01.2012 : Umgestellt; Nachbildung der Matlab-Methode "length"
        /// </changed>
        public int MaxIndex
        {
            get 
            { 
                // Returns the logical length and the largest valid index, not the size of the
                // inner array.
                return this.innerLength; 
            }
        }

        /// <summary>
        /// Ansprechung der Liste per Default-Klammern
        /// Option sowohl für Get als auch für Set
        /// </summary>
        /// <param name="i">X-Koordinate</param>
        /// <created>16.12.2011</created>
        /// <returns>Wert an der Stelle x</returns>
        public double this[int i]
        {
            get 
            {
                // No index translation is done: callers must use indices 1..MaxIndex, and index 0
                // reads the unused slot.
                return this.innerList[i];
            }
            set
            {
                this.innerList[i] = value;
            }
        }

        /// <summary>
        /// Double-Struktur-Kopieren
        /// </summary>
        /// <created>16.12.2011</created>
        /// <changed>
        /// * 21.12.2011 : Auf "public" gestellt, damit diese von außerhalb aufgerufen kann
        /// </changed>
        /// <returns>Der kopierte Double-Array</returns>
        public MDblList Copy()
        {
            // Copies only slots 1..length; slot 0 of the copy stays at zero.
            MDblList retlist = new MDblList(this.innerLength);

            for (int i = 1; i < this.innerLength + 1; i++)
            {
                retlist[i] = this.innerList[i];
            }

            return retlist;
        }

        /// <summary>
        /// Übergabe eines Double-Arrays, der auf liste(1:end) gesetzt wird
        /// </summary>
        /// <param name="values">Einzugebende Werte</param>
        /// <created>08.12.2011</created>
        public void SetValues(params double[] values)
        {
            // Es wird gezielt ab i = 1 gesetzt, da in einer MDblList bei i = 0 stets ein Dummy-Wert liegt!
            for (int i = 0; i < this.innerLength; i++)
            {
                // values[0] goes to index 1. values must hold at least innerLength entries, or the
                // loop throws; extra entries are ignored.
                this.innerList[i + 1] = values[i];
            }
        }

        /// <summary>
        /// Rückgabe eines Double-Arrays aus Double-List
        /// </summary>
        /// <created>10.01.2012</created>
        /// <returns>Nicht-Matlab-kompatibles Double-Array</returns>
        public double[] GetValues()
        {
            double[] retValues = new double[this.innerLength];

            // Es wird gezielt ab i = 0 geholt, da in MDblList bei i = 1 der erste Eintrag liegt!
            for (int i = 0; i < this.innerLength; i++)
            {
                // Reverse of SetValues: index 1 becomes retValues[0], so SetValues(GetValues())
                // returns the same data.
                retValues[i] = this.innerList[i + 1];
            }

            return retValues;
        }

        /// <summary>
        /// Setzen aller Zugriffe auf den gleichen Wert
        /// </summary>
        public void SetValue(double value)
        {
            for (int i = 0; i < this.innerLength; i++)
            {
                // Slot 0 is left unchanged.
                this.innerList[i + 1] = value;
            }
        }

        #endregion
    }
}
