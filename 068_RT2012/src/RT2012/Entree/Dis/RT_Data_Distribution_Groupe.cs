/*
 * Abstract base shared by the heating and cooling group distribution networks. It declares
 * protected backing fields for every network parameter, but publicly exposes only the settings
 * common to both modes: network type, lengths inside and outside the heated volume, residual flow
 * and the buffer-space link. RT_Data_Distribution_Groupe_Chaud and
 * RT_Data_Distribution_Groupe_Froid wrap the same fields under _Ch or _Fr names. A given instance
 * therefore stores one set of network values, whichever mode's names are used to reach them.
 */
using Enums = RT2012.Extensions.Enums;
namespace RT2012.Entree.Dis
{
    using RentaRo;
    using RT2012.Extensions;
    using System;

    public abstract class RT_Data_Distribution_Groupe : RT_Data_Objet_Base
    {
        #region //////////////////////////////////////////////////////////////////////// Attributs privés

        protected double m_Lvc;
        protected double m_Lhvc;
        protected E_Type_2nd m_Type_2nd;

        protected int m_Id_Et;


        // Paramètres réseau 
        protected E_Gest_Circ_2nd m_Gest_Circ_2nd;
        /// <summary>
        /// Shared by the subclasses' Mode_Reg_Debit_Ch and Mode_Reg_Debit_Fr properties. The fields
        /// from here down to m_Umoyen_Hvc are likewise reached only through subclass properties.
        /// </summary>
        protected Enums.RT_Mode_Reg_Debit m_Mode_Reg_Debit;
        protected double m_Q2nd_Resid;
        protected double m_Qnom;
        protected double m_Delta_Theta_Em_Dim;
        protected double m_Theta_Dep_Dim;
        protected double m_Theta_Ret_Dim;
        protected int m_Id_Dist_1re;
        /// <summary>
        /// In these files only the heating subclass exposes this field.
        /// </summary>
        protected int m_Id_Ballon;
        protected double m_Pcirculateur;
        protected double m_Umoyen_Vc;
        protected double m_Umoyen_Hvc;


        #endregion ///////////////////////////////////////////////////////////////////// Attributs privés



        #region //////////////////////////////////////////////////////////////////////// Constructeurs/Destructeur

        public RT_Data_Distribution_Groupe()
        {

        }

        ~RT_Data_Distribution_Groupe()
        {
        }

        #endregion //////////////////////////////////////////////////////////////////// Constructeurs/Destructeur        


        #region //////////////////////////////////////////////////////////////////////// Configuration du Reseau
        [RentaRo_Group("Configuration du Reseau")]
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Type de réseau de distribution de groupe", Value = "0")]
        public E_Type_2nd Type_2nd
        {
            get { return m_Type_2nd; }
            set { m_Type_2nd = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Longueur de réseau de distribution situé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lvc
        {
            get { return m_Lvc; }
            set { m_Lvc = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Longueur de réseau de distribution situé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double Lhvc
        {
            get { return m_Lhvc; }
            set { m_Lhvc = value; }
        }     
        /// <summary>
        /// Minimum flow for variable-flow regulation, in m3/h. No lower bound is declared, unlike
        /// Lvc and Lhvc.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Débit minimal dans le cas d’une régulation à débit variable", Unit = "m3/h", Value = "0")]
        public double Q2nd_Resid
        {
            get { return m_Q2nd_Resid; }
            set { m_Q2nd_Resid = value; }
        }
        #endregion ///////////////////////////////////////////////////////////////////// Configuration du Reseau

        #region //////////////////////////////////////////////////////////////////////// Espace Tampon

        /// <summary>
        /// Links to a buffer space by integer identifier, through the path given in RentaRo_Link.
        /// Unlike the properties above, it carries no DataMember attribute.
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et
        {
            get  { return m_Id_Et;  }
            set  {  m_Id_Et = value;  }
        }
        #endregion ///////////////////////////////////////////////////////////////////// Espace Tampon
    }
}
