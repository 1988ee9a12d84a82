using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.ComponentModel;
using RE2020.GARTARADecoration;


namespace RE2020
{
	/// <summary>
	/// Description résumée de RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.
	/// </summary>
	[DataContract]
	[KnownType(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible))]
	[XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible")]
	public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible : RT_Data_Generateur_Thermodynamique
	{
		#region Constructeur

		/// <summary>
		/// Constructeur du RT_Data_Generateur_Thermo_MG_Avec_ECS_Reversibles == initialisation des variables
		/// </summary>
		public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible()
		{
			// XmlSerializer calls this public parameterless constructor before it applies any
			// element. Nearly every property below reads or writes one of these two parts, so both
			// must exist before the first delegating setter runs.
			m_Generateur_Thermo_MG_Avec_ECS_Chauffage = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible();
			// The two parts share one class and are told apart only by this tag: heating with ECS
			// here, cooling with ECS below. The reversible object as a whole reports the combined
			// mode through Id_FouGen_Mod.
			m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode14.Chauffage_et_ECS;
			m_Generateur_Thermo_MG_Avec_ECS_Refroidissement = new RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible();
			m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode14.Refroidissement_et_ECS;
			
		}

		/// <summary>
		/// Destructeur du RT_Data_Generateur_Thermo_MG_Avec_ECS_Reversibles
		/// </summary>
		~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible()
		{
			// The finalizer only clears the two part references and touches no other object.
			m_Generateur_Thermo_MG_Avec_ECS_Chauffage = null;
			m_Generateur_Thermo_MG_Avec_ECS_Refroidissement = null;

		}
		#endregion

		#region Définition des propriétés
		/// <summary>
		/// Pour l'ihm graphique seul
		/// Permet la saisie du Rdim
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Nombre de générateurs identiques"
			, Value = "1"
			,Min = "1"
			)]
		public override int Rdim
		{
			get
			{
				// Rdim is kept on this object only and is not passed to either part. The attribute
				// gives a minimum of 1, but the setter does not check it.
				return m_Rdim;
			}
			set
			{
				m_Rdim = value;
			}

		}
		/// <summary>
		/// Indice de priorité du générateur en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Indice de priorité en chauffage"
			, Value = "1"
			, Min = "1"
			)]
		public int Idpriorite_Ch
		{
			get
			{
				// The heating priority stays on the reversible object and is not copied into the
				// heating part. The minimum of 1 comes from the attribute only.
				return m_Idpriorite_Ch;
			}
			set
			{
				m_Idpriorite_Ch = value;
			}
		}

		/// <summary>
		/// Indice de priorité du générateur en refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Indice de priorité en refroidissement"
			, Value = "1"
			, Min = "1"
			)]
		public int Idpriorite_Fr
		{
			get
			{
				// The cooling priority is also kept here only, with the same minimum of 1 given by
				// the attribute.
				return m_Idpriorite_Fr;
			}
			set
			{
				m_Idpriorite_Fr = value;
			}
		}

		/// <summary>
		/// Indice de priorité du générateur en Ecs
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Indice de priorité en Ecs"
			, Value = "1"
			, Min = "1"
			)]
		public int Idpriorite_Ecs
		{
			get
			{
				// The ECS priority belongs to the whole machine, since both modes can produce ECS.
				// It is stored once, here.
				return m_Idpriorite_Ecs;
			}
			set
			{
				m_Idpriorite_Ecs = value;
			}
		}
		/// <summary>
		/// Type de combustible
		/// nominal pour le moment
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Type de combustible gaz"
			, Value = "0"
			)]
		public E_Combustible_Gaz Combustible_Gaz
		{
			get
			{
				// The fuel type is held on this object only. Neither part receives it from this
				// class.
				return m_Combustible_Gaz;
			}
			set
			{
				m_Combustible_Gaz = value;
			}
		}

		/// <summary>
		/// Temperature aval MAXIMALE de la production ecs pour le moment 
		/// seul le nominal est saisie
		/// 55°C
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Température maximale de production indirecte ECS (température de sortie moteur)"
			, Min = "0"
			, Value = "55,0"
			)]
		public double Taval_ecs_nom
		{ get { return 55; } }

		/// <summary>
		/// Temperature maximale de la production ecs pour le moment
		/// seul le nominal est saisie
		/// 75°C
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Température maximale de production indirecte ECS (température de sortie moteur)"
			, Min = "0"
			, Value = "75,0"
			)]
		public double Tecs_max
		{ get { return 75; } }
		/// <summary>
		/// Puissance nominale absorbée par la pompe ECS due à la production ECS
		/// </summary>
		[DataMember]
		[RentaRo_Group("Production indirecte d'ECS")]
		[RentaRo_Property(
			Title = "Puissance nominale absorbée par la pompe de charge de la production indirecte d'ECS"
			, Min = "0"
			, Unit = "W"
			, Value = "50,0"
			)]
		public double Ppompe_ECS
		{
			get {
				// The ECS charge pump power is in watts, while the other powers in this class are
				// in kW. It is stored here and not forwarded to the parts.
				return m_Ppompe_ECS;
			}
			set
			{
				m_Ppompe_ECS = value;
			 }
		}

		/// <summary>
		/// Auth_ECS_DOIFEC indicateurs de certification pour le rendement ECS en mode chauffage
		/// => pour DoIfEc, 1: valeur par defaut; sinon: valeur certifiée
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut relatif à l'efficacité de production ECS indirecte en mode chauffage (Eff_ECS)"
			, Min = "0"
			, Max = "3"
			, Value = "0"
			)]
		public E_Statut_ECS_Indirecte Statut_Prod_ECS_ch
		{
			get
			{
				// The heating-mode ECS efficiency status lives on the heating part. The
				// cooling-mode status lives on the cooling part.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Prod_ECS_ch;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Prod_ECS_ch = value;
			}
		}



		/// <summary>
		/// valeur pivot si non certifié pour le rendement ECS en mode chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode chauffage lorsqu'il n'y a pas de performance certifiée ou justifiée"
			, Min = "0"
			, Max = "1"
			, Value = "0"
			)]
		public double Eff_ECS_pivot_ch
		{
			get
			{
				// The pivot is a fraction between 0 and 1, according to the attribute. It is read
				// from the heating part.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Eff_ECS_pivot_ch;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Eff_ECS_pivot_ch = value;
			}
		}
	
		/// <summary>
		/// Auth_ECS_DOIFEC indicateurs de certification pour le rendement ECS en mode refroidissement
		/// => pour DoIfEc, 1: valeur par defaut; sinon: valeur certifiée
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut relatif à l'efficacité de production ECS indirecte en mode froid (Eff_ECS)"
			, Min = "0"
			, Max = "3"
			, Value = "0"
			)]
		public E_Statut_ECS_Indirecte Statut_Prod_ECS_fr
		{
			get
			{
				// The cooling-mode ECS efficiency status is kept on the cooling part. It is
				// independent of Statut_Prod_ECS_ch.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Prod_ECS_fr;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Prod_ECS_fr = value;
			}
		}
	


		/// <summary>
		/// valeur pivot si non certifié pour le rendement ECS en mode refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeur pivot d'efficacité de production d'ECS indirecte en mode refroidissement lorsqu'il n'y a pas de performance certifiée ou justifiée"
			, Min = "0"
			, Max = "1"
			, Value = "0"
			)]
		public double Eff_ECS_pivot_fr
		{
			get
			{
				// The cooling-mode pivot is a fraction between 0 and 1 and is stored on the
				// cooling part.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Eff_ECS_pivot_fr;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Eff_ECS_pivot_fr = value;
			}
		}
	

		/// <summary>
		/// Categorie du generateur chauffage
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Catégorie du générateur"
			, Value = "507"
			)]
		public E_Generateur Cat_Gen
		{
			get
			{
				// Both parts describe the same machine, so their Cat_Gen values must match. If
				// they differ, reading this property throws InputDataException. When they match,
				// the cooling part's value is returned, which is then the same as the heating
				// part's. There is no setter, so each part's category is set elsewhere.
				if (m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Cat_Gen != m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Cat_Gen)
				{

					throw new InputDataException(
						"Les deux générateurs composant le générateurs thermodynamique reversible n'ont pas la même valeur de Cat_Gen"
						, this
						);
				}
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Cat_Gen;

			}
		}
		/// <summary>
		/// Identifiant fonction pour harmoniser le fonctionnement avec les groupes froid chaud
		/// </summary>
		[DataMember]
		[XmlIgnore]
		internal E_Id_FouGen_Mode12 Id_FouGen_Mod
		{
			get
			{
				// The whole reversible generator always reports heating, cooling and ECS together.
				// The two parts keep their own Mode14 tags from the constructor.
				return E_Id_FouGen_Mode12.Chauffage_et_Refroidissement_et_ECS;
			}
		}
		/// <summary>
		/// Identifiant fonction pour DOifEc
		/// </summary>
		[DataMember]
		[XmlIgnore]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get
			{
				// This is a fixed value with no setter, so it cannot be changed from input.
				// XmlIgnore keeps it out of the XML file.
				return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
			}
		}
		/// <summary>
		/// type du systeme thermodynamique
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Type de machine"
			, Value = "1"
			)]
		public E_Systeme_Thermodynamique_Moteur_Gaz_Reversible Sys_Thermo_MG
		{
			get
			{
				return m_Sys_Thermo_MG_Avec_ECS;
			}
			set
			{
				// The field is assigned before the value is checked. If the value is neither of
				// the two known machine types, the exception below leaves the field holding the
				// rejected value, while both parts keep their previous types.
				m_Sys_Thermo_MG_Avec_ECS = value;
				if (m_Sys_Thermo_MG_Avec_ECS == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.Machine_air_exterieur_eau)
				{
					// Each part has its own enum. The reversible machine type is translated into
					// the matching heating type and cooling type, so the two halves always
					// describe the same kind of machine.
					m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau;
					m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_eau;
				}
				else if (m_Sys_Thermo_MG_Avec_ECS == E_Systeme_Thermodynamique_Moteur_Gaz_Reversible.Machine_air_exterieur_air_recycle)
				{
					m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Sys_Thermo_MG_Ch = E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_air_recycle;
					m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Sys_Thermo_MG_Fr = E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_air_recycle;
				}
				else
				{
					// Any machine type other than air/water or air/recycled air is rejected here
					// with the property name "Sys_Thermo". The two parts are left unchanged in
					// that case.
					throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo_MG_Avec_ECS.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
				}
			}
		}

		/// <summary>
		/// Identifiant amont, necessaire pour la source d'entrée coté condenseur, à transmettre aux deux parties, celle en chauffage et celle en refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Link(
			Title = "Identifiant de la source amont"
			, Link = "projet/generation/source_amont"
			)]
		public int Id_Source_Amont
		{
			get
			{
				return this.m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Source_Amont;
			}
			set
			{
				// One upstream source feeds both halves, so the value is written to both parts.
				// The getter reads only the heating part and relies on this setter keeping the two
				// identical.
				this.m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Source_Amont = value;
				this.m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Source_Amont = value;
			}
		}

		/// <summary>
		/// The group id is stored on this object only. A value of 0 is the default and the
		/// attribute's minimum.
		/// </summary>
		[DataMember]
		[RentaRo_Link(
			Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau"
			, Link = "projet/batiment/zone/groupe"
			)]
		[RentaRo_Property(
			Min = "0"
			, Value = "0"
			)]
		public int Id_Groupe
		{
			get
			{
				return m_Id_Groupe;
			}
			set
			{
				m_Id_Groupe = value;
			}
		}
		/// <summary>
		/// Variables de chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Group("Chauffage")]
		[RentaRo_Property(
			Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage"
			, Value = "0"
			)]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
		{
			get
			{
				// This maps to the heating part's Statut_Donnee_PC. The cooling status maps to the
				// same member on the cooling part.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Donnee_PC;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Donnee_PC = value;
			}
		}

		/// <summary>
		/// Theta_Aval_Ref_GHP
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures aval pour la machine air extérieur / eau en chauffage"
			, Value = "1"
			)]
		public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
		{
			get
			{
				// The air/water temperature set and the air/recycled air set are both stored
				// whatever Sys_Thermo_MG says. Switching machine type does not clear the other
				// set.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Eau_Ch = value;
			}
		}

		/// <summary>
		/// Theta_Amont_Ref_GHP
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures amont pour la machine air extérieur / eau en chauffage"
			, Value = "1"
			)]
		public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Eau_Ch = value;
			}
		}

		/// <summary>
		/// Theta_Aval_Ref_GHPAIR
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en chauffage"
			, Value = "1"
			)]
		public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value;
			}
		}
		/// <summary>
		/// Theta_Amont_Ref_GHPAIR
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en chauffage"
			, Value = "1"
			)]
		public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value;
			}
		}

		/// <summary>
		/// Matrice des GUE en chauffage
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des performances en chauffage"
			, Min = "0"
			, Value = "0"
			)]
		[RentaRo_Matrix(IsColored =true)]
		public double[,] GUE_Ch
		{
			get
			{
				// This returns whatever the heating part's Performance holds, with no check on
				// dimensions here.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Performance;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Performance = value;
			}
		}
		/// <summary>
		/// pour les IHM WPF
		/// </summary>
		[XmlElement("GUE_Ch")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string GUE_Ch_DTO
		{
			// XmlSerializer cannot write a double[,], so GUE_Ch is marked XmlIgnore. This string
			// is written under the element name "GUE_Ch" in its place. Saved files depend on
			// Outils_Data turning the text back into the same matrix shape.
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				return outils_Data.ConvertDouble2DArrayToString(this.GUE_Ch);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				// The parsed matrix is assigned through GUE_Ch, so a matrix loaded from XML ends
				// up in the heating part's Performance.
				this.GUE_Ch = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// Statut des valeurs de performance en chauffage (certifié ou justifié)
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage."
			, Min = "0"
			, Max = "2"
			, Value = "0"
			)]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Statut_COR_Ch
		{
			get
			{
				// The status matrix is stored as doubles, but the attribute limits each cell to 0,
				// 1 or 2: uncertified, certified or justified. It is meant to pair cell by cell
				// with GUE_Ch.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_COR;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_COR = value;
			}
		}
		/// <summary>
		/// pour les IHM WPF
		/// </summary>

		[XmlElement("Statut_COR_Ch")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string Statut_COR_Ch_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for Statut_COR_Ch, under the same element name as the
				// matrix it replaces.
				return outils_Data.ConvertDouble2DArrayToString(this.Statut_COR_Ch);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				// The matrix loaded from XML lands in the heating part's Statut_COR through the
				// Statut_COR_Ch setter.
				this.Statut_COR_Ch = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// Matrices des Pabs_Ch_GHP
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des puissances absorbées en gaz à pleine charge en chauffage"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Ch
		{
			get
			{
				// This is gas power at full load, in kW, for each matrix cell, held on the heating
				// part.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Pabs;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Pabs = value;
			}
		}
		/// <summary>
		/// pour les IHM WPF
		/// </summary>
		[XmlElement("Pabs_Ch")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string Pabs_Ch_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for Pabs_Ch. Reading and writing both go through the
				// Pabs_Ch property, so the heating part is the only storage.
				return outils_Data.ConvertDouble2DArrayToString(Pabs_Ch);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				this.Pabs_Ch = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// matrice des puissances absorbées par les unités extérieures
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en chauffage"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Paux_uext_Ch
		{
			get
			{
				// This is the electrical auxiliary power of the outdoor units in heating, in kW,
				// held on the heating part.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uext;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uext = value;
			}
		}
		/// <summary>
		/// pour la sauvegarde XML
		/// </summary>
		[XmlElement("Paux_uext_Ch")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string Paux_uext_Ch_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for Paux_uext_Ch. Each call builds a new Outils_Data for
				// the conversion.
				return outils_Data.ConvertDouble2DArrayToString(Paux_uext_Ch);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				this.Paux_uext_Ch = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// Statut de la valeur pivot
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut"
			, Value = "1"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
		{
			get
			{
				// 1 means a declared value and 2 means a default value. The heating part
				// interprets this together with Val_GUE_Pivot.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_GUE_Pivot;
			}
			set
			{
				 m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_GUE_Pivot=value;
			}
		}
		/// <summary>
		/// Valeur au point pivot 
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeur pivot déclarée de la performance des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée"
			, Min = "0"
			, Value = "0"
			)]
		public double Val_GUE_Pivot
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_GUE_Pivot;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_GUE_Pivot=value;
			}
		}
        /// <summary>
        /// Valeur au pivot de la puissance absorbée en gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Valeur pivot déclarée de la puissance absorbée en gaz en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée"
            , Unit="kW"
            , Min = "0"
            , Value = "0"
            )]
        public double Val_Pabs_Pivot_Ch
        {
            get
            {
                // This gas power pivot, in kW, is used alongside Val_GUE_Pivot.
                return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Pabs_Pivot;
            }
            set
            {
                m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Pabs_Pivot = value;
            }
        }
        /// <summary>
        /// Statut de la saisie pivot de la puissance d'auxiliaire à charge nominale, 1 déclaré, 2: défaut
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Statut de la valeur pivot de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage, 1: valeur déclarée, 2: valeur par défaut"
            , Value = "1"
            )]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Ch
        {
            get
            {
                // The declared-or-default status of the outdoor auxiliary pivot in heating, stored
                // on the heating part.
                return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_Paux_uext_Pivot;
            }
            set
            {
                m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Val_Paux_uext_Pivot = value;
            }
        }
        /// <summary>
        /// Valeur au pivot de la puissance d'auxiliaire des unités extérieures
        /// </summary>
        [DataMember]
		[RentaRo_Property(
			Title = "Valeur pivot déclarée de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée."
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		public double Val_Paux_uext_Pivot_Ch
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Paux_uext_Pivot;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Val_Paux_uext_Pivot=value;
			}
		}
        /// <summary>
        /// Statut saisie de la puissance d'auxiliaire des unités intérieures
        /// </summary>
        [DataMember]
		[RentaRo_Property(
			Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en chauffage, 1: valeur déclarée, 2: valeur par défaut"
			, Value = "1"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Ch
        {
            get
            {
                // The indoor-unit auxiliary status in heating, 1 declared or 2 default.
                return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux_uint;
            }
            set
            {
                m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux_uint = value;
            }
        }
        /// <summary>
        /// Valeur au pivot de la puissance d'auxiliaire des unités intérieures
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée"
            , Min = "0"
            , Unit = "kW"
            , Value = "0"
            )]
		public double Paux_uint_Ch
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uint;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux_uint=value;
			}
		}
		/// <summary>
		/// Variables limites de températures sources
		/// </summary>
		[DataMember]
		[RentaRo_Group("Températures limites de fonctionnement")]
		[RentaRo_Property(
			Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage"
			, Value = "0"
			)]
		public E_Lim_T Lim_Theta_Ch
		{
			get
			{
				// The source temperature limits apply to heating only. The cooling limits are set
				// separately through Lim_Theta_Fr.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Lim_Theta;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Lim_Theta=value;
			}
		}
		/// <summary>
		/// Temperature aval MAXIMUM limite en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage"
			, Unit = "°C"
			, Min = "0"
			, Value = "0"
			)]
		public double Theta_Max_Av
		{
			get
			{
				// Heating stops above this downstream temperature. The cooling side instead uses
				// Theta_Min_Av and Theta_Max_Am.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Max_Av;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Max_Av=value;
			}
		}
        /// <summary>
        /// Temperature amont MINIMUM limite en chauffage
        /// pas de valeur mini car les température amont peuvent être négatives
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage"
            , Unit = "°C"
            , Value = "0"
            )]
        public double Theta_Min_Am
        {
            get
            {
                return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Min_Am;
            }
            set
            {
                m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Theta_Min_Am = value;
            }
        }
        /// <summary>
        /// Identifiant du fluide amont, fixé comme étant de l'air
        /// </summary>
        [XmlIgnore]
		public override RT_Id_Fl_Amont Id_Fl_Amont
		{ get { return RT_Id_Fl_Amont.Air; } }
		
		/// <summary>
		/// Variables de fonctionnement à charge réelle en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Group("Fonctionnement à charge réelle")]
		[RentaRo_Property(
			Title = "Type de fonctionnement du moteur en chauffage"
			, Value = "1"
			)]
		public E_Fonctionnement_Moteur Fonct_Moteur_Ch
		{
			get
			{
				// The engine operating mode in heating. The cooling mode is kept separately on the
				// other part.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Fonct_Moteur;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Fonct_Moteur=value;
			}
		}

		/// <summary>
		/// Statut des valeurs de fonctionnement à charge réelle en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en chauffage"
			, Value = "1"
			)]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Ch
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_CP;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_CP = value;
			}
		}
		

			

		/// <summary>
		/// LRcontmin_Ch
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Taux minimal de charge en fonctionnement continu en chauffage"
			, Min = "0"
			, Max = "1"
			, Value = "0"
			)]
		public double LRcontmin_Ch
		{
			get
			{
				// A load ratio from 0 to 1, according to the attribute.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.LRcontmin=value;
			}
		}
		/// <summary>
		/// Correction performance en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Correction performance en fonction de la charge à LRcontmin en chauffage"
			, Min = "0"
			, Max = "2"
			, Value = "0"
			)]
		public double CCP_LRcontmin_Ch
		{
			get
			{
				// The performance correction at LRcontmin, bounded from 0 to 2 by the attribute.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.CCP_LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.CCP_LRcontmin=value;
			}
		}

		/// <summary>
		/// Statut_Paux0_Ch
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage"
			, Min = "0"
			, Max = "2"
			, Value = "0"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Paux0_Ch
		{
			get
			{
				// The attribute bounds this status from 0 to 2.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux0;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Statut_Paux0=value;
			}
		}
		/// <summary>
		/// Paux0 en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Puissances d’auxiliaires à charge nulle en chauffage"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		public double Paux0_Ch
		{
			get
			{
				// The zero-load auxiliary power in kW for heating.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux0;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Paux0=value;
			}
		}
		/// <summary>
		/// Type de l'emetteur de chaud
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Typologie du système d'émission de chaud"
			, Value = "1"
			)]
		public E_Emetteur Typo_Emetteur_Ch
		{
			get
			{
				// The heat emitter type. Cooling keeps its own emitter type in Typo_Emetteur_Fr.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Typo_Emetteur;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Chauffage.Typo_Emetteur=value;
			}
		}

		/// <summary>
		/// Variables de refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Group("Refroidissement")]
		[RentaRo_Property(
			Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refroidissement"
			, Value = "0"
			)]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Donnee_PC;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Donnee_PC = value;
			}
		}


		/// <summary>
		/// Theta_Aval_Ref_GHPCOOLING
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures aval pour la machine air extérieur / eau en refroidissement"
			, Value = "1"
			)]
		public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Eau_Fr = value;
			}
		}
		/// <summary>
		/// Theta_Amont_Ref_GHPCOOLING
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures amont pour la machine air extérieur / eau en refroidissement"
			, Value = "1"
			)]
		public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Eau_Fr = value;
			}
		}
		/// <summary>
		/// Theta_Aval_Ref_GHPAIRCOOLING
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en refroidissement"
			, Value = "1"
			)]
		public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value;
			}
		}
		/// <summary>
		/// Theta_Amont_Ref_GHPAIRCOOLING
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en refroidissement"
			, Value = "1"
			)]
		public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value;
			}
		}
		/// <summary>
		/// Matrice des EER
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des performances en refroidissement"
			, Min = "0"
			, Value = "0"
			)]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] EER
		{
			get
			{
				// The cooling matrix goes into the cooling part's Performance, the same member the
				// heating part uses for GUE_Ch.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Performance;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Performance = value;
			}
		}
		/// <summary>
		/// pour les IHM WPF
		/// </summary>
		[XmlElement("EER")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string EER_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for EER, under the element name "EER". Loading it fills
				// the cooling part's Performance.
				return outils_Data.ConvertDouble2DArrayToString(this.EER);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				this.EER = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// Statut des valeurs de performances en refroidissement (certifiées ou justifiées)
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement."
			, Min = "0"
			, Max = "2"
			, Value = "0"
			)]
		[RentaRo_Matrix( IsColored = true)]
		public double[,] Statut_COR_Fr
		{
			get
			{
				// This is the cooling counterpart of Statut_COR_Ch. Cell values from 0 to 2 give
				// the status of the matching EER cell.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_COR;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_COR = value;
			}
		}
		/// <summary>
		/// pour les IHM WPF
		/// </summary>
		[XmlElement("Statut_COR_Fr")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string Statut_COR_Fr_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for Statut_COR_Fr. Loading it fills the cooling part's
				// Statut_COR.
				return outils_Data.ConvertDouble2DArrayToString(this.Statut_COR_Fr);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				this.Statut_COR_Fr = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		/// <summary>
		/// matrice des puissances absorbées à pleine charge en refroidissement
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des puissances absorbées en gaz à pleine charge en refroidissement"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		[RentaRo_Matrix( IsColored  = true)]
		public double[,] Pabs_Fr
		{
			get
			{
				// The cooling gas power at full load, in kW, held on the cooling part.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Pabs;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Pabs = value;
			}
		}
		/// <summary>
		/// pour les IHM WPF
		/// </summary>
		[XmlElement("Pabs_Fr")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string Pabs_Fr_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for Pabs_Fr. Loading it fills the cooling part's Pabs.
				return outils_Data.ConvertDouble2DArrayToString(Pabs_Fr);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				this.Pabs_Fr = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// matrice des puissances absorbées par les unités extérieures
		/// </summary>
		[DataMember]
		[XmlIgnore]
		[RentaRo_Property(
			Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge en refroidissement"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Paux_uext_Fr
		{
			get
			{
				// The cooling outdoor-unit auxiliary power, in kW.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uext;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uext = value;
			}
		}
		/// <summary>
		/// pour la sauvegarde XML
		/// </summary>
		[XmlElement("Paux_uext_Fr")]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public string Paux_uext_Fr_DTO
		{
			get
			{
				Outils_Data outils_Data = new Outils_Data();
				// This is the XML carrier for Paux_uext_Fr. Loading it fills the cooling part's
				// Paux_uext.
				return outils_Data.ConvertDouble2DArrayToString(Paux_uext_Fr);
			}
			set
			{
				Outils_Data outils_Data = new Outils_Data();
				this.Paux_uext_Fr = outils_Data.ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// Statut de la valeur pivot
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut"
			, Value = "1"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Val_EER_Pivot
		{
			get
			{
				// The cooling part is the same class as the heating part, so the EER pivot status
				// is stored in the part's Statut_Val_GUE_Pivot member. Only which part is used
				// separates heating from cooling.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_GUE_Pivot;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_GUE_Pivot = value;
			}
		}
		/// <summary>
		/// Valeur au point pivot 
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeur pivot déclarée de la performance des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée"
			, Min = "0"
			, Value = "0"
			)]
		public double Val_EER_Pivot
		{
			get
			{
				// The cooling pivot performance is stored in the cooling part's Val_GUE_Pivot, the
				// same member that holds the GUE pivot on the heating side.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_GUE_Pivot;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_GUE_Pivot = value;
			}
		}
        /// <summary>
        /// Valeur au pivot de la puissance absorbée en gaz
        /// </summary>
        [DataMember]
        [RentaRo_Property(
            Title = "Valeur pivot déclarée de la puissance absorbée en gaz en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée"
            , Unit = "kW"
            , Min = "0"
            , Value = "0"
            )]
        public double Val_Pabs_Pivot_Fr
        {
            get
            {
                return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Pabs_Pivot;
            }
            set
            {
                m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Pabs_Pivot = value;
            }
        }
        /// <summary>
        /// Statut de la valeur pivot de la puissance d'auxiliaire
        /// </summary>
        [DataMember]
		[RentaRo_Property(
			Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement, 1: valeur déclarée, 2: valeur par défaut"
			, Value = "1"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_Paux_uext_Pivot;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Val_Paux_uext_Pivot=value;
			}
		}
		/// <summary>
		/// Valeur au pivot de la puissance d'auxiliaire des unités extérieures
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée."
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		public double Val_Paux_uext_Pivot_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Paux_uext_Pivot;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Val_Paux_uext_Pivot=value;
			}
		}
		/// <summary>
		/// Statut saisie de la puissance d'auxiliaire des unités intérieures
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures en refroidissement, 1: valeur déclarée, 2: valeur par défaut"
			, Value = "1"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Paux_uint_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux_uint;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux_uint=value;
			}
		}
		/// <summary>
		/// Valeur au pivot de la puissance d'auxiliaire des unités intérieures
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Valeur déclarée de la puissance absorbée par les unités intérieures en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		public double Paux_uint_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uint;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux_uint=value;
			}
		}
		/// <summary>
		/// Variables limites de températures sources
		/// </summary>
		[DataMember]
		[RentaRo_Group("Températures limites de fonctionnement")]
		[RentaRo_Property(
			Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement"
			, Value = "0"
			)]
		public E_Lim_T Lim_Theta_Fr
		{
			get
			{
				// The cooling counterpart of Lim_Theta_Ch, stored on the cooling part.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Lim_Theta;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Lim_Theta=value;
			}
		}
		/// <summary>
		/// Temperature amont MAXIMUM limite en mode froid
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement"
			, Unit = "°C"
			, Min = "0"
			, Value = "0"
			)]
		public double Theta_Max_Am
		{
			get
			{
				// Cooling stops above this upstream temperature.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Max_Am;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Max_Am=value;
			}
		}
		/// <summary>
		/// Temperature aval MINIMUM limite en mode froid
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement"
			, Unit = "°C"
			, Value = "0"
			)]
		public double Theta_Min_Av
		{
			get
			{
				// Cooling stops below this downstream temperature. There is no minimum in the
				// attribute, so negative values are accepted.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Min_Av;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Theta_Min_Av=value;
			}
		}
		/// <summary>
		/// Variables de fonctionnement à charge réelle en refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Group("Fonctionnement à charge réelle")]
		[RentaRo_Property(
			Title = "Type de fonctionnement du moteur en refroidissement"
			, Value = "1"
			)]
		public E_Fonctionnement_Moteur Fonct_Moteur_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Fonct_Moteur;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Fonct_Moteur=value;
			}
		}

		/// <summary>
		/// Statut des valeurs de fonctionnement à charge réelle en refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement"
			, Value = "1"
			)]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_CP_Fr
		{
			get
			{
				// The status of the continuous-operation values in cooling, stored on the cooling
				// part.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_CP;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_CP=value;
			}
		}
		/// <summary>
		/// LRcontmin_Fr
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Taux minimal de charge en fonctionnement continu en refroidissement"
			, Min = "0"
			, Max = "1"
			, Value = "0"
			)]
		public double LRcontmin_Fr
		{
			get
			{
				// The cooling load ratio, from 0 to 1 according to the attribute.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.LRcontmin=value;
			}
		}
		/// <summary>
		/// Correction performance en refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement"
			, Min = "0"
			, Max = "2"
			, Value = "0"
			)]
		public double CCP_LRcontmin_Fr
		{
			get
			{
				// The cooling performance correction, bounded from 0 to 2 by the attribute.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.CCP_LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.CCP_LRcontmin=value;
			}
		}

		/// <summary>
		/// Statut_Paux0_Fr
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en refroidissement"
			, Min = "0"
			, Max = "2"
			, Value = "0"
			)]
		public RT_Valeur_Declaree_Defaut Statut_Paux0_Fr
		{
			get
			{
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux0;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Statut_Paux0=value;
			}
		}
		/// <summary>
		/// Paux0_Fr
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Puissances d’auxiliaires à charge nulle en refroidissement"
			, Unit = "kW"
			, Min = "0"
			, Value = "0"
			)]
		public double Paux0_Fr
		{
			get
			{
				// The zero-load auxiliary power in kW for cooling.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux0;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Paux0 = value;
			}
		}
		/// <summary>
		/// Type de l'emetteur de froid
		/// </summary>
		[DataMember]
		[RentaRo_Property(
			Title = "Typologie du système d'émission de Froid"
			, Value = "1"
			)]
		public E_Emetteur Typo_Emetteur_Fr
		{
			get
			{
				// The cold emitter type, stored on the cooling part.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Typo_Emetteur;
			}
			set
			{
				m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.Typo_Emetteur = value;
			}
		}
		
		/// <summary>
		/// Accesseur en lecture pour les objets RT_Data_Generateur_Thermo_MG_Avec_ECS_NonReversibles des deux parties du generateur reversible
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible Generateur_Thermo_MG_Avec_ECS_Chauffage
		{
			get
			{
				// This gives the calculation direct access to the heating part. There is no
				// setter, so the part created in the constructor stays in place.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage;
			}
		}
		/// <summary>
		/// Accesseur en lecture pour les objets RT_Data_Generateur_Thermo_MG_Avec_ECS_NonReversibles des deux parties du generateur reversible
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible Generateur_Thermo_MG_Avec_ECS_Refroidissement
		{
			get
			{
				// This gives direct access to the cooling part and is likewise read-only.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement;
			}
		}
		/// <summary>
		/// Récupération de l'attribut positionValeurPivotCh
		/// </summary>
		[XmlIgnore]
		public PointPivot PositionValeurPivotCh
		{
			get 
			{ 
				// The pivot position comes from the heating part. This class only passes it
				// through and does not save it.
				return m_Generateur_Thermo_MG_Avec_ECS_Chauffage.PositionValeurPivot; 
			}
		}	
		/// <summary>
		/// Récupération de l'attribut positionValeurPivotFr
		/// </summary>
		[XmlIgnore]
		public PointPivot PositionValeurPivotFr
		{
			get 
			{ 
				// The cooling pivot position is passed through from the cooling part and not
				// saved.
				return m_Generateur_Thermo_MG_Avec_ECS_Refroidissement.PositionValeurPivot; 
			}
		}

        #endregion

        #region Attributs d'instance

        /// <summary>
        /// This is protected so that derived classes can reach the value behind the Rdim override.
        /// </summary>
        protected int m_Rdim;

        private int m_Id_Source_Amont;
		/// <summary>
		/// Indice de priorité du générateur en chauffage
		/// </summary>
		private int m_Idpriorite_Ch;

		/// <summary>
		/// Indice de priorité du générateur en refroidissement
		/// </summary>
		private int m_Idpriorite_Fr;

		/// <summary>
		/// Indice de priorité du générateur en ECS
		/// </summary>
		private int m_Idpriorite_Ecs;
		/// <summary>
		/// Combustible
		/// </summary>
		private E_Combustible_Gaz m_Combustible_Gaz;
		/// <summary>
		/// Température aval nominale ECS
		/// </summary>
		private double m_Taval_ecs_nom;
		/// <summary>
		/// Température maximale ECS
		/// </summary>
		private double m_Tecs_max;
		/// <summary>
		/// Puissance nominale pompe ECS
		/// </summary>
		private double m_Ppompe_ECS;
		/// <summary>
		/// identifiant de la localisation en hydraulique
		/// </summary>
		private int m_Id_Groupe;
		/// <summary>
		/// Identifient de la fonction de la pompe à chaleur(Chauffage et ECS, " froid et ECS ")
		/// </summary>
		protected E_Id_FouGen_Mode12 m_Id_FouGen_Mod;

		/// <summary>
		/// classe RT_Data_Generateur_Thermo_MG_Avec_ECS_NonReversibles pour la partie chauffage
		/// </summary>
		private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible m_Generateur_Thermo_MG_Avec_ECS_Chauffage;
		/// <summary>
		/// classe RT_Data_Generateur_Thermo_MG_Avec_ECS_NonReversibles pour la partie refroidissement
		/// </summary>
		private RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible m_Generateur_Thermo_MG_Avec_ECS_Refroidissement;
		/// <summary>
		/// Type du système thermodynamique
		/// </summary>
		private E_Systeme_Thermodynamique_Moteur_Gaz_Reversible m_Sys_Thermo_MG_Avec_ECS;
        #endregion
    }
}
