/*
 * Holds the input data shared by the gas single-service thermodynamic generators: three matrices
 * for performance, full-load absorbed power and full-load auxiliary power, a temperature limit
 * type, a burner operating mode, scalar parameters and the EchangeurEauFumees flag. Each property
 * reads or writes its field directly with no check, and the constructor adds nothing. The heating
 * and cooling subclasses read Type_Lim_T to decide whether their own temperature bounds are
 * reported.
 */
using COMETH.Moteur.Gen.Generateur;
using RT2012.Extensions;

namespace COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz
{
    /// <summary>
    /// Réprésentation d'un générateur thermodynamique à energie gaz
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste : COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        protected double[, ] m_Matrice_Puissance_Absorbee_Pleine_Charge = null;
        protected double[, ] m_Matrice_Performances = null;
        /// <summary>
        /// All three matrices start null; readers must expect null until a caller assigns them.
        /// </summary>
        protected double[, ] m_Matrice_Puissance_Auxi_Pleine_Charge = null;
        /// <summary>
        /// Left at Pas_de_limite, the heating subclass reports 100.0 and the cooling subclass 0.0
        /// instead of their stored bounds.
        /// </summary>
        protected E_Type_Lim_T m_Type_Lim_T = E_Type_Lim_T.Pas_de_limite;
        /// <summary>
        /// No initializer, so it starts at the enum's zero value.
        /// </summary>
        protected E_Fonctionnement_Bruleur m_Fonctionnement_Bruleur;
        /// <summary>
        /// The scalar parameters start at 0 and EchangeurEauFumees at false.
        /// </summary>
        protected double m_LRcontmin = 0;
        protected double m_CCP_LRcontmin = 0;
        protected double m_Deq = 0; 
        protected double m_Paux0 = 0;
        protected double m_Rdt_Comp = 0;
        protected double m_Pertes_40deg = 0;
        protected double m_Pabs_Nom = 0;
        protected double m_Dfou0 = 0;
        protected bool m_EchangeurEauFumees = false;
        
        // Accesseurs
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            // Returns the stored array itself, so writing into it changes this generator's data.
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = value; }
        }
        public double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
            set { m_Matrice_Performances = value; }
        }
        public double[,] Matrice_Puissance_Auxi_Pleine_Charge
        {
            get { return m_Matrice_Puissance_Auxi_Pleine_Charge; }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = value; }
        }
        public E_Type_Lim_T Type_Lim_T
        {
            get { return m_Type_Lim_T; }
            set { m_Type_Lim_T = value; }
        }
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur
        {
            get { return m_Fonctionnement_Bruleur; }
            set { m_Fonctionnement_Bruleur = value; }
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
        public double Paux0
        {
            get { return m_Paux0; }
            set { m_Paux0 = value; }
        }
        public double Rdt_Comp
        {
            get { return m_Rdt_Comp; }
            set { m_Rdt_Comp = value; }
        }
        public double Pertes_40deg
        {
            get { return m_Pertes_40deg; }
            set { m_Pertes_40deg = value; }
        }
        public double Pabs_Nom
        {
            get { return m_Pabs_Nom; }
            set { m_Pabs_Nom = value; }
        }
        public double Dfou0
        {
            get { return m_Dfou0; }
            set { m_Dfou0 = value; }
        }
        public bool EchangeurEauFumees
        {
            get { return m_EchangeurEauFumees; }
            set { m_EchangeurEauFumees = value; }
        }

        /// <summary>
        /// Does no setup beyond the base constructor, so fields keep their initializers.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste()
        {
        }

        ~COMETH_Data_Generateur_Thermodynamique_Gaz_MonoPoste()
        {
        }
    }
}
