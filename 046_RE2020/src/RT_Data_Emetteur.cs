namespace RE2020
{
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    using RE2020.GARTARADecoration;

    /// <summary>
    /// Classe définissant un émetteur
    /// </summary>
    [DataContract()]
    [KnownType(typeof(RT_Data_Emetteur))]
    [XmlRoot("Emetteur")]
    public class RT_Data_Emetteur : RT_Data_Objet_Base
    {
        /// <summary>
        /// Yes/no flag stored as RT_Oui_Non with default "0". Nothing here ties it to the cooling
        /// flag below, so one emitter can be set to deliver both heat and cold.
        /// </summary>
        [RentaRo_Group("Fonction de l'émetteur")]
        [RentaRo_Property(Title = "L'émetteur peut-il émettre du chaud ?", Value = "0")]
        [DataMember]
        public RT_Oui_Non Is_emetteur_chaud { get; set; }

        [RentaRo_Property(Title = "L'émetteur peut-il émettre du froid ?", Value = "0")]
        [DataMember]
        public RT_Oui_Non Is_emetteur_froid { get; set; }

        /// <summary>
        /// Groupe : Caractéristiques communes aux émetteurs de chaud et de froid
        /// </summary>
        [RentaRo_Group("Caractéristiques communes aux émetteurs de chaud et de froid")]
        /// <summary>
        /// Pertes au dos de l'émetteur
        /// </summary>
       [RentaRo_Property(Title = "Pertes au dos de l'émetteur", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Per_dos { get; set; }
        /// <summary>
        /// Hauteur de plafond du local où est situé l'émetteur
        /// </summary>
        [RentaRo_Property(Title = "Hauteur de plafond du local où est situé l'émetteur", Value = "0")]
        [DataMember]
        public E_Carac_Haut_Plafond Carac_Haut_Plafond { get; set; }

        /// <summary>
        /// Groupe : Caractéristiques de l'émetteur de chaud
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'émetteur de chaud")]

        /// <summary>
        /// Défini le type de l'émetteur de chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Type de l'émetteur de chauffage", Value = "1")]
        [DataMember]
        public E_Typologie_Emetteur_Ch Typologie_Emetteur_Chaud { get; set; }
        /// <summary>
        /// Ratio d'énergie convective de l'émetteur en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Ratio d'énergie convective de l'émetteur", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Pem_conv_ch { get; set; }

        /// <summary>
        /// Spatial variation class for heating. The numeric spatial variation in °C is a separate
        /// input further down, with only a lower bound of 0.
        /// </summary>
        [RentaRo_Property(Title = "Classe de variation spatiale", Value = "0")]
        [DataMember]
        public E_Classe_Spatiale_Ch Classe_Variation_Spatiale_Chaud { get; set; }

        /// <summary>
        /// Per its title, this applies only to stoves and inserts. The enum default is given as the
        /// string "0", like every default in this class.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de niveaux desservis par le poêle ou l'insert", Value = "0")]
        [DataMember]
        public E_Nombre_Niveaux_Desservis Nombre_niveaux_desservis { get; set; }

        /// <summary>
        /// Variation spatiale de l'emetteur en chauffage en °C
        /// </summary>
        [RentaRo_Property(Title = "Variation spatiale de l'emetteur  en chauffage", Unit = "°C", Value = "0", Min = "0")]
        [DataMember]
        public double Delta_Temp_vs_ch { get; set; }

        /// <summary>
        /// Status of the heating temporal variation. The numeric value in °C is held separately in
        /// Delta_Temp_vt_ch.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la variation temporelle de l'émetteur de chaud", Value = "0")]
        [DataMember]
        public E_Statut_Variation_Temporelle_Chaud Statut_Variation_Temporelle_Chaud { get; set; }

        /// <summary>
        /// Identifiant de la stratégie de régulation de l'émetteur en chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Stratégie de régulation de l'émetteur de chaud", Value = "0")]
        [DataMember]
        public E_Couple_Regulateur_Emetteur Couple_Regulateur_Emetteur_Chaud { get; set; }

        /// <summary>
        /// Control mode for stoves and inserts. It is kept apart from the general control strategy
        /// held in Couple_Regulateur_Emetteur_Chaud.
        /// </summary>
        [RentaRo_Property(Title = "Mode de régulation des poêles et des inserts", Value = "0")]
        [DataMember]
        public E_Regulation_Poele_Insert Regulation_Poele_Ou_Insert { get; set; }
        /// <summary>
        /// Variation temporelle de l'émetteur en chauffage en °C
        /// </summary>
        [RentaRo_Property(Title = "Variation temporelle de l'émetteur en chauffage", Unit = "°C", Value = "0", Min = "0.2")]
       [DataMember]
        public double Delta_Temp_vt_ch { get; set; }
        /// <summary>
        /// Booléen indiquant si l’émetteur dispose d’une détection de présence pièce par pièce.
        /// </summary>
        [RentaRo_Property(Title = "Booléen indiquant si l’émetteur dispose d’une détection de présence pièce par pièce", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public RT_Bool_Presence detection_presence { get; set; }
        /// <summary>
        /// Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en chauffage", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Rat_s_ch { get; set; }
        /// <summary>
        /// Ratio temporel: part assurée par l’émetteur dans l’énergie de chaud totale fournie à la surface utile traitée
        /// </summary>
        [RentaRo_Property(Title = "Ratio temporel: part assurée par l’émetteur dans l’énergie de chaud totale fournie à la surface utile traitée", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Rat_t_ch { get; set; }

        /// <summary>
        /// Groupe : Caractéristiques de l'émetteur de froid
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'émetteur de froid")]
        /// <summary>
        /// Défini le type de l'émetteur de refroidissement.
        /// </summary>
        [RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
        [DataMember]
        public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }
        /// <summary>
        /// Ratio d'énergie convective de l'émetteur en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Ratio d'énergie convective de l'émetteur", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Pem_conv_fr { get; set; }
        /// <summary>
        /// Cooling counterpart of Classe_Variation_Spatiale_Chaud. It uses its own enum type, so a
        /// heating value needs a cast before it can be assigned here.
        /// </summary>
        [RentaRo_Property(Title = "Classe de variation spatiale en refroidissement", Value = "0")]
        [DataMember]
        public E_Classe_Spatiale_Fr Classe_Variation_Spatiale_Froid { get; set; }
        /// <summary>
        /// Variation spatiale de l'emetteur en refroidissement en °C
        /// </summary>
        [RentaRo_Property(Title = "Variation spatiale de l'emetteur en refroidissement", Unit = "°C", Value = "0", Min="0")]
        [DataMember]
        public double Delta_Temp_vs_fr { get; set; }

        /// <summary>
        /// The cooling status has its own enum type, while the control strategy just below shares
        /// E_Couple_Regulateur_Emetteur with heating.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la variation temporelle de l'émetteur de froid", Value = "0")]
        [DataMember]
        public E_Statut_Variation_Temporelle_Froid Statut_Variation_Temporelle_Froid { get; set; }       
        
        /// <summary>
        /// Identifiant de la stratégie de régulation en froid.
        /// </summary>
        [RentaRo_Property(Title = "Stratégie de régulation de l'émetteur de froid", Value = "0")]
        [DataMember]
        public E_Couple_Regulateur_Emetteur Couple_Regulateur_Emetteur_Froid { get; set; }
        /// <summary>
        /// Variation temporelle de l'émetteur en refroidissement en °C
        /// </summary>
        [RentaRo_Property(Title = "Variation temporelle de l'émetteur en refroidissement", Unit="°C", Value = "0", Max="-0.4"
            )]
        [DataMember]
        public double Delta_Temp_vt_fr { get; set; }
        /// <summary>
        /// Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en froid
        /// </summary>
        [RentaRo_Property(Title = "Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en froid", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Rat_s_fr { get; set; }
        /// <summary>
        /// Ratio temporel: part assurée par l’émetteur dans l’énergie de froid totale fournie à la surface utile traitée
        /// </summary>
        [RentaRo_Property(Title = "Ratio temporel: part assurée par l’émetteur dans l’énergie de froid totale fournie à la surface utile traitée", Value = "0", Min = "0", Max = "1")]
        [DataMember]
        public double Rat_t_fr { get; set; }

        /// <summary>
        /// Groupe : Ventilateurs locaux
        /// </summary>
        [RentaRo_Group("Ventilateurs locaux")]
        [RentaRo_Property(Title = "Mode de gestion des ventilateurs locaux de l’émetteur", Value = "0")]
        [DataMember]
        public E_Gestion_Ventilation Gest_vcv { get; set; }
        /// <summary>
        /// Super-low-speed flag. P_VCV_spv below holds the fan power for that speed.
        /// </summary>
        [RentaRo_Property(Title = "Présence d’un régime de super petite vitesse automatique sur le ventilo-convecteur", Value = "0")]
        [DataMember]
        public RT_Oui_Non I_spv { get; set; }
        /// <summary>
        /// Fan powers are in watts, one per speed, each with a lower bound of 0 and no upper bound.
        /// </summary>
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de grande vitesse", Unit = "W", Value = "0", Min = "0")]
        [DataMember]
        public double P_VCV_gv { get; set; }
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de moyenne vitesse", Unit = "W", Value = "0", Min = "0")]
        [DataMember]
        public double P_VCV_mv { get; set; }
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de petite vitesse", Unit = "W", Value = "0", Min = "0")]
        [DataMember]
        public double P_VCV_pv { get; set; }
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de super petite vitesse", Unit = "W", Value = "0", Min = "0")]
        [DataMember]
        public double P_VCV_spv { get; set; }
        [RentaRo_Property(Title = "Type de régulation de la batterie de refroidissement", Value = "0")]
        [DataMember]
        public E_Regul_Batt_Refroidissement Id_Regul_Batt { get; set; }
        /// <summary>
        /// Recirculation flows are in m3/h for the high, medium and low speeds. There is no flow
        /// input for the super-low speed.
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique de recirculation en grande vitesse", Unit="m3/h", Value = "0", Min = "0")]
        [DataMember]
        public double Q_v_recirc_GV { get; set; }
        [RentaRo_Property(Title = "Débit volumique de recirculation en moyenne vitesse", Unit="m3/h", Value = "0", Min = "0")]
        [DataMember]
        public double Q_v_recirc_MV { get; set; }
        [RentaRo_Property(Title = "Débit volumique de recirculation en petite vitesse", Unit="m3/h", Value = "0", Min = "0")]
        [DataMember]
        public double Q_v_recirc_PV { get; set; }

        /// <summary>
        /// This has no DataMember, so DataContractSerializer leaves it out. It is public, settable
        /// and has no XmlIgnore, so XmlSerializer still writes it.
        /// </summary>
        public RT_Data_Distribution_Groupe_Chaud Distribution_Groupe_Chaud { get; set; }
        /// <summary>
        /// Same serialization rule as Distribution_Groupe_Chaud.
        /// </summary>
        public RT_Data_Distribution_Groupe_Froid Distribution_Groupe_Froid { get; set; }



        /// <summary>
        /// Constructeur par défaut de la classe RT_Data_Emetteur.
        /// </summary>
        public RT_Data_Emetteur()
        {
        }

        // Destructeur
        ~RT_Data_Emetteur()
        {
        }
    }

    /// <summary>
    /// Typed view over the untyped List of RT_Data_Base_Collection. Items are reached by position.
    /// </summary>
    public class RT_Data_Emetteur_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Constructeur par défaut de RT_Data_Emetteur_collection.
        /// </summary>
        public RT_Data_Emetteur_Collection()
        {
        }

        // Destructeur
        ~RT_Data_Emetteur_Collection()
        {
        }

        // Encapsulation pour les appels directs en C#
        public RT_Data_Emetteur this[int aIndice]
        {
            get
            {
                // The cast throws InvalidCastException if the list holds an object of another
                // type.
                return (RT_Data_Emetteur)List[aIndice];
            }
        }


        public void Add(RT_Data_Emetteur aEmetteur)
        {
            // There is no check for null or duplicates, so the same emitter can be added twice.
            List.Add(aEmetteur);
        }

    }

}
