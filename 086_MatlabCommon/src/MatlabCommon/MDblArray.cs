namespace MatlabCommon
{
    using System;
    using System.Linq;

    /// <summary>
    /// Zweidimensionales Array aus Doubles, das mit Matlab vollständig kompatibel ist
    /// </summary>
    /// <created>09.01.2012</created>
    /// <changed>
    /// * 09.01.2012 : Umgestellt, sodass eine Instanzierung im Konstruktor der Produktrechnungs-Klasse möglich ist
    /// * 09.01.2012 : von TL_ArrayCommon nach MatlabCommon (Namespace) verschoben, von MDblList umbenannt
    /// </changed>
    public class MDblArray
    {
        #region "Variables"

        private double[,] innerArray;

        private int innerSizeX;

        private int innerSizeY;

        #endregion

        /// <summary>
        /// Konstruktor mit Gebersgröße in x- & y-Richtung
        /// </summary>
        /// <param name="sizeX">Größe in X-Richtung</param>
        /// <param name="sizeY">Größe in y-Richtung</param>
        /// <created>09.01.2012</created>
        public MDblArray(int sizeX, int sizeY)
        {
            // Dimensions are logical sizes; the valid indices are 1..sizeX and 1..sizeY.
            this.innerSizeX = sizeX;

            this.innerSizeY = sizeY;

            // +1, da ausschließlich Vektor-Index Matlab-gemäß beginnt! (->In diesem Fall 0)
            this.innerArray = new double[this.innerSizeX + 1, this.innerSizeY + 1];
        }

        #region "Public Functions"

        /// <summary>
        /// Auslesen der Maximum-Länge der Liste
        /// </summary>
        /// <created>09.01.2012</created>
        /// <changed>
        /// * 10.01.2012 : Umgestellt; Nachbildung der Matlab-Methode "length"
        /// </changed>
        public int MaxIndexX
        {
            get 
            { 
                return this.innerSizeX; 
            }
        }

        /// <summary>
        /// Auslesen der Maximum-Länge der Liste
        /// </summary>
        /// <created>09.01.2012</created>
        /// <changed>
        /// * 10.01.2012 : Umgestellt; Nachbildung der Matlab-Methode "length"
        /// </changed>
        public int MaxIndexY
        {
            get 
            { 
                return this.innerSizeY; 
            }
        }

        /// <summary>
        /// Ansprechung der Liste per Default-Klammern
        /// Option sowohl für Get als auch für Set
        /// </summary>
        /// <param name="i">X-Koordinate</param>
        /// <param name="j">Y-Koordinate</param>
        /// <created>16.12.2011</created>
        /// <returns>Wert an der Stelle i,j</returns>
        public double this[int i, int j]
        {
            get
            {
                // No index translation: row 0 and column 0 exist but are outside the data range.
                return this.innerArray[i, j];
            }

            set
            {
                this.innerArray[i, j] = value;
            }
        }

        /// <summary>
        /// Double-Struktur-Kopieren
        /// </summary>
        /// <created>16.12.2011</created>
        /// <returns>Der kopierte Double-Array</returns>
        public MDblArray Copy()
        {
            // BlockCopy copies the whole inner array, including row 0 and column 0, because both
            // arrays have the same dimensions.
            MDblArray retarray = new MDblArray(this.innerSizeX, this.innerSizeY);

            // Die Werte werden blockweise kopiert, nicht die Referenz auf das Array.
            Buffer.BlockCopy(this.innerArray, 0, retarray.innerArray, 0, this.innerArray.Length * sizeof(double));

            return retarray;
        }

        /// <summary>
        /// Reset auf einen einzelnen Wert.
        /// </summary>
        /// <param name="value">Wert</param>
        /// <created>09.01.2012</created>
        /// <remarks>Matlab-Funktion ähnl. Zeros; Ones; Sonst.</remarks>
        public void SetValue(double value)
        {
            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {   
                    // Row 0 and column 0 are left unchanged.
                    this.innerArray[i, j] = value;
                }
            }
        }

        /// <summary>
        /// Multiplikation mit einem Skalar
        /// </summary>
        /// <param name="value">Skalarwert</param>
        /// <returns>Ergebnisvektor</returns>
        /// <created>09.01.2012</created>
        public MDblArray Multiply(double value)
        {
            MDblArray retList = new MDblArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // Uses the dimensions of this array only; a smaller operand throws
                    // IndexOutOfRangeException, and a larger one is used only in part.
                    retList[i, j] = this.innerArray[i, j] * value;
                }
            }

            return retList;
        }

        /// <summary>
        /// Multiplikation mit einem 2d-Array
        /// </summary>
        /// <param name="multiplicator">Multiplikatorarray</param>
        /// <returns>Ergebnisvektor</returns>
        /// <created>09.01.2012</created>
        public MDblArray Multiply(MDblArray multiplicator)
        {
            MDblArray retList = new MDblArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // Multiplies element by element, not as a matrix product; the operand must be
                    // at least as large.
                    retList[i, j] = this.innerArray[i, j] * multiplicator[i, j];
                }
            }

            return retList;
        }

        /// <summary>
        /// Division per 2d-Array
        /// </summary>
        /// <param name="dividend">Divisor</param>
        /// <returns>Ergebnisvektor</returns>
        /// <created>10.01.2012</created>
        public MDblArray Divide(MDblArray dividend)
        {
            MDblArray retList = new MDblArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // Divides element by element; a zero divisor gives infinity or NaN, not an
                    // exception.
                    retList[i, j] = this.innerArray[i, j] / dividend[i, j];
                }
            }

            return retList;
        }

        /// <summary>
        /// Addition mit einem 2d-Array
        /// </summary>
        /// <param name="summand">Summandarray</param>
        /// <returns>Ergebnisvektor</returns>
        /// <created>09.01.2012</created>
        public MDblArray Add(MDblArray summand)
        {
            MDblArray retList = new MDblArray(this.innerSizeX, this.innerSizeY);
            
            for (int i = 1; i < this.innerSizeX + 1; i++)
            {   
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // The operand must be at least as large as this array.
                    retList[i, j] = this.innerArray[i, j] + summand[i, j];
                }
            }

            return retList;
        }

        /// <summary>
        /// Subtraktion mit einem 2d-Array
        /// </summary>
        /// <param name="subtract">Subtrahend</param>
        /// <returns>Ergebnisvektor</returns>
        /// <created>09.01.2012</created>
        public MDblArray Minus(MDblArray subtract)
        {
            MDblArray retList = new MDblArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // The operand must be at least as large as this array.
                    retList[i, j] = this.innerArray[i, j] - subtract[i, j];
                }
            }

            return retList;
        }

        /// <summary>
        /// Errechne den Mittelwert.
        /// </summary>
        /// <param name="lowerX">X-Koordinate des ersten Wertes</param>
        /// <param name="upperX">X-Koordinate des zweiten Wertes</param>
        /// <param name="lowerY">Y-Koordinate des ersten Wertes</param>
        /// <param name="upperY">Y-Koordinate des zweiten Wertes</param>
        /// <returns>Mittelwert des Arrays</returns>
        /// <created>09.01.2012</created>
        public double Mean(int lowerX, int upperX, int lowerY, int upperY)
        {
            // Variablendeklaration
            double retValue = 0;
            double cnt = 0;
            
            // Mittelung ---

            for (int i = lowerX; i <= upperX; i++)
            {
                // Bounds are inclusive and taken as given, so passing 0 includes the unused row or
                // column. Empty ranges give 0/0, which is NaN.
                for (int j = lowerY; j <= upperY; j++)
                {
                    retValue += this.innerArray[i, j];
                    cnt += 1;
                }
            }
            
            // cnt counts the values actually added, e.g. the range 1..2 by 1..3 gives 6.
            double retval2 = retValue / cnt;

            return retval2;
        }

        /// <summary>
        /// Bestimmung der Summe des Double-Arrays
        /// </summary>
        /// <returns>Summe</returns>
        /// <created>09.01.2012</created>
        public double Sum()
        {
            // Variablendeklaration / -initialisierung
            double retval = 0;

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                // Addiere Wert
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // Sums only the data range 1..size.
                    retval = retval + this.innerArray[i, j];
                }
            }

            return retval;
        }

        /// <summary>
        /// Bestimmung des Maximums des Double-Arrays
        /// </summary>
        /// <returns>Maximum</returns>
        /// <created>09.01.2012</created>
        public double Max()
        {
            // Variablendeklaration / -initialisierung
            double retval = double.MinValue;

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                // Vergleiche jeden Wert mit dem bestehenden Maximum
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // If the array is empty, double.MinValue is returned.
                    retval = Math.Max(this.innerArray[i, j], retval);
                }
            }

            return retval;
        }

        /// <summary>
        /// Bestimmung des Minimums des Double-Arrays
        /// </summary>
        /// <returns>Minimum</returns>
        /// <created>09.01.2012</created>
        public double Min()
        {
            // Variablendeklaration / -initialisierung
            double retval = double.MaxValue;

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                // Vergleiche jeden Wert mit dem bestehenden Minimum
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // If the array is empty, double.MaxValue is returned.
                    retval = Math.Min(this.innerArray[i, j], retval);
                }
            }

            return retval;
        }

        #endregion
    }
}
