/*
 * Holds the input data of an electric single-service thermodynamic generator: a performance
 * matrix, a full-load absorbed power matrix, a temperature limit type, a compressor operating mode
 * and several scalar parameters. Each property reads or writes its field directly with no check,
 * and the constructor adds nothing, so values stay at their initializers until a caller sets them.
 * The matrices start null, so readers must expect null before assignment.
 */
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using RT2012.Extensions;

namespace COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT
{
    /// <summary>
    /// Gestion des matrices de COMETH_Data_Generateur_Thermodynamique, les extensions de COMETH_Temperature_Base sont gérées dans COMETH_Temperature
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste : COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        //
        // Champs
        //
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge = null;
        protected double[,] m_Matrice_Performances = null;
        protected E_Type_Lim_T m_Type_Lim_T = E_Type_Lim_T.Pas_de_limite;
        /// <summary>
        /// No initializer, so it starts at the enum's zero value until Fonctionnement_Compresseur
        /// is set.
        /// </summary>
        protected E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur;
        /// <summary>
        /// The scalar parameters below all start at 0.
        /// </summary>
        protected double m_LRcontmin = 0;
        protected double m_CCP_LRcontmin = 0;
        protected double m_Deq = 0; 
        protected double m_Dfou0 = 0; 
        protected double m_Taux = 0; 
        protected double m_Pabs_Nom = 0;
        // Accesseurs
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            // Returns the stored array itself, so writes into it change this generator's matrix.
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = value; }
        }
        public double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
            set { m_Matrice_Performances = value; }
        }
        public E_Type_Lim_T Type_Lim_T
        {
            get { return m_Type_Lim_T; }
            set { m_Type_Lim_T = value; }
        }
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            get { return m_Fonctionnement_Compresseur; }
            set { m_Fonctionnement_Compresseur = value; }
        }
        public double LRcontmin
        {
            get { return m_LRcontmin; }
            set { m_LRcontmin = value; }
        }
        public double CCP_LRcontmin
        {
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }
        public double Deq
        {
            get { return m_Deq; }
            set { m_Deq = value; }
        }
        public double Dfou0
        {
            get { return m_Dfou0; }
            set { m_Dfou0 = value; }
        }
        public double Taux
        {
            get { return m_Taux; }
            set { m_Taux = value; }
        }
        public double Pabs_Nom
        {
            get { return m_Pabs_Nom; }
            set { m_Pabs_Nom = value; }
        }

        /// <summary>
        /// Does no setup; every field keeps its initializer, the matrices null and the numbers 0.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste()
        {
        }

        ~COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste()
        {
            m_Matrice_Puissance_Absorbee_Pleine_Charge = null;
            m_Matrice_Performances = null;
        }
    }
}
