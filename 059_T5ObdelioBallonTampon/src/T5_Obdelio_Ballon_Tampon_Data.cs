/*
 * Holds the parameters of a buffer tank with a base source and a top-up source, exported through
 * MEF so it can be found as a production-storage extension. Values the user edits (assembly type,
 * volume, loss coefficient, position, base period, setpoint, hystereses, source collections) sit
 * in private backing fields behind read-write properties for XML serialization. Fixed values (zone
 * layout, top-up setpoint, ECS NUT, initial temperature, priorities, fluid and mode ids) come from
 * constants through read-only getters. Theta_max_av_IGen is the one derived value: it depends on
 * id_type.
 */
using System;
using System.Collections.Generic;
using RentaRo;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.PlugOut;

namespace T5_Obdelio_Ballon_Tampon
{
	/// <summary>
	/// The XML root element name is set here, and the Export attribute registers the class under
	/// the extension interface type.
	/// </summary>
	[XmlRootAttribute("T5_Obdelio_Ballon_Tampon")]
	[Export(typeof(IData_Production_Stockage_Extension))]
	public class T5_Obdelio_Ballon_Tampon_Data : Data_Object_Base, IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon, IData_Service_Chauffage, IData_Service_ECS
	{
		private const double m_NUT_ecs = 3;
		/// <summary>
		/// There is no setter, so this stays 4 for every instance. That fits the zone indices
		/// below, which go up to 3: base regulation and base zones are 1, top-up zones are 2, and
		/// the heating zone is 3.
		/// </summary>
		private int m_N_zone = 4;
		private double m_T_init = 50;
		private const int m_Tc_ap = 55;
		private const int m_Zreg_base = 1;
		private const int m_Zbase = 1;
		private const int m_Zreg_ap = 2;
		private const int m_Zap = 2;
		private const int m_Zch = 3;

		#region Enum

		public enum E_Type_Assemblage
		{
			/// <summary>
			/// XmlEnum stores each member as the digit string "0" or "1", and RentaRo_Enum supplies
			/// the label that is shown.
			/// </summary>
			[RentaRo_EnumAttribute("Appoint connecté au ballon tampon")]
			[XmlEnum("0")]
			Appoint_Integre = 0,
			[RentaRo_EnumAttribute("Appoint séparé du ballon tampon")]
			[XmlEnum("1")]
			Appoint_Separe = 1
		}


		public enum E_Position
		{
			[RentaRo_EnumAttribute("Hors volume chauffé")]
			[XmlEnum("0")]
			Hors_Volume_Chauffe = 0,
			[RentaRo_EnumAttribute("En volume chauffé")]
			[XmlEnum("1")]
			En_Volume_Chauffe = 1
		}


		public enum E_Periode_Base
		{
			[RentaRo_EnumAttribute("Toute l'année")]
			[XmlEnum("0")]
			Toute_Annee = 0,
			[RentaRo_EnumAttribute("Saison de chauffage seulement")]
			[XmlEnum("1")]
			Saison_Chauffage_Seulement = 1
		}

		#endregion


		#region Propriétés

		[XmlIgnore]
		public RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 Id_Fou_Sto
		{
			get
			{
				// Id_Fou_Gen reuses this fixed value, so both properties report the same
				// underlying integer 4.
				return (RT2012.Extensions.Enums.RT_Id_FouGen_Mode1)4;
			}
		}

		[XmlIgnore]
		public RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get
			{
				// The cast goes through the integer value, so it relies on both enum types sharing
				// numbering.
				return (RT2012.Extensions.RT_Types_Fonctionnements_Generateur)Id_Fou_Sto;
			}
		}

		[XmlIgnore]
		public RT2012.Extensions.E_Id_Fluide Id_Fl_Aval
		{
			get
			{
				return (E_Id_Fluide)1;
			}
		}

		/// <summary>
		/// Both the ECS priority and the heating priority are fixed at 1.
		/// </summary>
		[XmlIgnore]
		public int Idpriorite_Ecs
		{
			get
			{
				return 1;
			}
		}

