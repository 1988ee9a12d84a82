using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe donnée du réseau de distribution de groupe pour le froid
    /// </summary>
    public class RT_Data_Distribution_Groupe_Froid : RT_Data_Distribution_Groupe
    {
        #region Attributs

        /// <summary>
        /// attribut privé locale de la variable RT_Data_Distribution_Groupe_Froid.Gest_2nd_Fr
        /// </summary>
        private E_Gest_2nd_Fr m_Gest_2nd_Fr;

        #endregion

        #region Constructeur/destructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Distribution_Groupe_Froid() : base() { }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Groupe_Froid() { }
        #endregion

        #region Accesseurs/mutateurs
        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Id_Dist_1re, attention se nomme distribution intergroupe froid dans les données d'entrées, issue de distribution intergroupe la donnée contiendra uniquement l'indice de distribution intergroupe froid et non le numéro du groupe ECS connecté car un groupe froid sera connecté à deux groupes ECS (un chaud et un froid)
        /// </summary>
        [RentaRo_Group("Distribution intergroupe")]
        [RentaRo_Link(Title = "Indice de distribution intergroupe", Link = "projet/distribution_intergroupe_froid")]
        public int Id_Dist_1re
        {
            // Id_Dist_1re has no DataMember, unlike the other properties here, so the
            // data-contract serializer leaves it out. Every accessor in this class except
            // Gest_2nd_Fr reads and writes an inherited field without the _Fr suffix, so the
            // cold-side name and the base name share one storage.
            get { return m_Id_Dist_1re; }
            set { m_Id_Dist_1re = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Gest_2nd_Fr, correspond au mode de gestion du système de refroidissement
        /// </summary>
        [RentaRo_Group("Paramètres du reseau en froid")]
        [DataMember]
        [RentaRo_Property(Title = "Mode de gestion du système de refroidissement", Value = "1")]
        public E_Gest_2nd_Fr Gest_2nd_Fr
        {
            // Backed by m_Gest_2nd_Fr, the only field declared in this class itself.
            get { return m_Gest_2nd_Fr; }
            set { m_Gest_2nd_Fr = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Mode_Reg_Debit_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "1")]
        public RT_Mode_Reg_Debit Mode_Reg_Debit_Fr
        {
            // Stored in the inherited m_Mode_Reg_Debit. The suffix exists only on the property
            // name, so setting Mode_Reg_Debit_Fr changes the value the base class holds.
            get { return m_Mode_Reg_Debit; }
            set { m_Mode_Reg_Debit = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Theta_Dep_Dim_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de départ constante", Unit = "°C", Value = "0")]
        public double Theta_Dep_Dim_Fr
        {
            // Applies to constant-departure regulation. Theta_Ret_Dim_Fr below covers the
            // constant-return case, and both default to 0.
            get { return m_Theta_Dep_Dim; }
            set { m_Theta_Dep_Dim = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Theta_Ret_Dim_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Fr
        {
            get { return m_Theta_Ret_Dim; }
            set { m_Theta_Ret_Dim = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de groupe entre départ et retour, liée au dimensionnement en refroidissement", Unit = "°C", Value = "0", Max = "0")]
        public double Delta_Theta_Em_Dim_Fr
        {
            // The property attribute sets Max to 0 instead of the Min 0 used elsewhere, so for
            // cooling this departure-return difference is bounded at zero or below.
            get { return m_Delta_Theta_Em_Dim; }
            set { m_Delta_Theta_Em_Dim = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Qnom_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de groupe en refroidissement", Unit = "m3/h", Value = "0")]
        public double Qnom_Fr
        {
            // Volume flow in m3/h, kept in the inherited m_Qnom.
            get { return m_Qnom; }
            set { m_Qnom = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Umoyen_Vc_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Fr
        {
            // The heated-volume and unheated-volume coefficients are kept in two separate
            // inherited fields, and both are bounded below by 0.
            get { return m_Umoyen_Vc; }
            set { m_Umoyen_Vc = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée Umoyen_Hvc_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Fr
        {
            get { return m_Umoyen_Hvc; }
            set { m_Umoyen_Hvc = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Gest_Circ_2nd_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de groupe en refroidissement", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Fr
        {
            get { return m_Gest_Circ_2nd; }
            set { m_Gest_Circ_2nd = value; }
        }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_Froid.Pcirculateur_Fr
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de groupe en refroidissement", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Fr
        {
            // Power in W, bounded below by 0, stored in the inherited m_Pcirculateur.
            get { return m_Pcirculateur; }
            set { m_Pcirculateur = value; }
        }

        #endregion


    }
}
