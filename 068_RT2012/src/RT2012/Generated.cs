// Brought from 046_RE2020 (Generated.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
	namespace RT2012 {






		/// <summary>
		/// These members carry no XmlEnum attributes, so XmlSerializer writes the member names
		/// themselves.
		/// </summary>
		public enum RT_TypeEchangeurDetaille : int {
			ContreCourant = 0,
			CourantsParallelles = 1,
			CourantsCroisesNonBrassses = 2,
		}

		/// <summary>
		/// Chooses between the simplified and the detailed exchanger model, fixed at 0 and 1.
		/// </summary>
		public enum RT_TypeModeleEchangeur : int {
			Simplifie = 0,
			Detaille = 1,
		}



		/// <summary>
		/// XmlEnum gives the XML text "0" to "2", which matches each member's explicit numeric
		/// value.
		/// </summary>
		[System.Runtime.Serialization.DataContract] public enum RT_Type_Accumulateur_ECS : int {
			[System.Xml.Serialization.XmlEnum("0")] Ballon_Eau_Chaude_Sanitaire = 0,
			[System.Xml.Serialization.XmlEnum("1")] Accumulateur_Eau_Technique_Echangeur_Immerge = 1,
			[System.Xml.Serialization.XmlEnum("2")] Accumulateur_Eau_Technique_Echangeur_Externe = 2,
		}















		/// <summary>
		/// The XML form is the number as a string, and RentaRo_Enum supplies the display label.
		/// </summary>
		public enum RT_Type_Efficacite_Echangeur : int {
			[System.Xml.Serialization.XmlEnum("0")] [RentaRo.RentaRo_Enum("Valeur par défaut")] Valeur_Par_Defaut = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RentaRo.RentaRo_Enum("Valeur saisie par l’utilisateur")] Valeur_Saisie_Par_Utilisateur = 1,
		}









		/// <summary>
		/// According to the labels, Gestion_Text follows outdoor temperature only.
		/// Gestion_Text_Teau also uses the water temperature at the buried collector outlet.
		/// </summary>
		public enum RT_Type_Gestion_PH : int {
			[System.Xml.Serialization.XmlEnum("0")] [RentaRo.RentaRo_Enum("Gestion de la pompe en fonction de la température extérieure")] Gestion_Text = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RentaRo.RentaRo_Enum("Gestion du bypass en fonction de la température extérieure et de la température d’eau en sortie du capteur enterré")] Gestion_Text_Teau = 1,
		}























		/// <summary>
		/// Values 0 and 1 serialize as "0" and "1". According to its label, the second ties extra
		/// ventilation to the well's own regulation.
		/// </summary>
		public enum RT_Type_Surventilation_Puits : int {
			[System.Xml.Serialization.XmlEnum("0")] [RentaRo.RentaRo_Enum("Pas de surventilation")] Pas_de_Surventilation = 0,
			[System.Xml.Serialization.XmlEnum("1")] [RentaRo.RentaRo_Enum("Surventilation synchronisée avec la régulation du puits")] Surventilation_Puits = 1,
		}




















	}
