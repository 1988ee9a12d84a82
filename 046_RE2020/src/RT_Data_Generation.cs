using System;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Collections.Generic;
using RE2020.GARTARADecoration;


namespace RE2020
{
	#region Data
	/// <summary>
	/// Every collection is created at construction, so none is null unless a setter assigns null.
	/// Distribution_Rafraichissement_Direct_Collection, Id_Bat and Id_Et carry no DataMember, so a
	/// DataContract serialiser leaves them out. XmlSerializer still writes them as public
	/// properties. Auto-properties start at C# defaults rather than at the attribute Value:
	/// Theta_Wm_Ecs starts at 0, not 70, and Theta_Wm_Ch starts at 0, not 100. Theta_Wm_Ch and
	/// Theta_Wm_Fr are meant for constant-temperature management, and the range for both is 0 to
	/// 100 °C.
	/// </summary>
	[System.Runtime.Serialization.DataContract]
	[KnownType(typeof(RT_Data_Generation))]
	public class RT_Data_Generation : RT_Data_Objet_Base
    {
        #region Attributs
        /// <summary>
		/// Composition du projet parent, affecté par le projet lors du chargement des données
		/// </summary>
		internal RT_Data_Projet projetParentData;

        #endregion
        #region Collections

        /// <summary>
        /// Collection de Générateurs de chauffage
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        public RT_Data_Generateur_Collection Generateur_Collection { get; set; } = new RT_Data_Generateur_Collection();

        /// <summary>
        /// Collection de production stockage ecs de l'identificateur id
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        public RT_Data_Production_Stockage_Collection Production_Stockage_ECS_Collection { get; set; } = new RT_Data_Production_Stockage_Collection();
        /// <summary>
        /// Collection de Sources amont pour les génerateurs
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        public RT_Data_Source_Amont_Collection Source_Amont_Collection { get; set; } = new RT_Data_Source_Amont_Collection();
      

        /// <summary>
        /// Collection de systemes de rafraîchissement direct d'identifiant id
        /// </summary>
        public RT_Data_Distribution_Rafraichissement_Direct_Collection Distribution_Rafraichissement_Direct_Collection { get; set; } = new RT_Data_Distribution_Rafraichissement_Direct_Collection();

        /// <summary>
        /// Collection de post traitements associés à la génération d'identifiant id
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        public RT_Data_PostTraitement_Collection PostTraitement_Collection { get; set; } = new RT_Data_PostTraitement_Collection();
        #endregion

        #region Constructeurs
        public RT_Data_Generation()
        {
        }
        #endregion

        #region Accesseurs Donnees Gestion des priorites
        /// <summary>
        /// 0 si le 1 est prioritaire par rapport au 2 (cas de générateurs multiples sur eau) - 1 si c'est l'inverse - 2 si c'est en parallèle - 3 si c'est en secours -  4 priorité de 1 par rapport à 2 et en parrallele avec 3
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Group("Gestion de priorité")]
        [RentaRo_Property(Title = "Priorité de fonctionnement des générateurs pour la génération", Value = "1")]
        public E_Type_Priorite Type_Priorite { get; set; }
        #endregion

        #region Accesseurs Données integration de la génération
        /// <summary>
		/// 0 - Permanent		1 - Avec isolement
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Group("Intégration de la génération")]
        [RentaRo_Property(Title = "Raccordement hydraulique des générateurs entre eux (cas de générateurs multiples sur eau): 0 : Permanent, 1 : Avec isolement", Value = "1")]
        public E_Type_Raccord_Gene Idraccord_Gnr { get; set; }
		/// <summary>
		/// 0 : maillé ou bouclé
		/// 1 : réseau en antenne ou mixte
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Type de raccordement de la génération aux réseaux de distribution", Value = "0")]
        public E_Type_Raccord_Reseau_Gene Idraccord_Reseau_Gen { get; set; }
		/// <summary>
		/// 0 : génération hors volume chauffé
		/// 1 : génération en volume chauffé
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Position de la génération en volume chauffe", Value = "0")]
        public E_Position_Gen Pos_Gen { get; set; }
        /// <summary>
        /// Id du bâtiment où sont localisés les générateurs
        /// </summary>
        [RentaRo_Link(Title = "Bâtiment où est localisée la génération", Link = "projet/batiment")]
        public Int32 Id_Bat { get; set; }
        /// <summary>
        /// Id de l'espace tampon localisée dans le bâtiment de la génération (qu'au niveau espace de référence)
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public Int32 Id_Et { get; set; }
        #endregion

        #region Accesseurs Types de gestion des températures en mode chauffage
        /// <summary>
        /// 1 : Squelette   2 : Température constante
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Group("Fonctionnement en chauffage")]
        [RentaRo_Property(Title = "Type de gestion de la température de génération en chauffage", Value = "1")]
        public E_Type_Gestion_Chaud Type_Gestion_Chaud_Gen { get; set; }
		/// <summary>
		/// Température de fonctionnement du générateur pour le chauffage en cas de gestion en température constante du générateur
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération pour un fonctionnement à température constante", Value = "100", Unit = "°C", Min = "0", Max = "100")]
        public double Theta_Wm_Ch { get; set; }
        #endregion

        #region Accesseurs Types de gestion des températures en mode Refroidissement
        /// <summary>
        /// 1 : température de consigne issue de la courbe d’eau	2 : température constante
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Group("Fonctionnement en refroidissement")]
        [RentaRo_Property(Title = "Type de gestion de la température de génération en refroidissement", Value = "1")]
        public E_Type_Gestion_Froid Type_Gestion_Froid_Gen { get; set; }
		/// <summary>
		/// Température de fonctionnement du générateur pour le refroidissement en cas de gestion en température constante de l'émetteur
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération pour un fonctionnement à température constante", Value = "0", Unit = "°C", Min = "0", Max = "100")]
		public double Theta_Wm_Fr { get; set; }
		#endregion

		#region Données ECS
		/// <summary>
		/// Consigne de température ECS en chauffe_eau instantanés
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
        [RentaRo_Group("Fonctionnement en Ecs")]
        [RentaRo_Property(Title = "Température de fonctionnement de la génération en ECS (pour les générateurs instantanés)", Value = "70", Unit = "°C", Min = "0", Max = "100")]
		public double Theta_Wm_Ecs { get; set; }
		#endregion
	}


	#endregion

	#region Data collection

	/// <summary>
	/// This collection has no custom XML handling, so it holds only RT_Data_Generation items as
	/// they are.
	/// </summary>
	public class RT_Data_Generation_Collection : RT_Data_Base_Collection

	{

		#region Constructeurs

		public RT_Data_Generation_Collection()
        {
        }
		#endregion

		#region Accesseurs

		/// <summary>
		/// Accès à l'élément s'il existe dans la collection
		/// </summary>
		///
		public RT_Data_Generation this[int aIndice]
		{
            get { return (RT_Data_Generation)List[aIndice]; }
        }
        #endregion

        #region Methodes
        public void Add(RT_Data_Generation aGeneration)
        {
            // Goes through the base class Add, while the sibling collections in this model write
            // to List directly.
            base.Add(aGeneration);
		}
        #endregion
    }
	#endregion Data collection
}
