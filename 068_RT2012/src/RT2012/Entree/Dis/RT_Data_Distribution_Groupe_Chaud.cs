/*
 * Heating variant of the group distribution network. It adds its own management-mode field and
 * maps the remaining heating inputs onto the protected fields inherited from
 * RT_Data_Distribution_Groupe, so Theta_Dep_Dim_Ch, Qnom_Ch, Pcirculateur_Ch and the rest read and
 * write m_Theta_Dep_Dim, m_Qnom, m_Pcirculateur and so on. Link properties tie the network to an
 * intergroup heating distribution and to a decentralised tank by integer index. There is no logic
 * beyond getters and setters. The class is exposed to COM through its ProgId and AutoDual
 * interface.
 */
using Enums = RT2012.Extensions.Enums;
namespace RT2012.Entree.Dis
{
    using RentaRo;
    using RT2012.Extensions;
    using System.Runtime.InteropServices;

    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Groupe_Chaud")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_Groupe_Chaud : RT_Data_Distribution_Groupe
    {
        #region //////////////////////////////////////////////////////////////////////// Attributs privés

        /// <summary>
        /// The only field this class declares itself; every other property here reads or writes a
        /// protected field of the base class.
        /// </summary>
        private E_Gest_2nd_Ch m_Gest_2nd_Ch;

        #endregion /////////////////////////////////////////////////////////////////// Fin Attributs privés

        #region //////////////////////////////////////////////////////////////////////// Constructeurs/Destructeur

        /// <summary>
        /// Empty constructor: fields keep the C# defaults (0, and the zero value for enums) unless
        /// the base constructor or a caller sets them.
        /// </summary>
        public RT_Data_Distribution_Groupe_Chaud()
        {
        }

        ~RT_Data_Distribution_Groupe_Chaud()
        {
        }

        #endregion ///////////////////////////////////////////////////////////////// Fin Constructeurs/Destructeur

        #region //////////////////////////////////////////////////////////////////////// Distribution intergroupe
        /// <summary>
        /// Stores an index into the intergroup heating distributions named in the link path. It is
        /// 0 when nothing is set, and the setter stores any int without checking it against that
        /// list.
        /// </summary>
        [RentaRo_Group( "Distribution intergroupe" )]
        [RentaRo_Link(Title="Indice de distribution intergroupe", Link = "projet/distribution_intergroupe_chaud")]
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
        /// <summary>
        /// Index of a decentralised tank, relevant per its title only for CESCI or CESCAI
        /// production. It writes the base field m_Id_Ballon, which the cooling subclass does not
        /// expose.
        /// </summary>
        [RentaRo_Link(Title = "Indice du ballon (dans le cas de productions type PCAD = CESCI ou CESCAI)", Link = "projet/pcad/ballon_decentralise")]
        public int Id_Ballon
        {
            get
            {
                return m_Id_Ballon;
            }

            set
            {
                m_Id_Ballon = value;
            }
        }
        #endregion ////////////////////////////////////////////////////////////// Fin Distribution intergroupe

        #region //////////////////////////////////////////////////////////////////////// Paramètres reseau Chauffage
        [RentaRo_Group( "Paramètres du reseau en chaud" )]
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de gestion de la température de départ du réseau de groupe", Value = "0")]
        public E_Gest_2nd_Ch Gest_2nd_Ch
        {
            get { return m_Gest_2nd_Ch; }
            set { m_Gest_2nd_Ch = value; }
        }
        /// <summary>
        /// Writes the shared base field m_Mode_Reg_Debit. Its default text is "0" here, while the
        /// cooling subclass declares "1" for the same field.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "0")]
        public Enums.RT_Mode_Reg_Debit Mode_Reg_Debit_Ch
        {
            get { return m_Mode_Reg_Debit; }
            set { m_Mode_Reg_Debit = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property( Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de départ constante", Unit = "°C", Value = "0" )]
        public double Theta_Dep_Dim_Ch
        {
            get { return m_Theta_Dep_Dim; }
            set { m_Theta_Dep_Dim = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Ch
        {
            get { return m_Theta_Ret_Dim; }
            set { m_Theta_Ret_Dim = value; }
        }
        /// <summary>
        /// Design supply-to-return temperature difference, with no declared bound. For example, 80
        /// °C supply and 60 °C return at design give 20 here.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de groupe entre départ et retour, liée au dimensionnement en chauffage", Unit = "°C", Value = "0")]
        public double Delta_Theta_Em_Dim_Ch
        {
            get { return m_Delta_Theta_Em_Dim; }
            set { m_Delta_Theta_Em_Dim = value; }
        }
        /// <summary>
        /// Nominal flow in m3/h. Like the temperatures above it declares no Min, whereas the loss
        /// coefficients and pump power below declare a floor of 0.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de groupe en chauffage", Unit = "m3/h", Value = "0")]
        public double Qnom_Ch
        {
            get { return m_Qnom; }
            set { m_Qnom = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Ch
        {
            get { return m_Umoyen_Vc; }
            set { m_Umoyen_Vc = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Ch
        {
            get { return m_Umoyen_Hvc; }
            set { m_Umoyen_Hvc = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de groupe en chauffage", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Ch
        {
            get { return m_Gest_Circ_2nd; }
            set { m_Gest_Circ_2nd = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de groupe en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Ch
        {
            get { return m_Pcirculateur; }
            set { m_Pcirculateur = value; }
        }
        #endregion ///////////////////////////////////////////////////////////////// Fin Paramètres reseau Chauffage

    }
}
