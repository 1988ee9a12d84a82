using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste.
    /// 
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste : COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        /// <summary>
        /// IProduction_Indirecte_ECS only reads this field. The class exposes no setter for it.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS m_Production_Indirecte_ECS;
        #region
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
        /// dans les conditions d'essais certifiés, les valeurs étant exprimées en Watt.
        /// Pour les moteurs gaz, les valeurs affichées sont les puissances utiles du moteur.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        /// <summary>
        /// La matrice Performances contient les valeurs des performances dans les conditions
        /// d'essais certifiés, la variation de la température de l'air extérieur en entrée 
        /// d'unité extérieure ou en entrée d'air des compresseurs et la variation de la
        /// température en sortie de l'unité intérieure ou de l'eau en aval du condenseur
        /// fonctionnant en mode thermodynamique chauffage dans les conditions d'essais
        /// certifiés.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les performances du générateur dans les conditions d'essais certifiés.
        /// Pour les moteurs gaz, les valeurs affichées sont les rendements du moteur.
        /// </summary>
        protected double[,] m_Matrice_Performances;
        /// <summary>
        /// La matrice Puissance Auxi Pleine Charge contient les valeurs des puissances absorbées
        /// par les auxiliaires de fonctionnement du générateur dans les conditions d'essais certifiés,
        /// la variation de la température de l'air extérieur en entrée d'unité extérieure ou en entrée
        /// d'air des compresseurs et la variation de la température en sortie de l'unité intérieure ou
        /// de l'eau en aval du condenseur fonctionnant en mode thermodynamique chauffage dans les
        /// conditions d'essais certifiés.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les puissances électriques absorbées par les auxiliaires du générateur
        /// dans les conditions d'essais certifiés, les valeurs étant exprimées en Watt.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;

        /// <summary>
        /// Cette matrice contient l'énergie utile ECS ou le rendement ECS du fonctionnement
        /// du générateur en mode thermodynamique chauffage, dans les conditions d'essais certifiés.
        /// </summary>
        protected double[,] m_Matrice_Eff_ECS;

        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS IProduction_Indirecte_ECS { get { return m_Production_Indirecte_ECS; } }

        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            // This returns the stored array, not a copy, so cell edits through it are seen by the
            // serializable view on its next read.
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Puissance_Absorbee_Pleine_Charge_Serializable
        {
            // The jagged view is rebuilt on every get, so edits to its rows are lost unless the
            // array is assigned back. A null matrix throws on read, because GetLength is called on
            // it.
            get { return Convert2DtoJagged(this.m_Matrice_Puissance_Absorbee_Pleine_Charge); }
            // The setter stores a new rectangular array whose width is the length of the first
            // jagged row.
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
            // The same rules apply: a fresh copy on each get, and a non-null matrix is needed
            // before reading.
            get { return Convert2DtoJagged(this.m_Matrice_Performances); }
            set { m_Matrice_Performances = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Puissance_Auxi_Pleine_Charge
        {
            get { return m_Matrice_Puissance_Auxi_Pleine_Charge; }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Puissance_Auxi_Pleine_Charge_Serializable
        {
            // The same rules apply to the auxiliary power matrix: a copy on each get, and it must
            // be non-null to read.
            get { return Convert2DtoJagged(this.m_Matrice_Puissance_Auxi_Pleine_Charge); }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Eff_ECS
        {
            get { return m_Matrice_Eff_ECS; }
            set { m_Matrice_Eff_ECS = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Eff_ECS_Serializable
        {
            // The ECS matrix follows the same conversion rules: a copy on each get, non-null to
            // read, and the width taken from the first row on set.
            get { return Convert2DtoJagged(this.m_Matrice_Eff_ECS); }
            set { m_Matrice_Eff_ECS = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// La température maximale d'utilisation du générateur est soit caractérisée par la température 
        /// en sortie d'unité intérieure ou en aval de l'échangeur à eau du condenseur dans les cas
        /// nominaux. 
        /// </summary>
        public E_Type_Lim_T Type_Lim_T { get; set; } 

        /// <summary>
        /// Le fonctionnement du moteur peut être à vitesse fixe "unique" ou à vitesse variable "modulante"
        /// </summary>
        public E_Fonctionnement_Moteur Fonct_Moteur { get; set; }

        /// <summary>
        /// Puissance minimale fournie par le générateur pour le fonctionnement en continu s'il est en
        /// marche arrêt à puissance maximale pour la production thermodynamique chauffage ou puissance
        /// minimale continue s'il est modulant, exprimée en % de la puissance maximale (si Pn mini utile
        /// perf directe non disponible
        /// </summary>
        public double LRcontmin { get; set; }

        /// <summary>
        /// Puissance minimale fournie par le générateur pour le fonctionnement en continu s'il est en
        /// marche arrêt à puissance maximale pour la production thermodynamique chauffage ou puissance
        /// minimale continue s'il est modulant, exprimée en % de la puissance maximale (Si Pn mini utile
        /// perf directe disponible)
        /// </summary>
        public double CCP_LRcontmin { get; set; }


        /// <summary>
        /// Coefficient de correction du débit d'eau.
        /// </summary>
        public double Deq { get; set; }

        /// <summary>
        /// Puissance électrique absorbée par auxiliaires en dehors période de chauffage
        /// </summary>
        public double Paux0 { get; set; }

        /// <summary>
        /// Coefficient de correction électrique du chauffage
        /// </summary>
        public double Paux_uint { get; set; }

        /// <summary>
        /// Débit d'eau de l'installation nominal
        /// </summary>
        public double Dfou0 { get; set; }

        /// <summary>
        /// Puissance absorbée nominale
        /// </summary>
        public double Pabs_Nom { get; set; }

        /// <summary>
        /// Efficacité ECS a Tpivot(60°C) = Psys -TauxCh.PpompeECS
        /// </summary>
        public double Eff_ECS_pivot { get; set; }

        /// <summary>
        /// Température eau froide première à Tecs_nom (54°C)
        /// </summary>
        public double Taval_ecs_nom { get; set; }

        /// <summary>
        /// Température max ECS
        /// </summary>
        public double Tecs_max { get; set; }

        /// <summary>
        /// Puissance électrique pompe ECS
        /// </summary>
        public double Ppompe_ECS { get; set; }
        #endregion

        #region Utils

        /// <summary>
        /// Convertit un tableau 2D en tableau jagged.
        /// </summary>
        public T[][] Convert2DtoJagged<T>(T[,] array2D)
        {
            // Header row 0 (air temperatures) and header column 0 (water temperatures) are copied
            // like any cell. Example: a 2x3 matrix gives 2 rows of 3 values, with jagged[1][0]
            // equal to array2D[1, 0].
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
            // jagged must be non-null and hold at least one row. An empty array throws an
            // IndexOutOfRangeException at jagged[0].
            int rows = jagged.Length;
            // Only row 0 sets the width. A shorter later row throws an IndexOutOfRangeException,
            // and a longer one has its extra values dropped. Example: row lengths of 5 and 6 give
            // a 2x5 array.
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
