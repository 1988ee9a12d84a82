/*
 * Cooling variant of the group distribution network. It maps the _Fr inputs onto the same
 * protected base fields that the heating subclass uses, and adds its own management-mode field. It
 * links to an intergroup cooling distribution but exposes no tank index. The management mode and
 * the regulation mode both default to "1". Beyond getters and setters there is no logic. The class
 * is exposed to COM through its ProgId and AutoDual interface.
 */
using Enums = RT2012.Extensions.Enums;
namespace RT2012.Entree.Dis
{
    using RentaRo;
    using RT2012.Extensions;
    using System.Runtime.InteropServices;

    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Groupe_Froid")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_Groupe_Froid : RT_Data_Distribution_Groupe
    {
        #region //////////////////////////////////////////////////////////////////////// Attributs privés

        /// <summary>
        /// The heating subclass keeps its own separate m_Gest_2nd_Ch, so the management mode is the
        /// only cooling setting not stored in the base class.
        /// </summary>
        private E_Gest_2nd_Fr m_Gest_2nd_Fr;

        #endregion /////////////////////////////////////////////////////////////////// Fin Attributs privés

        #region //////////////////////////////////////////////////////////////////////// Constructeurs/Destructeur

        public RT_Data_Distribution_Groupe_Froid()
        {
        }

        ~RT_Data_Distribution_Groupe_Froid()
        {
        }

        #endregion ///////////////////////////////////////////////////////////////// Fin Constructeurs/Destructeur        

        #region //////////////////////////////////////////////////////////////////////// Distribution intergroupe
        /// <summary>
        /// Writes the same base field m_Id_Dist_1re as the heating subclass, but its link points to
        /// the intergroup cooling distributions.
        /// </summary>
        [RentaRo_Group( "Distribution intergroupe" )]
        [RentaRo_Link(Title="Indice de distribution intergroupe", Link = "projet/distribution_intergroupe_froid")]
        public int Id_Dist_1re
        {
            get
            {
                return m_Id_Dist_1re;
            }
            set
            {
                m_Id_Dist_1re = value;
            }
        }        
        #endregion ////////////////////////////////////////////////////////////// Fin Distribution intergroupe        
    

        #region //////////////////////////////////////////////////////////////////////// Paramètres reseau Froid
        /// <summary>
        /// Default text is "1" here, against "0" for the heating group's management mode.
        /// </summary>
        [RentaRo_Group( "Paramètres du reseau en froid" )]
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de gestion du système de refroidissement", Value = "1")]
        public E_Gest_2nd_Fr Gest_2nd_Fr
        {
            get { return m_Gest_2nd_Fr; }
            set { m_Gest_2nd_Fr = value; }
        }
        /// <summary>
        /// Reads and writes m_Mode_Reg_Debit, the same base field as Mode_Reg_Debit_Ch; only the
        /// declared default text differs between the two subclasses.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "1")]
        public Enums.RT_Mode_Reg_Debit Mode_Reg_Debit_Fr
        {
            get { return this.m_Mode_Reg_Debit; }
            set { this.m_Mode_Reg_Debit = value; }
        }
        /// <summary>
        /// Constant-supply design temperature for cooling in °C, stored in the shared
        /// m_Theta_Dep_Dim. Theta_Ret_Dim_Fr below covers constant-return regulation.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property( Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de départ constante", Unit = "°C", Value = "0" )]
        public double Theta_Dep_Dim_Fr
        {
            get { return m_Theta_Dep_Dim; }
            set { m_Theta_Dep_Dim = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Fr
        {
            get { return m_Theta_Ret_Dim; }
            set { m_Theta_Ret_Dim = value; }
        }
        /// <summary>
        /// The declared Max of 0 bounds this difference at zero or below. A design with 7 °C supply
        /// and 12 °C return would be entered as -5, not 5. The heating subclass declares no such
        /// bound on the same field.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de groupe entre départ et retour, liée au dimensionnement en refroidissement", Unit = "°C", Value = "0", Max="0")]
        public double Delta_Theta_Em_Dim_Fr
        {
            get { return m_Delta_Theta_Em_Dim; }
            set { m_Delta_Theta_Em_Dim = value; }
        }
        /// <summary>
        /// Nominal cooling flow in m3/h with no declared bound, stored in m_Qnom.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de groupe en refroidissement", Unit = "m3/h", Value = "0")]
        public double Qnom_Fr
        {
            get { return m_Qnom; }
            set { m_Qnom = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Fr
        {
            get { return m_Umoyen_Vc; }
            set { m_Umoyen_Vc = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Fr
        {
            get { return m_Umoyen_Hvc; }
            set { m_Umoyen_Hvc = value; }
        }
        /// <summary>
        /// The pump regulation mode and the pump power below share m_Gest_Circ_2nd and
        /// m_Pcirculateur with the heating subclass. The power is floored at 0 W.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de groupe en refroidissement", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Fr
        {
            get { return this.m_Gest_Circ_2nd; }
            set { this.m_Gest_Circ_2nd = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de groupe en refroidissement", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Fr
        {
            get { return m_Pcirculateur; }
            set { m_Pcirculateur = value; }
        }
        #endregion ///////////////////////////////////////////////////////////////// Fin Paramètres reseau Froid
    }
}
