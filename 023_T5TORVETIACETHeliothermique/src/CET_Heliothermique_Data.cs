/*
 * Holds the inputs of an air-source hot-water heat pump with a sloped upstream side, stored as XML
 * under the root `T5_TORVETIA_CET_Heliothermique` and exported through MEF as a ballon source
 * extension. The engine's Initialise reads the performance and auxiliary-rate statuses, COP_pivot,
 * Pabs_pivot and Taux to build its tables, and Run_Ecs reads Beta and Rdim. Several identifier
 * properties are fixed constants marked XmlIgnore: their getters return one value and their
 * setters throw on any other, so a caller cannot move them off the value the engine expects.
 */
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_TORVETIA_CET_Heliothermique
{
	[Export(typeof(IData_Source_Ballon_Base_Extension))]
	[XmlRoot("T5_TORVETIA_CET_Heliothermique")]
	public class CET_Heliothermique_Data : IData_Generateur_Thermodynamique, IData_Source_Ballon_Base_Extension, IData_Service_ECS, IData_Boucle_Solaire
	{
		#region Énumérations

		/// <summary>
		/// XmlEnum writes the numeric code as the XML text, so files hold "0" to "3". Initialise
		/// uses this status to choose how far COP_pivot is derated.
		/// </summary>
		public enum E_Statut_Performances
		{
			[XmlEnum("0"), RentaRo_EnumAttribute("Certifié")] Certifie = 0,
			[XmlEnum("1"), RentaRo_EnumAttribute("Justifié")] Justifie = 1,
			[XmlEnum("2"), RentaRo_EnumAttribute("Déclaré")] Declare = 2,
			[XmlEnum("3"), RentaRo_EnumAttribute("Par défaut")] Defaut = 3
		}

		/// <summary>
		/// The XML codes "0" to "2" differ from those of E_Statut_Performances, since there is no
		/// declared level. Initialise uses this status to choose how Taux is adjusted.
		/// </summary>
		public enum E_Statut_Taux
		{
			[XmlEnum("0"), RentaRo_EnumAttribute("Certifié")] Certifie = 0,
			[XmlEnum("1"), RentaRo_EnumAttribute("Justifié")] Justifie = 1,
			[XmlEnum("2"), RentaRo_EnumAttribute("Par défaut")] Defaut = 2
		}

		#endregion

		#region Propriétés

		[XmlIgnore, RentaRo_Property(Title = "Identificateur du fluide amont. Doit valoir Air(2)", Min = "2", Max = "2")]
		public RT_Id_Fl_Amont Id_Fl_Amont
		{
			// The getter always returns code 2, the value required by the property title, so the
			// setter only passes when that same code is assigned.
			get { return (RT_Id_Fl_Amont)2; }
			set
			{
				if (value != Id_Fl_Amont)
				{
					// Name is inserted only to locate the faulty generator in the message. The
					// value reported is the expected one, not the rejected one.
					throw new Exception(String.Format("Id_Fl_Amont non valide dans {0}, voulu={1}", Name, Id_Fl_Amont));
				}
			}
		}

		[XmlIgnore]
		public int Id_Source_Amont { get; set; }

		/// <summary>
		/// Identifiant de la source.
		/// </summary>
		[RentaRo_Property(Title = "Index")]
		public int Index { get; set; }

		/// <summary>
		/// Titre du générateur
		/// </summary>
		[RentaRo_Property(Title = "Nom")]
		public string Name { get; set; }

		/// <summary>
		/// Nombre de générateurs identiques.
		/// </summary>
		[XmlIgnore, RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "1")]
		public int Rdim
		{
			// The engine divides and multiplies by Rdim, so pinning it to 1 leaves those results
			// unchanged.
			get { return 1; }
			set
			{
				if (1 != value)
				{
					throw new Exception(String.Format("Rdim doit avoir la valeur 1 dans {0}", Name));
				}
			}
		}

		/// <summary>
		/// Identificateur du fluide aval. Doit valoir Eau liquide
		/// </summary>
		[XmlIgnore, RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
		public E_Id_Fluide Id_Fl_Aval
		{
			get { return E_Id_Fluide.Eau; }
			// Because the setter is private, only this class could call it, and it still throws
			// unless Eau is given.
			private set
			{
				if (value != Id_Fl_Aval)
				{
					throw new Exception(String.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", Name, Id_Fl_Aval));
				}
			}
		}

		/// <summary>
		/// Type de générateur.
		/// </summary>
		[XmlIgnore, RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get { return RT_Types_Fonctionnements_Generateur.ECS; }
			private set
			{
				if (value != Id_Fou_Gen)
				{
					throw new Exception(String.Format("Id_Fou_Gen non valide dans {0}, voulu={1}", Name, Id_Fou_Gen));
				}
			}
		}

		/// <summary>
		/// Indice de priorité du générateur en ECS si le générateur est déclaré.
		/// </summary>
		[XmlIgnore, RentaRo_Property(Title = " Indice de priorité du générateur en ECS")]
		public int Idpriorite_Ecs
		{
			// The priority is always 1. Unlike the other fixed properties, the setter silently
			// discards any assigned value instead of throwing.
			get { return 1; }
			set { }
		}

		[RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
		public double Alpha { get; set; }

		/// <summary>
		/// Run_Ecs uses this angle through cos(Beta). At 90° the sky-radiation term it feeds drops
		/// to zero, and negative cosines are clamped to zero.
		/// </summary>
		[RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
		public double Beta { get; set; }

		[XmlIgnore]
		public Data_Masque_Collection Masque_Collection { get; set; }

		/// <summary>
		/// Indices des masques avant dans NORBEMEX
		/// </summary>
		[XmlIgnore]
		public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }
		/// <summary>
		/// Récupère les ids des masques.
		/// </summary>
		[XmlIgnore]
		public int[] Id_Mas { get; set; }

		[XmlIgnore]
		public int Id_Ori { get; set; }

		/// <summary>
		/// Indique si le générateur est un régulateur de température
		/// </summary>
		[XmlIgnore]
		public bool Is_regulateur_temperature { get; set; }

		/// <summary>
		/// The derating applied to this value depends on Statut_Performances. The result becomes
		/// the central cell of the engine's COP table, at the +7/45°C point.
		/// </summary>
		[RentaRo_Property(Title = "Valeur pivot du COP (à +7/45°C)", Min = "0", Max = "+infini", Unit = "-")]
		public double COP_pivot { get; set; }

		/// <summary>
		/// Given in kW. The engine multiplies by 1000 to get watts, both for available power and
		/// for Paux.
		/// </summary>
		[RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à +7/45°C)", Min = "0", Max = "+infini", Unit = "kW")]
		public double Pabs_pivot { get; set; }

		[RentaRo_Property(Title = "Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)", Min = "0", Max = "3")]
		public E_Statut_Performances Statut_Performances { get; set; }

		[RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0", Max = "2")]
		public E_Statut_Taux Statut_Taux { get; set; }

		/// <summary>
		/// Used as a fraction of Pabs_pivot to give the constant auxiliary power. With Statut_Taux
		/// at Defaut it is replaced by 0.02.
		/// </summary>
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
		public double Taux { get; set; }

		#endregion

	}
}
