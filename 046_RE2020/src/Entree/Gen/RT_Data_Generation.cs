using RentaRo;
using RE2020.Entree.PostTraitement;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Démarrage du sous ensemble génération
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generation")]
    [DataContract]
    [KnownType(typeof(RT_Data_Generation))]
    public class RT_Data_Generation : RT_Data_Objet_Base
    {
        /// <summary>
        /// Internal back-reference, not a DataMember, so data-contract serialization never restores
        /// it.
        /// </summary>
        internal RT_Data_Projet projetParentData;

        #region Propriétés associées aux classes filles
        private RT_Data_Generateur_Collection m_Generateur_Collection;

        private RT_Data_Production_Stockage_Collection m_Production_Stockage_Collection;

        private RT_Data_Source_Amont_Collection m_Source_Amont_Collection;
        #endregion Propriétés associées aux classes filles

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Generation() : base()
        {
            // Objects built through this constructor start with empty collections rather than
            // null. DataContractSerializer does not call constructors, so in that case the
            // DataMember collections come only from the data. PostTraitement_Collection is not
            // created here and stays null until assigned.
            this.m_Generateur_Collection = new RT_Data_Generateur_Collection();
            this.m_Production_Stockage_Collection = new RT_Data_Production_Stockage_Collection();
            this.m_Source_Amont_Collection = new RT_Data_Source_Amont_Collection();
			// Not a DataMember, so this is the only place it gets a value unless a caller assigns
			// one.
			this.Distribution_Rafraichissement_Direct_Collection = new RT_Data_Distribution_Rafraichissement_Direct_Collection();
		}

        /// <summary>
        /// Priorité de fonctionnement des générateurs pour la génération
        /// </summary>
        [RentaRo_Group("Gestion de priorité")]
        [DataMember]
        [RentaRo_Property(Title = "Priorité de fonctionnement des générateurs pour la génération", Value = "1")]
        public E_Type_Priorite Type_Priorite { get; set; }
		/// <summary>
		/// Indique le raccordement entre les différents générateurs de la génération (utilisé pour les générateurs multiples sur eau): 0 : Permanent, 1 : Avec isolement
		/// </summary>
		[RentaRo_Group("Intégration de la génération")]
        [DataMember]
        [RentaRo_Property(Title = "Raccordement hydraulique des générateurs entre eux (cas de générateurs multiples sur eau): 0 : Permanent, 1 : Avec isolement", Value = "1")]
        public E_Type_Raccord_Gene Idraccord_Gnr { get; set; }

		/// <summary>
		/// Indique la solution de raccordement de la génération aux réseaux de distribution : 0 : Permanent, 1 : Avec isolement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type de raccordement de la génération aux réseaux de distribution", Value = "0")]
		public E_Type_Raccord_Reseau_Gene Idraccord_Reseau_Gen { get; set; }

		/// <summary>
		/// Indique si la génération est située en volume chauffé
		/// </summary>
		/// <version>RT 2012</version>
		[DataMember]
		[RentaRo_Property(Title = "Position de la génération en volume chauffe", Value = "0")]
        public E_Position_Gen Pos_Gen { get; set; }

        /// <summary>
        /// Bâtiment desservi par la génération
        /// </summary>
        [RentaRo_Link(Title= "Bâtiment où est localisée la génération", Link= "projet/batiment")]
        public Int32 Id_Bat { get; set; }

        /// <summary>
        /// Identifiant de l'espace tampon associé
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public Int32 Id_Et { get; set; }

		/// <summary>
		/// Type de Gestion de la température de génération pour le chauffage
		/// </summary>
		[RentaRo_Group("Fonctionnement en chauffage")]
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion de la température de génération en chauffage", Value = "1")]
        public E_Type_Gestion_Chaud Type_Gestion_Chaud_Gen { get; set; }

        /// <summary>
        /// Température de fonctionnement de la génération pour un fonctionnement à température constante
        /// </summary>
        /// <unit>°C</unit>
        /// <min>0</min>
        /// <max>100</max>
        /// <value>100</value>
        [DataMember]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération pour un fonctionnement à température constante", Value = "100", Unit = "°C", Min = "0", Max = "100")]
        public Double Theta_Wm_Ch { get; set; }

        /// <summary>
        /// Type de Gestion de la température de génération pour le refroidissement
        /// </summary>
        [RentaRo_Group("Fonctionnement en refroidissement")]
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion de la température de génération en refroidissement", Value = "1")]
        public E_Type_Gestion_Froid Type_Gestion_Froid_Gen { get; set; }

        /// <summary>
        /// Température de fonctionnement de la génération pour un fonctionnement à température constant. Dans le cas d'un générateur réversible, sa valeur correspond également à la source amont pour un fonctionnement à température constant.
        /// </summary>
        /// <unit>°C</unit>
        /// <min>0</min>
        /// <max>100</max>
        [DataMember]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération pour un fonctionnement à température constante", Value = "0", Unit = "°C", Min = "0", Max = "100")]
        public Double Theta_Wm_Fr { get; set; }

		/// <summary>
		/// Température de fonctionnement de la génération pour un fonctionnement à température constant. Dans le cas d'un générateur réversible, sa valeur correspond également à la source amont pour un fonctionnement à température constant.
		/// </summary>
		/// <unit>°C</unit>
		/// <min>0</min>
		/// <max>100</max>
		/// <default>70</default>
		[RentaRo_Group("Fonctionnement en Ecs")]
		[DataMember]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération en ECS (pour les générateurs instantanés)", Value = "70", Unit = "°C", Min = "0", Max = "100")]
        public Double Theta_Wm_Ecs { get; set; }


		#region Propriétés de type collection associées aux classes filles

		/// <summary>
		/// Collection des générateurs
		/// </summary>
		[DataMember]
        public RT_Data_Generateur_Collection Generateur_Collection
        {
            // The getter hands out the live collection, so adding through it changes this
            // generation.
            get { return this.m_Generateur_Collection; }
            // Replaces the whole collection; null is accepted and is not checked here.
            set { this.m_Generateur_Collection = value; }
        }

        /// <summary>
        /// Collection des volumes de stockage
        /// </summary>
        [DataMember]
        public RT_Data_Production_Stockage_Collection Production_Stockage_ECS_Collection
        {
            // Same live-collection rule as Generateur_Collection.
            get { return this.m_Production_Stockage_Collection; }
            set { this.m_Production_Stockage_Collection = value; }
        }

        /// <summary>
        /// Collection des sources amont des générateurs
        /// </summary>
        [DataMember]
        public RT_Data_Source_Amont_Collection Source_Amont_Collection
        {
            // Same live-collection rule; this is the collection whose ReadXml resolves extension
            // source types.
            get { return this.m_Source_Amont_Collection; }
            set { this.m_Source_Amont_Collection = value; }
        }

		/// <summary>
		/// Collection des distribution_refroidissement_direct associées à la génération
		/// </summary>
		public RT_Data_Distribution_Rafraichissement_Direct_Collection Distribution_Rafraichissement_Direct_Collection { get; set; }
		#endregion Propriétés de type collection associées aux classes filles
		
		/// <summary>
		/// Postraitements associées
		/// </summary>
		[DataMember]
		public RT_Data_PostTraitement_Collection PostTraitement_Collection { get; set; }
    }
}
