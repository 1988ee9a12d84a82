/*
 * Holds the input data for one greywater heat exchanger as a COM-visible data contract: its
 * efficiency status, a fixed efficiency used for the simplified representation, a transient
 * coefficient and the index of the generation it belongs to. Each property only stores and returns
 * its backing field; the RentaRo attributes supply titles, default values and minimums for
 * editing. Id_Gen carries no DataMember attribute, so data contract serialization skips it, and it
 * is tied to a generation only through its RentaRo link.
 */
using COMETH.Extensions.Interfaces_Extension.Enums;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Emi
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Emi.RT_Data_Echangeur_EG")]
    [DataContractAttribute]
    [KnownTypeAttribute(typeof(RT_Data_Echangeur_EG))]
    public class RT_Data_Echangeur_EG : RT_Data_Objet_Base
    {
        #region Variables privées
        /// <summary>
        /// An unset field holds the enum's zero value, which matches the "0" default declared on
        /// the property.
        /// </summary>
        private E_Statut_Efficacite_Recuperateur m_Statut_Efficacite_Recuperateur;
        private double m_Efficacite_Echangeur_fixe;
        private double m_Ctrans;
        /// <summary>
        /// Any int is accepted; this class does not check that the index refers to an existing
        /// generation.
        /// </summary>
        private int m_Id_Generation;
        #endregion

        #region Accesseurs - Mutateurs
        /// <summary>
        /// Statut de l'efficacité du récupérateur de chaleur sur les eaux grises (-)
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Statut de l'efficacité du récupérateur de chaleur sur les eaux grises", Value = "0", Min="0",Unit="-")]
        public E_Statut_Efficacite_Recuperateur Statut_Efficacite_Recuperateur
        {
            get { return m_Statut_Efficacite_Recuperateur; }
            set { m_Statut_Efficacite_Recuperateur = value; }
        }

        /// <summary>
        /// Efficacité de l'échangeur de chaleur sur les eaux grises pour une représentation simplifiée (-)
        /// </summary>
        [RentaRo_Group("Calcul de l'efficacité")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Efficacité de l'échangeur de chaleur sur les eaux grises pour une représentation simplifiée", Value = "0", Min = "0")]
        public double Efficacite_Echangeur_fixe
        {
            get { return m_Efficacite_Echangeur_fixe; }
            set { m_Efficacite_Echangeur_fixe = value; }
        }

        /// <summary>
        /// Coefficient transitoire de l'échangeur
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Coefficient transitoire de l'échangeur", Value = "0", Min = "0",Unit ="-")]
        public double Ctrans
        {
            get { return m_Ctrans; }
            set { m_Ctrans = value; }
        }

        /// <summary>
        /// Without a DataMember attribute this value is left out of data contract serialization,
        /// unlike the three properties above.
        /// </summary>
        [RentaRo_Group("Generation")]
        [RentaRo_Link(Title = "Indice de la generation", Link = "projet/generation")]
        public int Id_Gen
        {
            get { return m_Id_Generation; }
            set { m_Id_Generation = value; }
        }
        #endregion


        #region Constructeur
        /// <summary>
        /// This constructor assigns nothing itself, so all four values start at zero until set.
        /// </summary>
        public RT_Data_Echangeur_EG() : base()
        {
        }
        #endregion
    }
}
