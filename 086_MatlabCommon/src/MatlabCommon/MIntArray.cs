namespace MatlabCommon
{
    using System;
    using System.Linq;

    /// <summary>
    /// Zweidimensionales Array aus Integern, das mit Matlab vollständig kompatibel ist
    /// </summary>
    /// <created>09.01.2012</created>
    /// <changed>
    /// * 09.01.2012 : Umgestellt, sodass eine Instanzierung im Konstruktor der Produktrechnungs-Klasse möglich ist
    /// </changed>
    public class MIntArray
    {
        #region "Variables"

        /// <summary>
        /// Definition als Inner-Array
        /// </summary>
        private int[,] innerArray;

        /// <summary>
        /// Größe des internen Arrays in X-Richtung
        /// </summary>
        private int innerSizeX;

        /// <summary>
        /// Größe des internen Arrays in Y-Richtung
        /// </summary>
        private int innerSizeY;

        #endregion

        /// <summary>
        /// Konstruktor mit Gebersgröße in x- & y-Richtung
        /// </summary>
        /// <param name="sizeX">Größe in X-Richtung</param>
        /// <param name="sizeY">Größe in y-Richtung</param>
        /// <created>01.01.2012</created>
        public MIntArray(int sizeX, int sizeY)
        {
            // Same one-based layout as MDblArray, with int values.
            this.innerSizeX = sizeX;

            this.innerSizeY = sizeY;

            // +1, da ausschließlich Vektor-Index Matlab-gemäß beginnt! (->In diesem Fall 0)
            this.innerArray = new int[this.innerSizeX + 1, this.innerSizeY + 1];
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
        public int this[int i, int j]
        {
            get
            {
                return this.innerArray[i, j];
            }

            set
            {
                this.innerArray[i, j] = value;
            }
        }

        /// <summary>
        /// Integer-Struktur-Kopieren
        /// </summary>
        /// <created>16.12.2011</created>
        /// <returns>Der kopierte Integer-Array</returns>
        public MIntArray Copy()
        {
            MIntArray retarray = new MIntArray(this.innerSizeX, this.innerSizeY);

            // Die Werte werden blockweise kopiert, nicht die Referenz auf das Array.
            Buffer.BlockCopy(this.innerArray, 0, retarray.innerArray, 0, this.innerArray.Length * sizeof(int));

            return retarray;
        }

        /// <summary>
        /// Reset auf einen einzelnen Wert.
        /// </summary>
        /// <param name="value">Wert</param>
        /// <created>06.01.2012</created>
        /// <remarks>Matlab-Funktion ähnl. Zeros; Ones; Sonst.</remarks>
        public void SetValue(int value)
        {
            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {   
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
        public MIntArray Multiply(int value)
        {
            MIntArray retList = new MIntArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // Int multiplication is unchecked by default, so overflow wraps around without
                    // an error.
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
        public MIntArray Multiply(MIntArray multiplicator)
        {
            MIntArray retList = new MIntArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    retList[i, j] = this.innerArray[i, j] * multiplicator[i, j];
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
        public MIntArray Add(MIntArray summand)
        {
            MIntArray retList = new MIntArray(this.innerSizeX, this.innerSizeY);
            
            for (int i = 1; i < this.innerSizeX + 1; i++)
            {   
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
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
        public MIntArray Minus(MIntArray subtract)
        {
            MIntArray retList = new MIntArray(this.innerSizeX, this.innerSizeY);

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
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
                for (int j = lowerY; j <= upperY; j++)
                {
                    // Divides as double, so the mean is not truncated; empty ranges give NaN.
                    retValue += this.innerArray[i, j];
                    cnt += 1;
                }
            }
            
            double retval2 = retValue / cnt;

            return retval2;
        }

        /// <summary>
        /// Bestimmung der Summe des Integer-Arrays
        /// </summary>
        /// <returns>Summe</returns>
        /// <created>09.01.2012</created>
        public int Sum()
        {
            // Variablendeklaration / -initialisierung
            int retval = 0;

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                // Addiere Wert
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // The int sum can overflow and wrap around without an error in an unchecked
                    // context.
                    retval = retval + this.innerArray[i, j];
                }
            }

            return retval;
        }

        /// <summary>
        /// Bestimmung des Maximums des Integer-Arrays
        /// </summary>
        /// <returns>Maximum</returns>
        /// <created>09.01.2012</created>
        public int Max()
        {
            // Variablendeklaration / -initialisierung
            int retval = int.MinValue;

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                // Vergleiche jeden Wert mit dem bestehenden Maximum
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // If the array is empty, int.MinValue is returned.
                    retval = Math.Max(this.innerArray[i, j], retval);
                }
            }

            return retval;
        }

        /// <summary>
        /// Bestimmung des Minimums des Integer-Arrays
        /// </summary>
        /// <returns>Minimum</returns>
        /// <created>09.01.2012</created>
        public int Min()
        {
            // Variablendeklaration / -initialisierung
            int retval = int.MaxValue;

            for (int i = 1; i < this.innerSizeX + 1; i++)
            {
                // Vergleiche jeden Wert mit dem bestehenden Minimum
                for (int j = 1; j < this.innerSizeY + 1; j++)
                {
                    // If the array is empty, int.MaxValue is returned.
                    retval = Math.Min(this.innerArray[i, j], retval);
                }
            }

            return retval;
        }

        #endregion
    }
}
