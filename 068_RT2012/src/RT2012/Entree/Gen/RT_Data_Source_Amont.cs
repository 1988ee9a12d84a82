/*
 * Holds the input data for a generator's upstream source. This covers the fluid it draws on, how
 * the capture auxiliaries and pumps are managed, and the fan and pump electric powers. It also
 * covers temperature limits for the source, the water loop and the ground interface, plus nominal
 * flows and exchanger properties. Each value sits in a private field behind a plain get/set
 * property, with no computation and no checking. The RentaRo_Property attributes carry title,
 * unit, default and Min/Max as metadata only. Id_Et and Id_SF_Extraction are links by id and carry
 * no DataMember.
 */
using System;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.InteropServices;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;

using RentaRo;

using RT2012.Extensions;

namespace RT2012.Entree.Gen
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RT2012.Entree.Gen.RT_Data_Source_Amont")]
	[DataContract]
	[XmlRoot("Source_Amont")]
	[KnownType(typeof(RT_Data_Source_Amont))]
    public class RT_Data_Source_Amont:
		RT_Data_Objet_Base,
		RT2012.Extensions.IRT_Data_Source_Amont
    {
        #region Enonces_XML

        // Identifiant de l'espace tampon Entrée sur lequel est branché la Source amont
		private int m_Id_Et;
		/// <summary>
		/// Backing field for Id_SF_Extraction, an id into the mechanical ventilation entries rather
		/// than a physical value.
		/// </summary>
		private int m_Id_SF_Extraction;
		private RT_Type_Fluide m_Id_Fl_Amont;
		private RT_Gestion_Captage m_Idgestion_Captage;
		private RT_Type_Generateur_Fr m_Type_Generateur_Fr;
		private double m_Pvent_Gaine;
		private double m_Delta_Theta_Evap_Ch;
		private double m_Delta_Theta_Cond_Fr;
		private double m_Ppompes_Tour;
		private double m_Pvent_Tour;
		private double m_Delta_Theta_Tour;
		private double m_Theta_Es_Tour_Consigne;
		private double m_Ppompes_Cap;
		private double m_Ppompes_Nappe;
		private double m_Ppompes_Inter;
		private double m_Ppompes_Boucle_Eau;
		private int m_Idmois_Mini;
		private double m_Theta_Min_Source;
		private double m_Theta_Max_Source;
		private double m_Theta_Min_Boucle;
		private double m_Theta_Max_Boucle;
		private double m_Theta_Max_Rech_BE;
		private double m_Theta_Min_Fr_BE;
		private double m_Rb;
		private double m_L;
		private double m_Qv_nappe_nom;
		private double m_Qv_inter_nom;
		private double m_Qv_nom_tour;
		private double m_Rho_inter;
		private double m_UA;
		private double m_Cpe_inter;
		private RT_Echangeur m_Type_Echangeur;
		private RT_Gestion_Pompe_Captage m_Idgestion_Pompe_Captage;
		private RT_Source_Amont_Eau m_Source_Amont_Eau;
		private RT_Types_Source_Amont_Air m_Source_Amont_Air;
		private double m_Tair_Lim;
		private int m_Idmois_Mini_sol;
		private double m_Theta_min_sol;
		private double m_Theta_max_sol;

		/// <summary>
		/// The attribute title numbers the fluids as water 1, air 2 and ground 3. The setter stores
		/// the enum value as given.
		/// </summary>
		[RentaRo_Property(Title = "Identificateur du fluide amont Eau(1) Air (2) Sol(3)", Value = "1")]
		[DataMember]
		public RT_Type_Fluide Id_Fl_Amont
		{
			get
			{
				return m_Id_Fl_Amont;
			}
			set
			{
				m_Id_Fl_Amont = value;
			}
		}

		/// <summary>
		/// Water-side source type; the air-side choice is held separately in Source_Amont_Air.
		/// </summary>
		[RentaRo_Property(Title = "Type de source amont eau du générateur", Value = "1")]
		[DataMember]
		public RT_Source_Amont_Eau Source_Amont_Eau
		{
			get
			{
				return m_Source_Amont_Eau;
			}
			set
			{
				m_Source_Amont_Eau = value;
			}
		}
        
        [RentaRo_Property(Title = "Type de source amont air du générateur", Value = "1")]
		[DataMember]
		public RT_Types_Source_Amont_Air Source_Amont_Air
		{
			get
			{
				return m_Source_Amont_Air;
			}
			set
			{
				m_Source_Amont_Air = value;
			}
		}


		/// <summary>
		/// Without DataMember, a data-contract serializer leaves this out. The Link attribute names
		/// the projet/batiment/espace_tampon path the id refers to, and nothing here checks that
		/// such an entry exists.
		/// </summary>
		[RentaRo_Link(Title = "Identifiant de l'espace tampon sur lequel est branché la source amont", Link = "projet/batiment/espace_tampon")]
		public int Id_Et
		{
			get
			{
				return m_Id_Et;
			}
			set
			{
				m_Id_Et = value;
			}
		}

		/// <summary>
		/// Like Id_Et, this carries a Link instead of DataMember, pointing into a zone's
		/// ventilation_mecanique entries.
		/// </summary>
		[RentaRo_Link(Title = "Ventilation mécanique où est localisée le simple flux", Link = "projet/batiment/zone/ventilation_mecanique")]
		public int Id_SF_Extraction
		{
			get
			{
				return m_Id_SF_Extraction;
			}
			set
			{
				m_Id_SF_Extraction = value;
			}
		}

		/// <summary>
		/// One value serves opposite modes per its title: an upper bound on leaving air in cooling,
		/// and a lower bound in heating or hot water. The Min of -273 is absolute zero in °C,
		/// rounded.
		/// </summary>
		[RentaRo_Property(Title = "Température maximale (resp. minimale) autorisée de l’air en sortie de source amont en mode froid (resp. chaud ou ECS)", Unit = "°C", Value = "0", Min = "-273")]
		[DataMember]
		public double Tair_Lim
		{
			get
			{
				return m_Tair_Lim;
			}
			set
			{
				m_Tair_Lim = value;
			}
        }
        
		[RentaRo_Property(Title = "Type de gestion des auxiliaires de captage", Value = "1")]
		[DataMember]
		public RT_Gestion_Captage Idgestion_Captage
		{
			get
			{
				return m_Idgestion_Captage;
			}
			set
			{
				m_Idgestion_Captage = value;
			}
        }
        
		[RentaRo_Property(Title = "Type de gestion des pompes de captage", Value = "1")]
		[DataMember]
		public RT_Gestion_Pompe_Captage Idgestion_Pompe_Captage
		{
			get
			{
				return m_Idgestion_Pompe_Captage;
			}
			set
			{
				m_Idgestion_Pompe_Captage = value;
			}
        }
        
		[RentaRo_Property(Title = "Nature de l’échangeur de barrage", Value = "1")]
		[DataMember]
		public RT_Echangeur Type_Echangeur
		{
			get
			{
				return m_Type_Echangeur;
			}
			set
			{
				m_Type_Echangeur = value;
			}
        }
        
		[RentaRo_Property(Title = "Type de générateur de froid", Value = "1")]
		[DataMember]
		public RT_Type_Generateur_Fr Type_Generateur_Fr
		{
			get
			{
				return m_Type_Generateur_Fr;
			}
			set
			{
				m_Type_Generateur_Fr = value;
			}
        }
        
		/// <summary>
		/// Fan power in W for ducted air units. Its default 0 and Min 0 are attribute metadata that
		/// the setter does not apply.
		/// </summary>
		[RentaRo_Property(Title = "Puissances des ventilateurs dans le cas de machines sur air gainées", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Pvent_Gaine
		{
			get
			{
				return m_Pvent_Gaine;
			}
			set
			{
				m_Pvent_Gaine = value;
			}
        }
        
		/// <summary>
		/// Temperature difference across the evaporator in heating, default 5 °C. Unlike the power
		/// fields, it declares no Min.
		/// </summary>
		[RentaRo_Property(Title = "Ecart de température aux bornes de l'évaporateur en mode chauffage", Unit = "°C", Value = "5")]
		[DataMember]
		public double Delta_Theta_Evap_Ch
		{
			get
			{
				return m_Delta_Theta_Evap_Ch;
			}
			set
			{
				m_Delta_Theta_Evap_Ch = value;
			}
        }
        
		[RentaRo_Property(Title = "Ecart de température aux bornes du condenseur en mode de refroidissement", Unit = "°C", Value = "5")]
		[DataMember]
		public double Delta_Theta_Cond_Fr
		{
			get
			{
				return m_Delta_Theta_Cond_Fr;
			}
			set
			{
				m_Delta_Theta_Cond_Fr = value;
			}
        }
        
		/// <summary>
		/// The tower circuit has two electric loads, pumps here and fans in Pvent_Tour, each in W
		/// with Min 0.
		/// </summary>
		[RentaRo_Property(Title = "Puissance électrique des pompes du circuit de refroidissement", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Ppompes_Tour
		{
			get
			{
				return m_Ppompes_Tour;
			}
			set
			{
				m_Ppompes_Tour = value;
			}
        }
        
		[RentaRo_Property(Title = "Puissance électrique des ventilateurs de la tour", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Pvent_Tour
		{
			get
			{
				return m_Pvent_Tour;
			}
			set
			{
				m_Pvent_Tour = value;
			}
        }
        
		/// <summary>
		/// Gap between water leaving the tower and outdoor wet-bulb temperature, at least 0 °C per
		/// the attribute.
		/// </summary>
		[RentaRo_Property(Title = "Ecart de température entre l’eau en sortie de tour et la température humide de l’air extérieur", Unit = "°C", Value = "0", Min = "0")]
		[DataMember]
		public double Delta_Theta_Tour
		{
			get
			{
				return m_Delta_Theta_Tour;
			}
			set
			{
				m_Delta_Theta_Tour = value;
			}
        }
        
		/// <summary>
		/// Set point for water leaving the tower. No bounds are declared, and the default is 0 °C.
		/// </summary>
		[RentaRo_Property(Title = "Consigne de température d’eau en sortie de tour", Unit = "°C", Value = "0")]
		[DataMember]
		public double Theta_Es_Tour_Consigne
		{
			get
			{
				return m_Theta_Es_Tour_Consigne;
			}
			set
			{
				m_Theta_Es_Tour_Consigne = value;
			}
        }
        
		/// <summary>
		/// The four pump powers cover separate circuits: capture, groundwater, upstream circuit and
		/// water loop. Each is in W with Min 0.
		/// </summary>
		[RentaRo_Property(Title = "Puissance électrique des pompes de captage", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Ppompes_Cap
		{
			get
			{
				return m_Ppompes_Cap;
			}
			set
			{
				m_Ppompes_Cap = value;
			}
        }
        
		[RentaRo_Property(Title = "Puissance électrique de la pompe de nappe", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Ppompes_Nappe
		{
			get
			{
				return m_Ppompes_Nappe;
			}
			set
			{
				m_Ppompes_Nappe = value;
			}
        }
        
		[RentaRo_Property(Title = "Puissance électrique de la pompe de cicuit amont", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Ppompes_Inter
		{
			get
			{
				return m_Ppompes_Inter;
			}
			set
			{
				m_Ppompes_Inter = value;
			}
        }
        
		[RentaRo_Property(Title = "Puissance électrique de la pompe de la boucle d'eau", Unit = "W", Value = "0", Min = "0")]
		[DataMember]
		public double Ppompes_Boucle_Eau
		{
			get
			{
				return m_Ppompes_Boucle_Eau;
			}
			set
			{
				m_Ppompes_Boucle_Eau = value;
			}
        }
        
		/// <summary>
		/// Month number, bounded 1 to 12 by the attribute. The setter stores whatever int it is
		/// given.
		/// </summary>
		[RentaRo_Property(Title = "N° du mois durant lequel la température d’eau de captage est la plus faible", Value = "1", Min = "1", Max = "12")]
		[DataMember]
		public int Idmois_Mini
		{
			get
			{
				return m_Idmois_Mini;
			}
			set
			{
				m_Idmois_Mini = value;
			}
        }
        
		[RentaRo_Property(Title = "Température minimale annuelle d’eau de captage", Unit = "°C", Value = "0")]
		[DataMember]
		public double Theta_Min_Source
		{
			get
			{
				return m_Theta_Min_Source;
			}
			set
			{
				m_Theta_Min_Source = value;
			}
        }
        
		[RentaRo_Property(Title = "Température maximale annuelle d’eau de captage", Unit = "°C", Value = "0")]
		[DataMember]
		public double Theta_Max_Source
		{
			get
			{
				return m_Theta_Max_Source;
			}
			set
			{
				m_Theta_Max_Source = value;
			}
        }
        
		/// <summary>
		/// Declared range is 30 to 80 °C, and the default of 30 is the lowest allowed value.
		/// </summary>
		[RentaRo_Property(Title = "Température de fonctionnement maximale du générateur de chauffage de la boucle d’eau", Unit = "°C", Max = "80", Min = "30", Value = "30")]
		[DataMember]
		public double Theta_Max_Rech_BE
		{
			get
			{
				return m_Theta_Max_Rech_BE;
			}
			set
			{
				m_Theta_Max_Rech_BE = value;
			}
        }
        
		/// <summary>
		/// Declared range is 0 to 30 °C with a default of 15.
		/// </summary>
		[RentaRo_Property(Title = "Température de fonctionnement minimale du générateur de refroidissement de la boucle d’eau", Unit = "°C", Max = "30", Min = "0", Value = "15")]
		[DataMember]
		public double Theta_Min_Fr_BE
		{
			get
			{
				return m_Theta_Min_Fr_BE;
			}
			set
			{
				m_Theta_Min_Fr_BE = value;
			}
        }
        
		[RentaRo_Property(Title = "Température minimale annuelle de l’eau dans la boucle", Unit = "°C", Value = "0")]
		[DataMember]
		public double Theta_Min_Boucle
		{
			get
			{
				return m_Theta_Min_Boucle;
			}
			set
			{
				m_Theta_Min_Boucle = value;
			}
        }
        
		[RentaRo_Property(Title = "Température maximale annuelle de l’eau dans la boucle", Unit = "°C", Value = "0")]
		[DataMember]
		public double Theta_Max_Boucle
		{
			get
			{
				return m_Theta_Max_Boucle;
			}
			set
			{
				m_Theta_Max_Boucle = value;
			}
        }
        
		/// <summary>
		/// Unit m.K/W makes this a resistance per metre of probe; the probe length itself is L.
		/// </summary>
		[RentaRo_Property(Title = "Résistance thermique entre le fluide dans la sonde et le sol", Unit = "m.K/W", Value = "0")]
		[DataMember]
		public double Rb
		{
			get
			{
				return m_Rb;
			}
			set
			{
				m_Rb = value;
			}
        }
        
		[RentaRo_Property(Title = "Longueur de la sonde de captage", Unit = "m", Value = "0", Min = "0")]
		[DataMember]
		public double L
		{
			get
			{
				return m_L;
			}
			set
			{
				m_L = value;
			}
        }
        
		[RentaRo_Property(Title = "Débit nominal d’eau de nappe dans le circuit nappe", Unit = "m3/h", Value = "0", Min = "0")]
		[DataMember]
		public double Qv_nappe_nom
		{
			get
			{
				return m_Qv_nappe_nom;
			}
			set
			{
				m_Qv_nappe_nom = value;
			}
        }
        
		/// <summary>
		/// Counts the total flow of every machine connected to the same exchanger, not one
		/// machine's share.
		/// </summary>
		[RentaRo_Property(Title = "Débit total nominal de fluide (eau, eau glycolée) dans le circuit amont de la machine. Si plusieurs machines sont connectées au même échangeur, on compte le débit total.", Unit = "m3/h", Value = "0", Min = "0")]
		[DataMember]
		public double Qv_inter_nom
		{
			get
			{
				return m_Qv_inter_nom;
			}
			set
			{
				m_Qv_inter_nom = value;
			}
        }
        
		[RentaRo_Property(Title = "Débit nominal d’eau à refroidir circulant dans la tour sèche ou humide (paramètre de dimensionnement).", Unit = "m3/h", Value = "0", Min = "0")]
		[DataMember]
		public double Qv_nom_tour
		{
			get
			{
				return m_Qv_nom_tour;
			}
			set
			{
				m_Qv_nom_tour = value;
			}
        }
        
		/// <summary>
		/// Density in kg/m3. Together with Cpe_inter and Qv_inter_nom, its title ties it to the
		/// same upstream machine circuit.
		/// </summary>
		[RentaRo_Property(Title = "Masse volumique du fluide dans le circuit amont de la machine", Unit = "Kg/m3", Value = "0", Min = "0")]
		[DataMember]
		public double Rho_inter
		{
			get
			{
				return m_Rho_inter;
			}
			set
			{
				m_Rho_inter = value;
			}
        }
        
		/// <summary>
		/// Exchanger conductance in W/K, the product of heat-transfer coefficient and area in the
		/// usual UA notation.
		/// </summary>
		[RentaRo_Property(Title = "Coefficient de l’échangeur", Unit = "W/K", Value = "0", Min = "0")]
		[DataMember]
		public double UA
		{
			get
			{
				return m_UA;
			}
			set
			{
				m_UA = value;
			}
        }
        
		[RentaRo_Property(Title = "Chaleur spécifique du fluide dans le circuit amont de la machine", Unit = "J/Kg/K", Value = "0", Min = "0")]
		[DataMember]
		public double Cpe_inter
		{
			get
			{
				return m_Cpe_inter;
			}
			set
			{
				m_Cpe_inter = value;
			}
        }
        
		/// <summary>
		/// Same 1 to 12 month bounds as Idmois_Mini, but for the interface between ground and
		/// refrigerant tubes rather than capture water.
		/// </summary>
		[RentaRo_Property(Title = "N° du mois durant lequel la température d'interface entre le sol et les tubes de fluide frigorigène est la plus faible", Value = "1", Min = "1", Max = "12")]
		[DataMember]
		public int Idmois_Mini_sol
		{
			get
			{
				return m_Idmois_Mini_sol;
			}
			set
			{
				m_Idmois_Mini_sol = value;
			}
        }
        
		/// <summary>
		/// Ground interface minimum, with a default of -4 °C and a Min of -50.
		/// </summary>
		[RentaRo_Property(Title = "Température minimale annuelle de l'interface entre le sol et les tubes de fluide frigorigène", Unit = "°C", Value = "-4", Min = "-50")]
		[DataMember]
		public double Theta_min_sol
		{
			get
			{
				return m_Theta_min_sol;
			}
			set
			{
				m_Theta_min_sol = value;
			}
        }
        
		[RentaRo_Property(Title = "Température maximale annuelle de l'interface entre le sol et les tubes de fluide frigorigène", Unit = "°C", Value = "-4", Min = "-50")]
		[DataMember]
		public double Theta_max_sol
		{
			get
			{
				return m_Theta_max_sol;
			}
			set
			{
				m_Theta_max_sol = value;
			}
        }
        
        #endregion Enonces_XML


		/// <summary>
		/// Leaves every field at its type default, 0 or the enum's zero value. The Value defaults
		/// in the attributes are not applied here.
		/// </summary>
		public RT_Data_Source_Amont()
		{
		}
		~RT_Data_Source_Amont()
		{
		}
    }
}
