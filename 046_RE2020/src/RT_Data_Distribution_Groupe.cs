using System;
using System.Runtime.Serialization;


namespace RE2020
{
    /// <summary>Data to calculate water temperature loss in a group network.
    /// None.
    /// <list type="bullet">
    /// <item><term>Lvc</term><description>Length of 2nd distribution network in the heated volume.</description></item>
    /// <item><term>Lhvc</term><description>Length of 2nd distribution network outside the heated volume.</description></item>
    /// <item><term>Gest_2nd_Ch</term><description>Mode de gestion de la température de départ du réseau de groupe en chauffage.</description></item>
    /// <item><term>Mode_Reg_Debit_Ch</term><description>Mode de régulation de fonctionnement en chauffage (régulation à débit variable ou régulation à débit constant).</description></item>
    /// <item><term>Theta_Dep_Dim_Ch</term><description>Température de départ de dimensionnement, pour une régulation à température de départ constante, en chauffage.</description></item>
    /// <item><term>Theta_Ret_Dim_Ch</term><description>Température de départ de dimensionnement, pour une régulation à température de retour constante, en chauffage.</description></item>
    /// <item><term>Delta_Theta_Em_Dim_Ch</term><description>Différence nominale de température dans le réseau de distribution de groupe entre départ et retour, liée au dimensionnement, en chauffage.</description></item>
    /// <item><term>Qnom_Ch</term><description>Débit volumique nominal dans le réseau de groupe, en chauffage.</description></item>
    /// <item><term>Umoyen_Vc_Ch</term><description>Coefficient de déperdition linéaire moyen du réseau de groupe pour le chauffage, sur sa fraction en volume chauffé.</description></item>
    /// <item><term>Umoyen_Hvc_Ch</term><description>Coefficient de déperdition linéaire moyen du réseau de groupe pour le chauffage, sur sa fraction hors volume chauffé.</description></item>
    /// <item><term>Gest_Circ_2nd_Ch</term><description>Mode de régulation du circulateur du réseau de groupe, en chauffage.</description></item>
    /// <item><term>Pcirculateur_Ch</term><description>Puissance du circulateur secondaire du réseau de groupe (en W), en chauffage.</description></item>
    /// </list></summary>
    /// Dependencies: None
    /// <since>2022-08</since>
    /// <version>2022-08</version> 
    public abstract class RT_Data_Distribution_Groupe : RT_Data_Objet_Base
    {
        /// <summary>
        /// These backing fields have generic names with no _Ch suffix; the heating subclass exposes
        /// them under _Ch names (Qnom_Ch reads m_Qnom). DataMember and the GARTARA attributes sit
        /// on the properties. Renaming a field therefore changes nothing those attributes describe,
        /// but renaming a property changes the member name they see. No field has an initializer,
        /// so all start at 0 or at the enum's 0 member.
        /// </summary>
        protected double m_Lvc;
        protected double m_Lhvc;
        protected E_Type_2nd m_Type_2nd;
        protected int m_Id_Et;
        /// <summary>
        /// Declared here but exposed only by RT_Data_Distribution_Groupe_Chaud, through
        /// Gest_Circ_2nd_Ch.
        /// </summary>
        protected E_Gest_Circ_2nd m_Gest_Circ_2nd;
        /// <summary>
        /// Typed RT_Mode_Reg_Debit, not the E_Mode_Reg_Debit_CTA enum that the CTA networks use.
        /// </summary>
        protected RT_Mode_Reg_Debit m_Mode_Reg_Debit;
        protected double m_Q2nd_Resid;
        protected double m_Qnom;
        protected double m_Delta_Theta_Em_Dim;
        protected double m_Theta_Dep_Dim;
        protected double m_Theta_Ret_Dim;
        /// <summary>
        /// m_Id_Dist_1re and m_Id_Ballon are read and written only through the heating subclass's
        /// link properties.
        /// </summary>
        protected int m_Id_Dist_1re;
        protected int m_Id_Ballon;
        protected double m_Pcirculateur;
        protected double m_Umoyen_Vc;
        protected double m_Umoyen_Hvc;

