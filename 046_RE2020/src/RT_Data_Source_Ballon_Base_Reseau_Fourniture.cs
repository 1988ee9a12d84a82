using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// District-heating substation source. The constructor creates the generator and sets its
    /// network to reseau_de_chaleur, so every new instance starts as a heating network. The
    /// properties above the constructor already go through M_Generateur.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Reseau_Fourniture))]
    [XmlRoot("Source_Ballon_Base_Reseau_Fourniture")]
    public class RT_Data_Source_Ballon_Base_Reseau_Fourniture : RT_Data_Source_Ballon_Base
	{
		#region Héritage : IData_Generateur

		/// <summary>
		/// Function du réseau de fourniture dans un réseau d'énergie thermique
		/// </summary>
		[DataMember]
		[RentaRo_Property (Title="Fonction du réseau de fourniture", Value="0")]
		public virtual E_Id_FouGen_Mod3 Id_Fou_Gen { get { return this.M_Generateur.Id_Fou_Gen; } set { this.M_Generateur.Id_Fou_Gen = value; } }

		/// <summary>
		/// Indice de priorité en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title="Indice de priorité en chauffage", Value="1", Min="1")]
		public virtual int Idpriorite_Ch { get { return this.M_Generateur.Idpriorite_Ch; } set { this.M_Generateur.Idpriorite_Ch = value; } }

		/// <summary>
		/// Indice de priorité en ECS
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title="Indice de priorité en Ecs", Value="1", Min="1")]
		public virtual int Idpriorite_Ecs { get { return this.M_Generateur.Idpriorite_Ecs; } set { this.M_Generateur.Idpriorite_Ecs = value; } }

		/// <summary>
		/// Nombre de générateurs identiques
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title="Nombre de générateurs identiques", Value="1", Min="1")]
		public override int Rdim { get { return this.M_Generateur.Rdim; } set { this.M_Generateur.Rdim = value; } }

        #endregion

        /// <summary>
        /// Contructeur
        /// </summary>
        public RT_Data_Source_Ballon_Base_Reseau_Fourniture() : base()
        { this.m_generateur = new RT_Data_Generateur_Reseau_Fourniture(); this.M_Generateur.Reseau = E_Reseau_Urbain.reseau_de_chaleur; }

        #region Generateur

        /// <summary>
        /// Private typed view of the generator. It returns null, and the properties throw, if
        /// m_generateur holds another type.
        /// </summary>
        private RT_Data_Generateur_Reseau_Fourniture M_Generateur
        {
            get { return this.m_generateur as RT_Data_Generateur_Reseau_Fourniture; }
        }

		/// <summary>
		/// Puissance d'échange de la sous-station dans les conditions nominales
		/// </summary>
		[DataMember]
		[RentaRo_Group("Caractéristiques")]
		[RentaRo_Property(Title="Puissance d'échange de la sous-station dans les conditions nominales", Unit="kW", Value="0", Min="0")]
		public virtual double P_Ess { get { return this.M_Generateur.P_Ess; } set { this.M_Generateur.P_Ess = value; } }

        /// <summary>
        /// Type du réseau de chaleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title="Type du réseau de chaleur", Value="0")]
        public virtual E_Reseau_Chaleur Reseau_Chaleur { get { return this.M_Generateur.Reseau_Chaleur; } set { this.M_Generateur.Reseau_Chaleur = value; } }

        /// <summary>
        /// Isolation du réseau de chaleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title="Type d'isolation du réseau de chaleur", Value="1")]
        public virtual E_Isolation_Reseau_Urbain Isolation_Du_Reseau { get { return this.M_Generateur.Isolation_Du_Reseau; } set { this.M_Generateur.Isolation_Du_Reseau = value; } }

        /// <summary>
        /// B_ss
        /// </summary>
        internal double B_ss
        { get { return this.M_Generateur.B_ss; } }

        /// <summary>
        /// D_ss
        /// </summary>
        internal double D_ss
        { get { return this.M_Generateur.D_ss; } }

        /// <summary>
        /// Theta_prs
        /// </summary>
        internal double Theta_prs
        { get { return this.M_Generateur.Theta_prs; } }

        #endregion
    }
}
