#region Path et encodage
// RT_Source_Ballon_Appoint_Reseau_Fourniture.cs : Données d'entrée de la fonction Reseau_Fourniture
#endregion
#region version log
/* RT_Source_Ballon_Appoint_Reseau_Fourniture.cs
 * 02/06/2025
 * */
#endregion

using System;
using RE2020.GARTARADecoration;
#region Using directive
using System.Runtime.Serialization;
using System.Xml.Serialization;
#endregion

namespace RE2020
{
    /// <summary>
    /// Récupère les propriétés pour le réseau de fourniture
    /// </summary>
#if ! SILENT
    [DataContract]
    [KnownType(typeof (RT_Data_Source_Ballon_Appoint_Reseau_Fourniture))]
#endif
    [XmlRoot("Source_Ballon_Appoint_Reseau_Fourniture")]
    public class RT_Data_Source_Ballon_Appoint_Reseau_Fourniture : RT_Data_Source_Ballon_Appoint
    {
        #region Ctor
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Source_Ballon_Appoint_Reseau_Fourniture()
        {
            m_generateur = new RT_Data_Generateur_Reseau_Fourniture();
            M_Generateur.Reseau = E_Reseau_Urbain.reseau_de_chaleur;
        }
        #endregion

        #region Properties

        /// <summary>
        /// Pour avoir directement le générateur sous une certaine forme sans le caster à chaque fois
        /// </summary>
        RT_Data_Generateur_Reseau_Fourniture M_Generateur
        {
            get { return m_generateur as RT_Data_Generateur_Reseau_Fourniture; }
        }
        /// <summary>
        /// Fonction du réseau de fourniture
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual new E_Id_FouGen_Mod3 Id_Fou_Gen
        {
            get { return M_Generateur.Id_Fou_Gen; }
            set { M_Generateur.Id_Fou_Gen = value; }
        }

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual new int Idpriorite_Ch
        {
            get { return M_Generateur.Idpriorite_Ch; }
            set { M_Generateur.Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public virtual new int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Nombre de générateurs en parallèle
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }

        /// <summary>
        /// P_Ess
        /// </summary>
        [RentaRo_Group("Caractéristiques")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance d'échange de la sous-station dans les conditions nominales", Unit="kW", Value = "0", Min = "0")]
        public virtual double P_Ess
        {
            get { return M_Generateur.P_Ess; }
            set { M_Generateur.P_Ess = value; }
        }

        /// <summary>
        /// Type Reseau_Chaleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type du réseau de chaleur", Value = "0")]

        public virtual E_Reseau_Chaleur Reseau_Chaleur
        {
            get { return M_Generateur.Reseau_Chaleur; }
            set { M_Generateur.Reseau_Chaleur = value; }
        }

        /// <summary>
        /// Isolation_Du_Reseau
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'isolation du réseau de chaleur", Value = "1")]
        public virtual E_Isolation_Reseau_Urbain Isolation_Du_Reseau
        {
            get { return M_Generateur.Isolation_Du_Reseau; }
            set { M_Generateur.Isolation_Du_Reseau = value; }
        }

        internal double B_ss
        {
            get { return M_Generateur.B_ss; }
        }

        internal double D_ss
        {
            get { return M_Generateur.D_ss; }
        }

        internal double Theta_prs
        {
            get { return M_Generateur.Theta_prs; }
        }
        #endregion
    }
}