        #region Constructeur/Destructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Distribution_Groupe() : base() { }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Groupe() { }
        #endregion
        /// <summary>
        /// Type_2nd, Lvc, Lhvc, Q2nd_Resid and Id_Et are shared by every group network. The
        /// heating-specific values are exposed by the subclass.
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Configuration du Reseau")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Type de réseau de distribution de groupe",
           Value = "0")]
        public E_Type_2nd Type_2nd { get => m_Type_2nd; set => m_Type_2nd = value; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
            Title = "Longueur de réseau de distribution situé en volume chauffé",
            Unit = "m",
            Value = "0",
            Min = "0")]
        public double Lvc { get => m_Lvc; set => m_Lvc = value; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur de réseau de distribution situé hors volume chauffé",
           Unit = "m",
           Value = "0",
           Min = "0")]
        public double Lhvc { get => m_Lhvc; set => m_Lhvc = value; }

        

        /// <summary>
        /// Per its title, this minimum flow concerns variable-flow control (see Mode_Reg_Debit_Ch).
        /// It is stored whatever the mode and has no Min bound, unlike the lengths.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Débit minimal dans le cas d’une régulation à débit variable",
           Unit = "m3/h",
           Value = "0")]
        public double Q2nd_Resid { get => m_Q2nd_Resid; set => m_Q2nd_Resid = value; }

        #region Espace Tampon

        /// <summary>
        /// [-] : Espace tampon associé
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Espace tampon")]
        [GARTARADecoration.RentaRo_Link(
        Title = "Identifiant de l'espace tampon associé",
        Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get => m_Id_Et; set => m_Id_Et = value; }

        #endregion
    }

    /// <summary>
    /// Data Distribution groupe chaud. None.
    /// </summary>
    /// <since>2022-08</since>
    /// <version>2022-08</version>
    public class RT_Data_Distribution_Groupe_Chaud : RT_Data_Distribution_Groupe
    { 
        /// <summary>
        /// This is the only field declared in the subclass; every other heating property maps onto
        /// a base field.
        /// </summary>
        private E_Gest_2nd_Ch m_Gest_2nd_Ch;

        #region Constructeur/Destructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Distribution_Groupe_Chaud() : base() { }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Groupe_Chaud() { }
        #endregion


        #region Distribution 1ere

        /// <summary>
        /// [-] : Lien vers Distribution 1ère associée
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Distribution intergroupe")]
        [GARTARADecoration.RentaRo_Link(
            Title = "Indice de distribution intergroupe",
            Link = "projet/distribution_intergroupe_chaud")]
        public int Id_Dist_1re { get => m_Id_Dist_1re; set => m_Id_Dist_1re = value; }
        #endregion

        #region Conduit de stockage décentralisé
        /// <summary>
        /// [-] : Stockage décentralisé
        /// </summary>
        [GARTARADecoration.RentaRo_Link(
        Title = "Indice du ballon (dans le cas de productions type PCAD = CESCI ou CESCAI)",
        Link = "projet/pcad/ballon_decentralise")]
        public int Id_Ballon { get => m_Id_Ballon; set => m_Id_Ballon = value; }
        #endregion



        /// <summary>
        /// The attribute default is "0" here, whereas the CTA heating network declares "1" for its
        /// Gest_2nd_Ch.
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Paramètres du reseau en chaud")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de gestion de la température de départ du réseau de groupe",
           Value = "0")]
        public E_Gest_2nd_Ch Gest_2nd_Ch { get => m_Gest_2nd_Ch; set => m_Gest_2nd_Ch = value; }

        /// <summary>
        /// The property is backed by m_Mode_Reg_Debit. Its attribute default is "0", unlike the "1"
        /// on the CTA networks.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de régulation de fonctionnement",
           Value = "0")]
        public RT_Mode_Reg_Debit Mode_Reg_Debit_Ch { get => m_Mode_Reg_Debit; set => m_Mode_Reg_Debit = value; }

        /// <summary>
        /// The titles tie this temperature to constant-supply control and Theta_Ret_Dim_Ch to
        /// constant-return control. Both are kept, in m_Theta_Dep_Dim and m_Theta_Ret_Dim,
        /// regardless of the mode.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de départ constante",
          Unit = "°C",
           Value = "0")]
        public double Theta_Dep_Dim_Ch { get => m_Theta_Dep_Dim; set => m_Theta_Dep_Dim = value; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de retour constante",
          Unit = "°C",
           Value = "0")]
        public double Theta_Ret_Dim_Ch { get => m_Theta_Ret_Dim; set => m_Theta_Ret_Dim = value; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Différence nominale de température dans le réseau de distribution de groupe entre départ et retour, liée au dimensionnement en chauffage",
          Unit = "°C",
           Value = "0")]
        public double Delta_Theta_Em_Dim_Ch { get => m_Delta_Theta_Em_Dim; set => m_Delta_Theta_Em_Dim = value; }

        /// <summary>
        /// Volume flow is in m3/h: 1.8 m3/h is 0.5 L/s.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Débit volumique nominal dans le réseau de groupe en chauffage",
          Unit = "m3/h",
           Value = "0")]
        public double Qnom_Ch { get => m_Qnom; set => m_Qnom = value; }

        /// <summary>
        /// By its units this pairs with Lvc from the base: 15 m at 0.25 W/(m.K) gives 3.75 W per
        /// kelvin.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé",
          Unit = "W/(m.k)",
           Value = "0",
         Min = "0")]
        public double Umoyen_Vc_Ch { get => m_Umoyen_Vc; set => m_Umoyen_Vc = value; }

        /// <summary>
        /// Pairs with Lhvc, with the same unit and bound as the in-volume coefficient.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé",
          Unit = "W/(m.k)",
           Value = "0",
         Min = "0")]
        public double Umoyen_Hvc_Ch { get => m_Umoyen_Hvc; set => m_Umoyen_Hvc = value; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de régulation du circulateur du réseau de groupe en chauffage",
           Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Ch { get => m_Gest_Circ_2nd; set => m_Gest_Circ_2nd = value; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Puissance du circulateur du réseau de groupe en chauffage",
          Unit = "W",
           Value = "0",
           Min = "0")]
        public double Pcirculateur_Ch { get => m_Pcirculateur; set => m_Pcirculateur = value; }

    }
}
