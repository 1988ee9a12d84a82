#region References
using System;
using System.Xml.Serialization;

using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.PlugOut;
using Emi = RE2020.Entree.Emi;
#endregion

namespace RE2020.Entree.Gen
{
	/// <summary>
	/// Classe T5_Emetteur_ECS
	/// Donnée d'entrée propre à l'émetteur ECS utilisées pour le calcul des performances du stockage
	/// </summary>
	internal class T5_Emetteur_ECS
	{
		/// <summary>
		/// Nothing is set here, so every field starts at 0 or the enum default. nb_lgt_gr_em_e
		/// therefore starts below its declared minimum of 1 until a caller fills it. The three
		/// part_em_e_* shares are each bounded to 0..1. Every property except Is_LL_LV is internal
		/// and XmlIgnore. Is_LL_LV is the only public member, and a serializer that handles this
		/// type would see only it.
		/// </summary>
		internal T5_Emetteur_ECS()
		{
		}

		#region Properties
		// EMETTEURS
		/// <summary>
		/// Ratio surfacique du groupe desservie par un émetteur ECS équivalent
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Ratio surfacique du groupe desservie par un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
		internal double Rat_em_e { get; set; }
		/// <summary>
		///	 Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Nombre de logements desservi par un émetteur ECS équivalent (pour un logement collectif)", Unit = "-", Min = "1", Max = "+infini")]
		internal int nb_lgt_gr_em_e { get; set; }
		/// <summary>
		/// Nombre d'unités caractéristiques à considérer (pour le tertiaire)
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Nombre d'unités caractéristiques à considérer (pour le tertiaire)", Unit = "-", Min = "0", Max = "+infini")]
		internal double nu_gr_em_e { get; set; }
		/// <summary>
		/// Type de calcul du coefficient correctif sur les besoins d'ECS
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Type de calcul du coefficient correctif sur les besoins d'ECS", Unit = "-", Min = "0", Max = "1")]
		internal int id_corr_em_e { get; set; }
		/// <summary>
		/// Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Part des besoins d'ECS passant par des mélangeurs, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
		internal double part_em_e_melangeurs { get; set; }
		/// <summary>
		/// Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Part des besoins d'ECS passant par des mitigeurs thermostatiques et les mitigeurs mécaniques économes, pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
		internal double part_em_e_mitigeur_thermo { get; set; }
		/// <summary>
		///  Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Part des besoins d'ECS passant par des robinets électroniques et les temporisateurs (électroniques ou mécaniques) pour un émetteur ECS équivalent", Unit = "-", Min = "0", Max = "1")]
		internal double part_em_e_temporisateur { get; set; }
		/// <summary>
		/// Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Type d'appareils sanitaires ECS lié à l'émetteur ecs équivalent", Unit = "-", Min = "0", Max = "3")]
		internal Emi.E_Type_Appareil_Sanitaire app_ecs { get; set; }
		/// <summary>
		/// Coefficient correctif sur les besoins d'ECS équivalent
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Coefficient correctif sur les besoins d'ECS équivalent", Unit = "-", Min = "0", Max = "+infini")]
		internal double corr_util { get; set; }
		/// <summary>
		/// Présence ou non de Lave-vaisselle/Lave-linge
		/// </summary>
		[RentaRo_Property(Title = "Présence ou non de Lave-vaisselle/Lave-linge", Unit = "-", Min = "0", Max = "1")]
		public int Is_LL_LV { get; set; }
		#endregion
	}
}