		[XmlIgnore]
		public int Idpriorite_Ch
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Because of XmlIgnore, this value is not saved and is lost on a serialize and deserialize
		/// round trip.
		/// </summary>
		[XmlIgnore]
		public int Rdim
		{
			get;
			set;
		}

        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            // When the top-up is connected to the tank, the cap is the top-up setpoint. For
            // example, Appoint_Integre gives Tc_ap = 55, while Appoint_Separe gives 90.
            get
            {
                if (id_type == E_Type_Assemblage.Appoint_Integre)
                {
                    return Tc_ap;
                }
                else
                {
                    return 90;
                }
            }
        }

		private E_Type_Assemblage m_id_type = E_Type_Assemblage.Appoint_Integre;
		[RentaRo_PropertyAttribute(Title = "Type d'assemblage selon le positionnement de l'appoint",
			Value = "1",
			Max = "2",
			Min = "1")]
		[RentaRo_GroupAttribute("Paramètres généraux")]
		public E_Type_Assemblage id_type
		{
			get { return m_id_type; }
			set { m_id_type = value; }
		}

		/// <summary>
		/// The field starts at 0 unless deserialization or a caller sets it.
		/// </summary>
		private double m_V_tot;
		[RentaRo_PropertyAttribute(Title = "Volume total d'eau à l'intérieur du ballon (échangeur ECS exclu) ",
			Unit = "l",
			Value = "200",
			Max = "1000",
			Min = "0")]
		public double V_tot
		{
			get { return m_V_tot; }
			set { m_V_tot = value; }
		}

		[XmlIgnore]
		public double NUT_ecs
		{
			get { return m_NUT_ecs; }
		}

		private RT_Valeur_Certifiee_Justifiee_Defaut_Ballon m_Statut_UA;
		[RentaRo_PropertyAttribute(Title = "Choix du statut de saisie pour le coefficient de pertes thermiques du ballon UA",
			Value = "0")]
		public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Statut_UA
		{
			get { return m_Statut_UA; }
			set { m_Statut_UA = value; }
		}

		private double m_UA;
		[RentaRo_PropertyAttribute(Title = "Coefficient de pertes thermique du ballon",
			Unit = "W/K",
			Value = "5.0",
			Min = "0")]
		public double UA
		{
			get { return m_UA; }
			set { m_UA = value; }
		}

		/// <summary>
		/// The default is outside the heated volume.
		/// </summary>
		private E_Position m_Pos_Sto = E_Position.Hors_Volume_Chauffe;
		[RentaRo_PropertyAttribute(Title = "Position du générateur (1: en volume chauffé, 0: hors volume chauffé)",
			Value = "1",
			Max = "0",
			Min = "1")]
		public E_Position Pos_Sto
		{
			get { return m_Pos_Sto; }
			set { m_Pos_Sto = value; }
		}

		/// <summary>
		/// With no initializer, this starts at Toute_Annee, the enum value 0.
		/// </summary>
		private E_Periode_Base m_is_base_hiver_seul;
		[RentaRo_PropertyAttribute(Title = "Période de fonctionnement de la base  (0: toute l'année , 1: saison de chauffage seulement)",
			Value = "1",
			Max = "0",
			Min = "1")]
		[RentaRo_GroupAttribute("Gestion-régulation du ballon tampon et position des piquages")]
		public E_Periode_Base is_base_hiver_seul
		{
			get { return m_is_base_hiver_seul; }
			set { m_is_base_hiver_seul = value; }
		}

		private double m_Tc_base;
		[RentaRo_PropertyAttribute(Title = "Température de consigne de stockage pour le pilotage de la base",
			Unit = "°C",
			Value = "70",
			Max = "90",
			Min = "20")]
		public double Tc_base
		{
			get { return m_Tc_base; }
			set { m_Tc_base = value; }
		}

		private double m_dT_base;
		[RentaRo_PropertyAttribute(Title = "Hystérésis pour le pilotage de la base",
			Unit = "°C",
			Value = "15",
			Max = "20",
			Min = "0")]
		public double dT_base
		{
			get { return m_dT_base; }
			set { m_dT_base = value; }
		}

		/// <summary>
		/// This is a read-only constant of 55. It is not persisted and not editable, and
		/// Theta_max_av_IGen uses it.
		/// </summary>
		[XmlIgnore]
		public double Tc_ap
		{
			get { return m_Tc_ap; }
		}

		private double m_dT_ap;
		[RentaRo_PropertyAttribute(Title = "Hystérésis pour le pilotage de l'appoint",
			Unit = "°C",
			Value = "2",
			Max = "20",
			Min = "0")]
		public double dT_ap
		{
			get { return m_dT_ap; }
			set { m_dT_ap = value; }
		}

		[XmlIgnore]
		public int Zreg_base
		{
			get { return m_Zreg_base; }
		}

		[XmlIgnore]
		public int Zbase
		{
			get { return m_Zbase; }
		}

		[XmlIgnore]
		public int Zreg_ap
		{
			get { return m_Zreg_ap; }
		}

		/// <summary>
		/// Like the other zone indices, this is get-only and returns a constant.
		/// </summary>
		public int Zap
		{
			get { return m_Zap; }
		}

		public int Zch
		{
			get { return m_Zch; }
		}

		[XmlIgnore]
		public int N_zone
		{
			get { return m_N_zone; }
		}

		[XmlIgnore]
		public double T_init
		{
			get { return m_T_init; }
		}

		/// <summary>
		/// The field is null until it is assigned, either by a caller or by deserialization.
		/// </summary>
		private Data_Source_Ballon_Base_Collection m_Source_Ballon_Base_Collection;
		public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
		{
			get { return m_Source_Ballon_Base_Collection; }
			set { m_Source_Ballon_Base_Collection = value; }
		}

		private Data_Source_Ballon_Appoint_Collection m_Source_Ballon_Appoint_Collection;
		public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
		{
			get { return m_Source_Ballon_Appoint_Collection; }
			set { m_Source_Ballon_Appoint_Collection = value; }
		}

		/// <summary>
		/// Because of XmlIgnore, this list is not persisted. It stays null until a caller assigns
		/// it.
		/// </summary>
		private List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> m_Assemblage_Echangeur_Generateur_Ballon_Collection;
		[XmlIgnore]
		public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection
		{
			get { return m_Assemblage_Echangeur_Generateur_Ballon_Collection; }
			set { m_Assemblage_Echangeur_Generateur_Ballon_Collection = value; }
		}

		#endregion
	}
}
