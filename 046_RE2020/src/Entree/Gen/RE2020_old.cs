namespace RE2020.Entree.Gen
{
    using RentaRo;
    using RE2020;
    using RE2020.Extensions;
    using RE2020.Extensions.Boucle_Solaire;
    using RE2020.Extensions.Jalvavik;
    using RE2020.Extensions.PlugOut;
    using System;
    using System.ComponentModel.Composition;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;

    /// <summary>
    /// MEF discovers this class through the exported contract. The XmlRoot string is the element
    /// name in saved files, so changing it stops existing files from loading.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension)), XmlRoot("T5_JALVAVIK_Jalvaviksystem_SS")]
    public class Jalvaviksystem_SS_Data : IData_Generateur_Instantane_Extension, NORBEMEX_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur, IData_Extension, IData_Service_Chauffage, IData_Boucle_Solaire, IRT_Data_Boucle_Solaire, NORBEMEX_Data_Boucle_Solaire, IData_Generateur_Thermodynamique
    {
        /// <summary>
        /// Not serialized, so after loading from XML it stays 0 until code sets it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }

		/// <summary>
        /// Azimut
        /// </summary>
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
        public double Alpha { get; set; }


        /// <summary>
        /// Inclinaison de 0° ( horizontale vers le haut ) à  90° ( verticale)
        /// </summary>
        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
        public double Beta { get; set; }

        /// <summary>
        /// Masque 
        /// </summary>
        [XmlIgnore]
        public Data_Masque_Collection Masque_Collection { get; set; }

        /// <summary>
        /// Masque collection COMETH
        /// </summary>
        [XmlIgnore]
        public Data_Masque_Collection COMETH_Masque_Collection { get; set; }

        /// <summary>
        /// Identifiant du masque
        /// </summary>
        [XmlIgnore]
        public int[] Id_Mas { get; set; }

        /// <summary>
        /// Identificateur de l'orientation
        /// 
        /// </summary>
        [XmlIgnore]
        public int Id_Ori { get; set; }

        /// <summary>
        /// Indique que le Jalvaviksystem_SS_Data est un régulateur de température système
        /// </summary>
        [XmlIgnore]
        public bool Is_regulateur_temperature { get; set; }

        /// <summary>
        /// Surface de capteurs solaires (superficie d'entrée)
        /// </summary>
        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }

        /// <summary>
        /// Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)
        /// </summary>
       [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques de la tuyauterie vers l'extérieur
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }

        /// <summary>
        /// Facteur d'angle d'incidence
        /// </summary>
        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }

        /// <summary>
        /// Rendement optique du capteur
        /// </summary>
        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
        public double Eta_0 { get; set; }

        /// <summary>
        /// Coefficient de dépendance au vent du facteur optique
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }

        /// <summary>
        /// Coefficient de pertes du premier ordre du capteur
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }

        /// <summary>
        /// Coefficient de dépendance au vent du coefficient de pertes
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }

        /// <summary>
        /// Puissance du circulateur de la boucle solaire
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }

        /// <summary>
        /// Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées 
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee { get; set; }

        /// <summary>
        /// Matrice des performances (COP)
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance { get; set; }

        /// <summary>
        /// Matrice des puissances électriques absorbées
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs { get; set; }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2) 
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR { get; set; }

        /// <summary>
        /// Valeurs des températures aval
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval Theta_Aval { get; set; }

        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont Theta_Amont { get; set; }

        /// <summary>
        /// Statut de la valeur pivot lorsqu'il n'y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot { get; set; }

        /// <summary>
        /// Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop { get; set; }

        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs { get; set; }

        /// <summary>
        /// Statut du Taux
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale (Taux)
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }

        /// <summary>
        /// Typologie du système d'émission de chauffage
        /// </summary>
        [RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur Typo_Emetteur_Ch { get; set; }

        #region NotUsed
        /// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name { get; set; }
        /// <summary>
        /// Unlike Rdim of the geocooling exchanger, this one is serialized. The metadata requires
        /// at least 1.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }
        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }


        /// <summary>
        /// With XmlIgnore and a private setter, the serializer never sets this property; only code
        /// inside this class can.
        /// </summary>
        [XmlIgnore]
		[RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
		public E_Id_Fluide Id_Fl_Aval
		{
			get
			{
				// Always water, whatever is read or assigned, so the aval fluid cannot be chosen
				// for this generator.
				return E_Id_Fluide.Eau;
			}
			private set
			{
                // The interface cast reaches the getter of this same property, so the comparison
                // is always against Eau. Assigning Eau is accepted and changes nothing, any other
                // value throws, and the message names the object through Name.
                if (value != ((IData_Generateur_Thermodynamique)this).Id_Fl_Aval) throw new Exception($"Id_Fl_Aval non valide dans {Name}, voulu={this.Id_Fl_Aval}");
            }
		}

		/// <summary>
		/// Identificateur du fonctionnement du Solerpac. Seulement Chauffage seul autorisé
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir Chauffage seul (1) ", Min = "1", Max = "1")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                // Fixed to heating only. There is no setter, so no input can switch the function.
                return RT_Types_Fonctionnements_Generateur.Chauffage;
            }
        }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// The setter drops its value, so the priority reads 1 whatever is assigned.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = " Indice de priorité du générateur en chaufage")]
        public int Idpriorite_Ch { get { return 1; } set { } }

        /// <summary>
        /// Température maximum de fonctionnement des panneaux
        /// </summary>
        [XmlIgnore]
        public double Theta_max_av_IGen { get { return 90d; } }

        /// <summary>
        /// Settable and serialized here, whereas the geocooling classes fix the upstream fluid to
        /// water.
        /// </summary>
        public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }

        /// <summary>
        /// This explicit implementation has its own backing field, separate from the public
        /// COMETH_Masque_Collection above. A value set through NORBEMEX_Data_Boucle_Solaire is not
        /// seen through the class, and the reverse holds too. Because it is not public, it is never
        /// written to XML.
        /// </summary>
        NORBEMEX_Data_Masque_Collection NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection { get; set; }

        #endregion
    }
    /// <summary>
    /// As with the solar generator, the export contract drives discovery and the XmlRoot string is
    /// the persisted element name.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension)), XmlRoot("Gen_Echangeur_Geocooling")]
    public class Generateur_Echangeur_Geocooling_Data : Data_Objet_Base, IData_Generateur_Instantane_Extension, NORBEMEX_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur, IData_Extension, IData_Generateur_Thermodynamique, IData_Service_Refroidissement
    {
        ~Generateur_Echangeur_Geocooling_Data()
        {
        }

        /// <summary>
        /// Type d'association avec les autres générateurs de froid.
        /// 
        /// 0 - Base + complément
        /// 
        /// 1 - Alterné
        /// </summary>
        [RentaRo_Property(Title = "Type d'association avec les autres générateurs de froid: 0 - base + complément, 1 - alterné", Value = "0", Min = "0", Max = "1")]
        public E_Type_Association Type_Association { get; set; }

        /// <summary>
        /// Présence d'un échangeur intermédiaire de géocooling
        /// 
        /// 0 - Non
        /// 
        /// 1 - Oui
        /// </summary>
        [RentaRo_Property(Title = "Présence d'un échangeur intermédiaire de géocooling", Value = "0", Min = "0", Max = "1")]
        public E_Is_Echangeur_Intermediaire Is_Echangeur_Intermediaire { get; set; }


        /// <summary>
        /// Nombre de générateur identique
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Nombre de générateur identique", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        /// <summary>
        /// Indice de priorité en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// Ecart de température nominal aux bornes de l’échangeur côté distribution 
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté distribution", Unit = "°C", Value = "5", Min = "0")]
        public double Delta_Theta_aval { get; set; }

        /// <summary>
        /// Débit volumique nominal circulant dans l’échangeur de geocooling côté distribution
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté distribution", Unit = "m3/h", Value = "0", Min = "0")]
        public double qv_nom_aval { get; set; }

        /// <summary>
        /// Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling
        /// </summary>
        [RentaRo_Property(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling", Unit = "°C", Value = "0", Min = "0", Max = "25")]
        public double Theta_r_source_lim { get; set; }

        /// <summary>
        /// Ecart de température nominal aux bornes de l’échangeur côté la source amont
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont", Unit = "°C", Value = "5", Min = "0")]
        public double Delta_Theta_amont { get; set; }

        /// <summary>
        /// Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre 
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_geo_nom { get; set; }

        /// <summary>
        /// Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_nom_amont { get; set; }

        /// <summary>
        /// Puissance du circulateur du circuit primaire associée à l’échangeur de geocooling (le cas échéant) 
        /// </summary>
        [RentaRo_Property(Title = "Puissance du circulateur du circuit primaire associée à l’échangeur de geocooling (le cas échéant) ", Unit = "W", Value = "0", Min = "0")]
        public double Pcprim_nom { get; set; }

        #region NotUsed
        /// <summary>
        /// Not serialized, so it reads 0 after loading until code sets it.
        /// </summary>
        [XmlIgnore]
        public int Id_Parent_Production_Stockage { get; set; }
        /// <summary>
        /// Get-only, so XmlSerializer skips it. Both fluids are fixed to water for the exchanger.
        /// </summary>
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } }
        public RT_Id_Fl_Amont Id_Fl_Amont { get { return RT_Id_Fl_Amont.Eau; } }
        /// <summary>
        /// Settable and serialized, and null when the element is absent from the file.
        /// </summary>
        public double[] Val_Temp_Aval { get; set; }
        /// <summary>
        /// Fixed to cooling, the counterpart of the heating-only function of the solar generator.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Refroidissement; } }
        /// <summary>
        /// Constant, and being get-only it is never read from or written to XML.
        /// </summary>
        public double Theta_min_av_IGen => -99d;
        #endregion
    }
    /// <summary>
    /// Exported under the direct-cooling emission contract, so it is discovered separately from the
    /// generator extensions above.
    /// </summary>
    [Export(typeof(IData_Emission_Rafraichissement_Direct_Extension)), XmlRoot("Geocooling_NonClimatise_Emission")]
    public class Geocooling_NonClimatise_Emission_Data : Data_Objet_Base, IData_Emission_Rafraichissement_Direct_Extension, NORBEMEX_Data_Emission_Rafraichissement_Direct, IRT_Data_Emission_Rafraichissement_Direct, IData_Extension
    {
        ~Geocooling_NonClimatise_Emission_Data()
        {
        }

        /// <summary>
        /// The link path ends with the XmlRoot name of Geocooling_NonClimatise_Generation_Data, so
        /// Id_dist identifies one of those distribution objects. Renaming either side breaks the
        /// match.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la distribution de rafraichissement direct", Link = "projet/generation/Geocooling_NonClimatise_Generation")]
        public int Id_dist { get; set; }

        [RentaRo_Group("Caractéristiques de l'émetteur de froid")]
        [RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
        public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }

        [RentaRo_Property(Title = "Ratio d'énergie convective sur l'énergie totale transmise", Value = "1", Min = "0", Max = "1")]
        public double Pem_conv { get; set; }

        [RentaRo_Property(Title = "Ratio de pertes au dosde l'émetteur sur l'énergie émise", Value = "1", Min = "0", Max = "1")]
        public double Pper_em { get; set; }

        /// <summary>
        /// Together with Kem_30, this gives the emitter-to-room transfer coefficient at two flow
        /// points, 100% and 30% of the nominal cold-water flow.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transfert thermique à 100% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
        public double Kem_100 { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert thermique à 30% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
        public double Kem_30 { get; set; }

        /// <summary>
        /// Get-only and fixed at 26 °C, so no input changes it. XmlIgnore keeps it out of saved
        /// files.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en occupation ", Unit = "°C", Value = "0", Min = "26")]
        public double Theta_cons_occ { get => 26; }

        /// <summary>
        /// Fixed at 30 °C, 4 °C above the occupied setpoint, and likewise not serialized.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en inoccupation ", Unit = "°C", Value = "0", Min = "26")]
        public double Theta_cons_inocc { get => 30; }

        [RentaRo_Property(Title = "Débit volumique d’eau froide nominal pour l’émission du geocooling  ", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_nom_em { get; set; }

        [RentaRo_Property(Title = "Débit volumique d’eau froide minimal en fonctionnement (contrainte circulateur) ", Unit = "m^3/h", Value = "0", Min = "0")]
        public double qv_resid_em { get; set; }

        [RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en moyenne vitesse (MV)", Unit = "W", Value = "0", Min = "0")]
        public double P_vcv_mv_em { get; set; }

        [RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en mode veille", Unit = "W", Value = "0", Min = "0")]
        public double P_vcv_veille_em { get; set; }

        /// <summary>
        /// By their units, Lvc times Uvc is a loss coefficient in W/K: 40 m × 0.3 W/m.K gives 12
        /// W/K.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale du réseau de distribution du groupe (terminal) en volume chauffé ", Unit = "m", Value = "0", Min = "0")]
        public double Lvc { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution du groupe en volume chauffé  ", Unit = "W/m.K", Value = "0", Min = "0")]
        public double Uvc { get; set; }

        /// <summary>
        /// The XmlEnum strings are what appear in saved XML, so renumbering a member stops existing
        /// files from reading back. Sans_objet is the first member and therefore the value of an
        /// unset field, although the property metadata declares 1.
        /// </summary>
        public enum E_Typologie_Emetteur_Fr
        {
            /// <summary>
            /// This is the only member without a RentaRo_Enum label.
            /// </summary>
            [XmlEnum("0")]
            Sans_objet,
            /// <summary>
            /// Soufflage d'air froid (ventilo-convecteur ...): 1
            /// </summary>
            [XmlEnum("1"),RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
            Soufflage_Air_Froid,

            /// <summary>
            /// Poutre froide: 2
            /// </summary>
            [XmlEnum("2"),RentaRo_Enum("Poutre froide")]
            Poutre_Froide,


            /// <summary>
            /// Plafonds rafraîchissants, panneaux rafraïchissants de plafond: 3
            /// </summary>
            [XmlEnum("3"),RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
            Plafonds_Rafraichissants,


            /// <summary>
            /// Murs rafraîchissants: 4
            /// </summary>
            [XmlEnum("4"),RentaRo_Enum("Murs rafraîchissants")]
            Murs_Rafraichissants,


            /// <summary>
            /// Planchers rafraîchissants: 5
            /// </summary>
            [XmlEnum("5"),RentaRo_Enum("Planchers rafraîchissants")]
            Plancher_Rafraichissant,


            /// <summary>
            /// Valeur de Pem personnalisée
            /// </summary>
            [XmlEnum("6"), RentaRo_Enum("Valeur de Pem personnalisée")]
            Pem_personnalise,
        }
    }
    /// <summary>
    /// Exported under the distribution contract. Its XmlRoot name is the one referenced by the
    /// Id_dist link of the emission class.
    /// </summary>
    [Export(typeof(IData_Distribution_Rafraichissement_Direct_Extension)), XmlRoot("Geocooling_NonClimatise_Generation")]
    public class Geocooling_NonClimatise_Generation_Data : Data_Objet_Base, IData_Distribution_Rafraichissement_Direct_Extension, NORBEMEX_Data_Distribution_Rafraichissement_Direct, IRT_Data_Distribution_Rafraichissement_Direct, IData_Extension
    {
        ~Geocooling_NonClimatise_Generation_Data()
        {
        }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// Fixed to water, get-only and ignored by XML, so no input can change the upstream fluid
        /// of the distribution.
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont { get => RT_Id_Fl_Amont.Eau; }



        /// <summary>
        /// By their units, Lvc_tot times Uvc_moy is a loss coefficient in W/K: 100 m × 0.25 W/m.K
        /// gives 25 W/K.
        /// </summary>
        [RentaRo_Property(Title = "Longueur totale de distribution intergroupes de l’installation de geocooling en volume rafraichi", Unit = "m", Value = "0", Min = "0")]
        public double Lvc_tot { get; set; }

        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution intergroupes de geocooling", Unit = "W/m.K", Value = "0", Min = "0")]
        public double Uvc_moy { get; set; }

        [RentaRo_Property(Title = "Coefficient de prise en compte du passage de la distribution dans un espace tampon ", Unit = "-", Value = "1", Min = "0", Max = "1")]
        public double b_dist { get; set; }

        [RentaRo_Property(Title = "Puissance électrique consommée par le ou les circulateurs de la distribution intergroupes au débit nominal", Unit = "W", Value = "0", Min = "0")]
        public double Pcirc_nom { get; set; }

        [RentaRo_Property(Title = "Mode de régulation du circulateur de distribution du geocooling ", Unit = "W", Value = "0", Min = "0")]
        public E_Mode_Regul id_circ { get; set; }

        /// <summary>
        /// This enum type differs from E_Is_Echangeur_Intermediaire, which
        /// Generateur_Echangeur_Geocooling_Data uses for the same notion, so copying the value
        /// between the two classes needs a conversion.
        /// </summary>
        [RentaRo_Property(Title = "Présence d'un échangeur intermédiaire de géocooling", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public E_Presence_Echangeur_Intermediaire Is_Echangeur_Intermediaire { get; set; }

        /// <summary>
        /// Bounded from 15 to 25 °C with 15 as the default, so the default sits at the lower limit.
        /// </summary>
        [RentaRo_Property(Title = "Température départ d’eau froide de consigne pour la fonction geocooling", Unit = "°C", Value = "15", Min = "15", Max = "25")]
        public double Theta_d_geo_nom { get; set; }

        [RentaRo_Property(Title = "Hystérésis de la régulation sur la température départ du système de geocooling ", Unit = "°C", Value = "1", Min = "0", Max = "2")]
        public double Delta_Theta_hyst_geo { get; set; }

        [RentaRo_Property(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling", Unit = "°C", Value = "0", Min = "0", Max = "25")]
        public double Theta_r_source_lim { get; set; }

        /// <summary>
        /// Defaults to 3 °C here, whereas the exchanger class defaults the same quantity to 5 °C.
        /// </summary>
        [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont", Unit = "°C", Value = "3", Min = "0")]
        public double Delta_Theta_amont { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre", Unit = "W/K", Value = "0", Min = "0")]
        public double UA_geo_nom { get; set; }

        /// <summary>
        /// This is the same quantity as qv_nom_amont of the exchanger class under a different name,
        /// and both are in m³/h.
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique", Unit = "m^^3/h", Value = "0", Min = "0")]
        public double qv_nom_geo { get; set; }
    }
}
