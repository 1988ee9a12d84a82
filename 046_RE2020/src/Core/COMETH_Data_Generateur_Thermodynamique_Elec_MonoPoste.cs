namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste.
    /// 
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste : COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        #region debut
        /// <summary>
        /// La matrice Puissance Absorbee contient les valeurs des puissances absorbées dans
        /// les conditions d'essais certifiés, la variation de la température de l'air
        /// extérieur en entrée d'unité extérieure ou en entrée d'air des compresseurs et
        /// la variation de la température en sortie de l'unité intérieure ou de l'eau en
        /// aval du condenseur fonctionnant en mode thermodynamique chauffage.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les puissances électriques absorbées par le générateur
        /// dans les conditions d'essais certifiés, les valeurs étant exprimées en Watt
        /// </summary>
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        /// <summary>
        /// La matrice Performances contient les valeurs des performances dans les
        /// conditions d'essais certifiés, la variation de la température de l'air
        /// extérieur en entrée d'unité extérieure ou en entrée d'air des compresseurs
        /// et la variation de la température en sortie de l'unité intérieure ou de l'eau
        /// en aval du condenseur fonctionnant en mode thermodynamique chauffage dans
        /// les conditions d'essais certifiés.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les performances du générateur dans les conditions d'essais certifiés.
        /// </summary>
        protected double[,] m_Matrice_Performances;
        
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            // This returns the stored array itself, so cells edited through it are seen by the
            // serializable view on its next read.
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Puissance_Absorbee_Pleine_Charge_Serializable
        {
            // The jagged view is a fresh copy on each get, so changes to its rows are lost unless
            // the array is assigned back. Reading needs a non-null matrix, since GetLength is
            // called on it.
            get { return Convert2DtoJagged(this.m_Matrice_Puissance_Absorbee_Pleine_Charge); }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
            set { m_Matrice_Performances = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Performances_Serializable
        {
            // The same rules as the absorbed power view apply: a copy on each get, and a non-null
            // matrix is required before reading.
            get { return Convert2DtoJagged(this.m_Matrice_Performances); }
            set { m_Matrice_Performances = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// Limite de fonctionnement en température
        /// </summary>
        public E_Type_Lim_T Type_Lim_T { get; set; }

        /// <summary>
        /// Le choix MARCHE_ARRÊT autorise la marche du générateur au-dessous de la puissance minimum du
        /// générateur.
        /// Le choix MODULANT autorise la modulation de la puissance du générateur jusqu'à 0 Watt.
        /// Le choîx CASCADE "MARCHE_ARRÊT" indique que pour atteindre une puissance en-dessous de la
        /// puissance minimale seul le cascadage des générateurs est autorisé
        /// Le choix CASCADE "MODULANT" indique que pour atteindre une puissance en-dessous de la
        /// puissance minimale seul le cascadage des générateurs comme moyen de modulation est autorisé
        /// </summary>
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        /// <summary>
        /// Puissance minimale fournie par le générateur pour le fonctionnement en continu s'il est en
        /// marche arrêt à puissance maximale ou puissance minimale continue s'il est modulant, expri-
        /// mée en % de la puissance maximale (si Pn mini utile perf directe non disponible)
        /// </summary>
        public double LRcontmin { get; set; }

        /// <summary>
        /// puissance minimale fournie par le générateur pour le fonctionnement en continu s'il est en
        /// marche arrêt à puissance maximale ou puissance minimale continue s'il est modulant, exprimée
        /// en % de la puissance maximale (Si Pn mini utile perf directe disponible)
        /// </summary>
        public double CCP_LRcontmin { get; set; }

        /// <summary>
        /// Coefficient de correction du débit d'eau
        /// </summary>
        public double Deq { get; set; }

        /// <summary>
        /// Débit d'eau de l'installation nominal
        /// </summary>
        public double Dfou0 { get; set; }

        /// <summary>
        /// Taux
        /// </summary>
        public double Taux { get; set; }

        /// <summary>
        /// Puissance nominale absorbée
        /// </summary>
        public double Pabs_Nom { get; set; }
        #endregion

        #region Utils

        /// <summary>
        /// Convertit un tableau 2D en tableau jagged.
        /// </summary>
        public T[][] Convert2DtoJagged<T>(T[,] array2D)
        {
            // Row 0 carries the outside air temperatures and column 0 the water temperatures. Both
            // are copied as plain cells. Example: a 4x5 matrix gives 4 rows of 5 values, with
            // jagged[0][3] equal to array2D[0, 3].
            int rows = array2D.GetLength(0);
            int cols = array2D.GetLength(1);
            T[][] jagged = new T[rows][];

            for (int i = 0; i < rows; i++)
            {
                jagged[i] = new T[cols];
                for (int j = 0; j < cols; j++)
                {
                    jagged[i][j] = array2D[i, j];
                }
            }

            return jagged;
        }

        /// <summary>
        /// Convertit un tableau jagged en tableau 2D.
        /// </summary>
        public T[,] ConvertJaggedto2D<T>(T[][] jagged)
        {
            // jagged must be non-null with at least one row. Zero rows make jagged[0] throw an
            // IndexOutOfRangeException.
            int rows = jagged.Length;
            // The width comes from row 0 alone. A shorter later row throws an
            // IndexOutOfRangeException, and a longer one is cut to that width. Example: row
            // lengths of 3 and 2 throw at [1][2].
            int cols = jagged[0].Length;
            T[,] array2D = new T[rows, cols];

            for (int i = 0; i < rows; i++)
            {
                for (int j = 0; j < cols; j++)
                {
                    array2D[i, j] = jagged[i][j];
                }
            }

            return array2D;
        }
        #endregion
    }
}
