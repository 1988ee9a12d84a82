using RE2020.Core;
using RE2020.GARTARADecoration;
using System.Xml.Serialization;
using System.ComponentModel;

namespace RE2020
{

	/// <summary>
	/// Greywater recovery tank used as an upstream source. Properties marked XmlIgnore are fixed by
	/// the class and never written to XML.
	/// </summary>
	[XmlRoot("T5_BELDAVIO_PACF7_Source_Amont")]
	public class T5_BELDAVIO_PACF7_Source_Amont_Data : IData_Source_Amont_Extension, NORBEMEX_Data_Source_Amont, IObjetBase, IRT_Data_Source_Amont, IData_Extension
	{
		public T5_BELDAVIO_PACF7_Source_Amont_Data()
		{
			// Created here so the ECS_EG getter always has an engine object to convert, even
			// before any matrix is assigned or read from XML.
			this.ballon_ECS_EG = new T5_Eauxgrises_Moteur();
		}

		//Variables internes uniquement serialisées en XML pour les services

		[RentaRo_Property(Title = "Nom de l'objet", Unit = "-", Min = "0", Max = "+infini")]
		public string Name { get; set; }

		[RentaRo_Property(Title = "Index de l'objet", Unit = "-", Min = "0", Max = "+infini")]
		public int Index { get; set; }

		// identifiant Id_Fl_Amont à l’amont d’un ballon à un autre à un autre. La récupération d’eau grise fournit un fluide (Id_Fl_Amont =1), tous les autres objets issus de Boi sont des fluides.
		[XmlIgnore]
		public RT_Type_Fluide Id_Fl_Amont
		{
			// Always water, whatever the other settings are.
			get { return RT_Type_Fluide.Eau; }
		}

		//!\ Select only Sans_objet
		[XmlIgnore]
		public RT_Types_Source_Amont_Air Source_Amont_Air
		{
			get
			{
				// Fixed: no air source applies to this object.
				return RT_Types_Source_Amont_Air.Sans_objet;
			}
		}

		//!\ Select only Autre
		[XmlIgnore]
		public RT_Source_Amont_Eau Source_Amont_Eau
		{
			get
			{
				// Fixed: the water source is always reported as Autre.
				return RT_Source_Amont_Eau.Autre;
			}
		}

		// Volume total du ballon d’eaux grises
		[RentaRo_Property(Title = "Volume total du ballon d’eaux grises", Unit = "litre", Min = "0", Max = "+infini")]
		public double V_tot_GW { get; set; }

        // statut de la donnée du coefficient de pertes thermiques du ballon
        [RentaRo_Property(Title = "Statut du coefficient de pertes thermiques du ballon,0:sans objet, 1: valeur par défaut, 1: valeur déclarée, 2: valeur certifiée")]
		public E_Val_Certifiee_Declaree_Defaut_Ballon Statut_donnee_UA_s_GW { get; set; }

        // coefficient de pertes thermiques du ballon
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
		public double UA_s_GW { get; set; }

        // Longueur totale du collecteur des eaux grises
        [RentaRo_Property(Title = "Longueur totale du collecteur des eaux grises", Unit = "m", Min = "0", Max = "+infini")]
        public double L_vc_coll_e { get; set; }

        // coefficient de pertes thermiques du collecteur. 
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du collecteur", Unit = "W/m.K", Min = "0", Max = "+infini")]
		public double U_coll_GW { get; set; }

		/// <summary>
		/// XmlSerializer cannot write a two-dimensional array, so the matrix travels as a string in
		/// the ECS_EG element. Reading it back goes through the ECS_EG setter and rebuilds
		/// ballon_ECS_EG.
		/// </summary>
		[XmlElement("ECS_EG")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string ECS_EG_DTO
		{
			get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(ECS_EG); }
			set { ECS_EG = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
		}

		//pour chaque emetteur desservi par les eaux grises
		[XmlIgnore]
		[RentaRo_Property(Title = "Emetteur(s) d'ECS connecté(s) au ballon de récupération d'eaux grises {Usage de la zone,surface du groupe, Ratem-e,nb d'unités caractéristiques, idcorr_em, %mélangeur, %mitigeur,%temporisateur,app_ecs,corr_util}")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] ECS_EG
		{
			get
			{
				// Derived from ballon_ECS_EG on each read. ballon_ECS_EG holds the actual state.
				return T5_SELRAREL_ERS_Data.ConvertEauxgrisesToDouble2DArray(ballon_ECS_EG);
			}
			set
			{
				// Assigning a matrix replaces ballon_ECS_EG as a whole.
				ballon_ECS_EG = T5_SELRAREL_ERS_Data.ConvertDouble2DArrayToEauxGrises(value);
			}
		}

        /// <summary>
        /// XmlSerializer does not serialize internal fields, so this state reaches XML only through
        /// ECS_EG_DTO.
        /// </summary>
        internal T5_Eauxgrises_Moteur ballon_ECS_EG;
	}
}
