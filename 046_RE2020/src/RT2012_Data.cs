namespace RE2020
{
    /// <summary>
    ///  T5.27: Ventilation mécanique T5.27: Ventilation mécanique double flux sans récupération  T5.31: Ventilation mécanique double flux avec récupération
    /// </summary>
    [System.Xml.Serialization.XmlRoot("BRAROTO_VMCDF_2Fonctions")]
    public class T5_Lormevext_Ventilation_Double_Flux_Data : Data_Object_Base, IData_Ventilation_Mecanique_Extension, IRT_Data_Ventilation_Mecanique, NORBEMEX_Data_Ventilation_Mecanique, IData_Extension, RE2020.IRT_Data_Double_Flux, RE2020.IRT_Data_Ventil_Meca_Partie_I
    {
        #region BRAROTO VMC Double Flux 2 Fonctions
        /// <summary>
        /// Id du système 
        /// 
        /// **CSV Input** Id_fonction
        /// 
        /// **Type** Réel
        /// **Unit**
        /// **Default value** On
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** -
        /// **Max** -
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Indicateur de fonctions du système", Value = "1")]
        public E_Type_Fonct Id_fonction { get; set; }

        /// <summary>
        ///  Type de mode chauffage boost
        ///  
        /// **Type** Réel
        /// **Unit**
        /// **Default value** EMMC
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** -
        /// **Max** -
        /// **Sensibility** 0.0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de mode chauffage boost", Value = "1")]
        public E_Type_Mode_Boost Id_mode_CH { get; set; }

        /// <summary>
        ///  Type de mode refroidissement boost
        ///  
        /// **Type** Réel
        /// **Unit**
        /// **Default value** EMMC
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** -
        /// **Max** -
        /// **Sensibility** 0.0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de mode refroidissement boost", Value = "1")]
        public E_Type_Mode_Boost Id_mode_FR { get; set; }

        /// <summary>
        ///  Type de mode ECS boost
        ///  
        /// **Type** Réel
        /// **Unit**
        /// **Default value** EMMC
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** -
        /// **Max** -
        /// **Sensibility** 0.0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de mode ECS boost", Value = "1")]
        public E_Type_Mode_Boost Id_mode_ECS { get; set; }

        /// <summary>
        /// Setter : Puissance électrique totale du ou des ventilateurs de soufflage en résidentiel en base.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Puissance du système de ventilation mécanique")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en base", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_base_souf { get; set; }

        /// <summary>
        /// Setter : Puissance électrique totale du ou des ventilateurs de soufflage en résidentiel en pointe.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de soufflage en residentiel en pointe", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_pointe_souf { get; set; }

        /// <summary>
        /// Setter : Puissance électrique totale du ou des ventilateurs de reprise en résidentiel en base.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en base", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_base_rep { get; set; }

        /// <summary>
        /// Setter : Puissance électrique totale du ou des ventilateurs de reprise en résidentiel en pointe.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique totale du ou des ventilateurs de reprise en residentiel en pointe", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_pointe_rep { get; set; }

        /// <summary>
        /// Setter : Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en occupation.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en occupation", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_souf_occ { get; set; }

        /// <summary>
        /// Setter : Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en inoccupation.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de soufflage en non résidentiel en inoccupation", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_souf_inocc { get; set; }

        /// <summary>
        /// Setter : Puissance électrique nominale des ventilateurs de reprise en non résidentiel en occupation.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en occupation", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_rep_occ { get; set; }

        /// <summary>
        /// Setter : Puissance électrique nominale des ventilateurs de reprise en non résidentiel en inoccupation.
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique nominale des ventilateurs de reprise en non résidentiel en inoccupation", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_rep_inocc { get; set; }

        /// <summary>
        /// Setter : Puissance du ventilateur en reprise en mode chauffage boost
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance du ventilateur en reprise en mode chauffage boost", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_modeCH_rep { get; set; }

        /// <summary>
        /// Setter : Puissance du ventilateur en soufflage en mode chauffage boost
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance du ventilateur en soufflage en mode chauffage boost", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_modeCH_souf { get; set; }

        /// <summary>
        /// Setter : Puissance du ventilateur en reprise en mode Refroidissement boost
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance du ventilateur en reprise en mode Refroidissement boost", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_modeFR_rep { get; set; }

        /// <summary>
        /// Setter : Puissance du ventilateur en soufflage en mode Refroidissement boost
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance du ventilateur en soufflage en mode Refroidissement boost", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_modeFR_souf { get; set; }

        /// <summary>
        /// Setter : Puissance du ventilateur en reprise en mode ECS boost
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance du ventilateur en reprise en mode ECS boost", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_modeECS_rep { get; set; }

        /// <summary>
        /// Setter : Puissance du ventilateur en soufflage en mode ECS boost
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance du ventilateur en soufflage en mode ECS boost", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_modeECS_souf { get; set; }

        #endregion BRAROTO VMC Double Flux 2 Fonctions

        #region T5.26_T5.15	Ventilation mécanique (double flux) sans récupération

        /// <summary>
        /// Type d'échangeur thermique. Ventilation mécanique simplifiée (plus de ventilateur à partir de COMETH1)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT_Type_Echangeur_Ventilation Type_Echangeur => RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie;

        /// <summary>
        /// Efficacité de l'échangeur (T4.10 ou CSTB ou Eurovent ou maison passive)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques de l\'échangeur")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode ventilation seule.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur {
            get;
            set;
        }

        /// <summary>
        /// Efficacité de l'échangeur
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode ventilation seule", Value = "0", Min = "0", Max = "1")]
        public double Epsilon
        {
            // The 0 to 1 range sits only in the attribute, and the setter stores any double. A
            // value of 0.85 stands for 85 % exchanger efficiency, and a value above 1 is not
            // clamped here.
            get;
            set;
        }

        /// <summary>
        /// Efficacité de l'échangeur (T4.10 ou CSTB ou Eurovent ou maison passive)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode chauffage.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur_Ch
        {
            get;
            set;
        }

        /// <summary>
        /// Exchanger efficiency entered for heating boost, kept apart from Epsilon, which covers
        /// ventilation only. It has the same declared 0 to 1 range and is not clamped.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode chauffage boost", Value = "0", Min = "0", Max = "1")]
        public double Epsilon_CH_saisi
        {
            get;
            set;
        }

        /// <summary>
        /// Efficacité de l'échangeur (T4.10 ou CSTB ou Eurovent ou maison passive)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode Refroidissement.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur_Fr
        {
            get;
            set;
        }

        /// <summary>
        /// Exchanger efficiency entered for cooling boost, with the same declared 0 to 1 range,
        /// which is likewise not enforced by the setter.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode Refroidissement boost", Value = "0", Min = "0", Max = "1")]
        public double Epsilon_FR_saisi
        {
            get;
            set;
        }

        /// <summary>
        /// Efficacité de l'échangeur (T4.10 ou CSTB ou Eurovent ou maison passive)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Certification de l'efficacité de l'échangeur en mode ECS.", Value = "0")]
        public RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur_ECS
        {
            get;
            set;
        }

        /// <summary>
        /// Exchanger efficiency entered for hot-water boost, with the same declared 0 to 1 range
        /// and no clamping.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Efficacite de l'echangeur pour une représentation simple en mode ECS boost", Value = "0", Min = "0", Max = "1")]
        public double Epsilon_ECS_saisi
        {
            get;
            set;
        }

        /// <summary>
        /// Coefficient de déperdition thermique de l'échangeur
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double UA => 0;

        /// <summary>
        /// Type détaillé d'échangeur
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille => RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant;

        /// <summary>
        /// Présence / absence du by-pass
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Presence d'un by-pass", Value = "0")]
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du ByPass")]
        public RT_Oui_Non Is_ByPass {
            get;
            set;
        }

        /// <summary>
        /// Temperature de consigne exterieure si l'on a un bypass controle en hiver
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_hiver {
            // Per the title, the exchanger may be bypassed in the heating period when the outdoor
            // temperature is above this value, in °C. The declared default is 0.
            get;
            set;
        }

        /// <summary>
        /// Temperature de consigne interieure si l'on a un bypass controle en hiver
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé en période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_hiver {
            get;
            set;
        }

        /// <summary>
        /// Temperature de consigne exterieure si l'on a un bypass hors période de chauffage
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température extérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_ext_bp_ete {
            // Same threshold as the winter one but outside the heating period. It is kept separate
            // so summer and winter bypass can start at different outdoor temperatures.
            get;
            set;
        }

        /// <summary>
        /// Temperature de consigne interieure si l'on a un bypass hors période de chauffage
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Température intérieure de consigne au dessus de laquelle l’échangeur peut être by-passé hors période de chauffage", Unit = "°C", Value = "0")]
        public double T_int_bp_ete {
            get;
            set;
        }

        /// <summary>
        /// Id du puit climatique associé
        /// Uniquement air dans cette version RE2020
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Puits climatique (aéraulique ou hydraulique)")]
        [RE2020.GARTARADecoration.RentaRo_Link(Title = "Identifiant du puit climatique associé", Link = "projet/batiment/zone/puits_climatique")]
        public int Id_Puits_Climatique {
            get;
            set;
        }

        /// <summary>
        /// Id du puit hydraulique associé
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Link(Title = "Identifiant du puit hydraulique associé", Link = "projet/batiment/zone/puits_hydraulique")]
        public int Id_Puits_Hydraulique {
            get;
            set;
        }

        /// <summary>
        /// Type d'efficacité de l'échangeur eau-air (0=description complète du rendement pour toutes les températures ; 1=efficacité simplifiée en température)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques de la batterie eau-air du puits hydraulique")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de description de l'efficacité de l'échangeur eau-air", Min = "0", Max = "1", Value = "0")]
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur {
            get;
            set;
        }

        /// <summary>
        /// Puissance nominale de préchauffage de l'air neuf (à une température d'air et d'eau encrés en froid, débits nominaux)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance d'échangeur en préchauffage de l'air neuf (à -10°C air, 10°C eau et débits nominaux)", Unit = "kW", Min = "0", Value = "0")]
        public double Pch
        {
            // Rated at -10 °C air, 10 °C water and nominal flows. This value is in kW, while the
            // fan powers of this class are in W.
            get;
            set;
        }

        /// <summary>
        /// Puissance nominale de prérefroidissement de l'air neuf (à une température d'air et d'eau encrés en chaud )
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance d'échangeur en prérefroidissement de l'air neuf (à 30°C air, 10°C eau et débits nominaux)", Unit = "kW", Min = "0", Value = "0")]
        public double Pfr
        {
            // Rated at 30 °C air and 10 °C water. Like Pch it is in kW, not W.
            get;
            set;
        }

        /// <summary>
        /// Synchro surventil_puits
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Synchronisation entre passage dans le puits climatique et surventilation d'été", Min = "0", Max = "1", Value = "0")]
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits
        {
            get;
            set;
        }

        /// <summary>
        /// Id de l'espace tampon associé
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Espace tampon")]
        [RE2020.GARTARADecoration.RentaRo_Link(Link = "projet/batiment/espace_tampon", Title = "Identifiant de l'espace tampon associé")]
        public int Id_Et {
            get;
            set;
        }

        /// <summary>
        /// Fonction de rafraichissement nocturne associé au bouche-conduit
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Rafraichissement nocturne")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Présence d'une fonction de rafraichissement nocturne associée au bouche-conduit (0 : Pas de rafnoc, 1 : rafnoc seulement en été, 2 : rafnoc toute l'année", Value = "0")]
        public RT_Type_Rafnoc Is_Raf_noc
        {
            get;
            set;
        }

        /// <summary>
        /// Fonction de rafraichissement nocturne associé au bouche-conduit sous forme numérique
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int Is_Rafnoc
        {
            get
            {
                // Numeric form of Is_Raf_noc; per the title, 0 means none, 1 summer only and 2 all
                // year. It is not serialized and is recomputed on every read, so it can never
                // disagree with Is_Raf_noc.
                return (int)Is_Raf_noc;
            }
            set
            {
                Is_Raf_noc = (RT_Type_Rafnoc)value;
            }
        }

        /// <summary>
        /// Param_Rafnoc_MiSaison
        /// </summary>
        [System.Xml.Serialization.XmlElement("Param_Rafnoc_MiSaison")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Param_Rafnoc_MiSaison_DTO
        {
            get
            {
                // Written as one space-separated line, for example {22, 7, 26, 24, 2, 15} gives
                // "22 7 26 24 2 15". A null array gives null, so the element is left out.
                return ConvertDoubleArrayToString(Param_Rafnoc_MiSaison);
            }
            // XML reading goes through this setter, which replaces the whole array with a new one
            // parsed from the text. The serializer never touches the double[] itself, because it
            // carries XmlIgnore. The matrix attribute declares six rows in RowsHeader order, but
            // the parser accepts any number of values.
            set => Param_Rafnoc_MiSaison = ConvertStringToDoubleArray(value);
        }

        /// <summary>
        /// Paramètre pour le rafraichissement nocturne en Mi Saison
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [System.Xml.Serialization.XmlIgnore]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en Mi Saison", Value = "0")]
        public double[] Param_Rafnoc_MiSaison { get; set; }

        /// <summary>
        /// Param_Rafnoc_Ete
        /// </summary>
        [System.Xml.Serialization.XmlElement("Param_Rafnoc_Ete")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Param_Rafnoc_Ete_DTO
        {
            get
            {
                return ConvertDoubleArrayToString(Param_Rafnoc_Ete);
            }
            // Same round trip as the mid-season parameters. The element text is parsed into a
            // fresh array that replaces any previous one, and a null array leaves the element out.
            set => Param_Rafnoc_Ete = ConvertStringToDoubleArray(value);
        }

        /// <summary>
        /// Paramètre pour le rafraichissement nocturne en été
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Hleg_deb_tafnoc Hleg_fin_rafnoc Theta_sd_dec_rafnoc Theta_sd_arr_rafnoc Delta_Theta_lim_rafnoc Theta_ext_rafnoc")]
        [System.Xml.Serialization.XmlIgnore]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Paramètre pour le rafraichissement nocturne en été", Value = "0")]
        public double[] Param_Rafnoc_Ete { get; set; }

        /// <summary>
        /// Setter : Puissance électrique du ventilateur de reprise en rafraichissement nocturne
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** *AIVC
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique du ventilateur de reprise en rafraichissement nocturne", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_rafnoc_rep { get; set; }

        /// <summary>
        /// Setter : Puissance électrique du ventilateur de soufflage en rafraichissement nocturne
        /// **Type** Réel
        /// **Unit** W
        /// **Default value** *AIVC
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Puissance électrique du ventilateur de soufflage en rafraichissement nocturne", Unit = "W", Min = "0", Value = "0")]
        public double Pvent_rafnoc_souf { get; set; }

        /// <summary>
        /// Débit volumique repris en mode chauffage boost par surdebits d'air neuf saisi
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode chauffage boost par surdebits d\'air neuf")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique repris en mode chauffage boost par surdebits d'air repris", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrep_modeCH_dep_saisi {
            // Entered extracted-air flow for heating boost in m3/h. It pairs with the supply flow
            // below, and the cooling and hot-water boost modes each repeat the same pair.
            get;
            set;
        }

        /// <summary>
        /// Débit volumique soufflé en mode chauffage boost par surdebits d'air neuf saisi
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique soufflé en mode chauffage boost par surdebits d'air neuf", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qsouf_modeCH_dep_saisi {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique recyclé pour le chauffage boost par recyclage d'air interieur (LormeVex 1)
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique recyclé pour le chauffage boost par recyclage d'air interieur", Unit = "m3/h", Min = "0", Value = "0")]
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode chauffage boost par recyclage d\'air interieur")]
        public double Qrecycle_CH {
            // Recirculation flow for heating boost in m3/h. Qrecycle_CH_ext below gives the flow
            // recirculated on the extraction side of the unit for the same mode.
            get;
            set;
        }

        /// <summary>
        /// Débit volumique recyclé pour le chauffage boost coté extraction de la centrale (LormeVex 1)
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique recyclé pour le chauffage boost coté extraction de la centrale", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrecycle_CH_ext {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique repris en mode Refroidissement boost par surdebits d'air neuf saisi
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode Refroidissement boost par surdebits d\'air neuf")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique repris en mode Refroidissement boost par surdebits d'air repris", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrep_modeFR_dep_saisi {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique soufflé en mode Refroidissement boost par surdebits d'air neuf saisi
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique soufflé en mode Refroidissement boost par surdebits d'air neuf", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qsouf_modeFR_dep_saisi {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique recyclé pour le Refroidissement boost par recyclage d'air interieur (LormeVex 1)
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode Refroidissement boost par recyclage d\'air interieur")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique recyclé pour le Refroidissement boost par recyclage d'air interieur", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrecycle_FR {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique recyclé pour le Refroidissement boost coté extraction de la centrale (LormeVex 1)
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique recyclé pour le Refroidissement boost coté extraction de la centrale", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrecycle_FR_ext {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique repris en mode ECS boost par surdebits d'air neuf saisi
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode ECS boost par surdebits d\'air neuf")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique repris en mode ECS boost par surdebits d'air repris", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrep_modeECS_dep_saisi {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique soufflé en mode ECS boost par surdebits d'air neuf saisi
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique soufflé en mode ECS boost par surdebits d'air neuf", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qsouf_modeECS_dep_saisi {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique recyclé pour le ECS boost par recyclage d'air interieur (LormeVex 1)
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode ECS boost par recyclage d\'air interieur")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique recyclé pour le ECS boost par recyclage d'air interieur", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrecycle_ECS {
            get;
            set;
        }

        /// <summary>
        /// Débit volumique recyclé pour le ECS boost coté extraction de la centrale (LormeVex 1)
        /// **Type** Réel
        /// **Unit** m3/h
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Débit volumique recyclé pour le ECS boost coté extraction de la centrale", Unit = "m3/h", Min = "0", Value = "0")]
        public double Qrecycle_ECS_ext {
            get;
            set;
        }

        /// <summary>
        /// Resistance thermique moyenne de la partie des réseaux de recyclage d'air intérieur située hors volume chauffé (indépendant de l'isolation acoustique)
        /// **Type** Réel
        /// **Unit** m2.K/W
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Group("Caractéristiques du mode chauffage boost par recyclage d\'air interieur")]
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Résistance thermique de la partie des réseaux de recyclage d'air intérieur située hors volume chauffé", Unit = "m2.K/W", Min = "0", Value = "0")]
        public double Rrecyclage {
            // Thermal resistance in m2.K/W, covering only the duct length outside the heated
            // volume. A higher value means lower heat loss from that part of the recirculation
            // network.
            get;
            set;
        }

        /// <summary>
        /// Ratio de surface des conduits de recyclage en volume chauffé/hors volume chauffé
        /// **Type** Réel
        /// **Unit** -
        /// **Default value** 0
        /// **Role** User
        /// **Visibility** Everybody
        /// **Min** 0
        /// **Max** +infini
        /// **Sensibility** 0,0001
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Ratio de surface des conduits de recyclage en volume chauffé", Unit = "-", Min = "0", Value = "0")]
        public double Rat_vc_recyclage {
            // Surface of recirculation ducts inside the heated volume divided by the surface
            // outside it. For example, 3 means three square metres inside for every square metre
            // outside.
            get;
            set;
        }

        /// <summary>
        /// Classe d'étanchéité du conduit de recyclage d'air intérieur (Attention, c'est la déclaration sur IIC)
        /// Pas de conduit de recyclage   ! : 0, Aucun réseau
        /// Etanchéité Renforcee : 1, IIC Renf
        /// Etanchéité Normale : 2, IIC nor
        /// Etanchéité Non Etanche : 3, IIC NE
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Classe d'étanchéité du conduit de recyclage d'air intérieur", Value = "0")]
        public E_Classe_Etancheite Classe_Etancheite_Recyclage {
            get;
            set;
        }

        #endregion T5.26_T5.15	Ventilation mécanique (double flux) sans récupération

        /// <summary>
        /// Type de ventilation mécanique
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT_Type_Ven_Meca Type_Ventilation_Mecanique => RT_Type_Ven_Meca.VMC_Double_Flux;

        /// <summary>
        /// Fixed at 1 and not serialized, so no project file can change it.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double T_aux_AN => 1;

        /// <summary>
        /// Conversion d'un tableau de réels en chaine
        /// </summary>
        protected string ConvertDoubleArrayToString(double[] anArray)
        {
            // A null array gives a null string, and XmlSerializer leaves a null string element out
            // of the document. On reading, the missing element means the DTO setter is never
            // called, so the array stays null. An empty array writes "" and reads back as an empty
            // array, so null and empty stay distinct through a round trip.
            if (anArray == null) return null;
            if (anArray.Length == 0) return string.Empty;
            System.Text.StringBuilder inStringBuilder = new System.Text.StringBuilder();
            for (int li_I = 0; li_I < anArray.Length; li_I++)
            {
                // Invariant culture keeps "." as the decimal separator whatever the machine
                // culture, so a French locale does not write "0,85". On this runtime the default
                // formatting is the shortest text that parses back to the same double, so 0.1
                // writes "0.1" and reads back bit for bit.
                inStringBuilder.Append(anArray[li_I].ToString(System.Globalization.CultureInfo.InvariantCulture) + " ");
            }
            // Every value is followed by one space, so the last character is always that trailing
            // space. The builder holds at least two characters here because the empty case
            // returned above. Example: {1.5, 20} builds "1.5 20 " and returns "1.5 20".
            return inStringBuilder.Remove(inStringBuilder.Length - 1, 1).ToString();
        }

        /// <summary>
        /// Conversion d'une chaine en tableau de réels
        /// </summary>
        protected double[] ConvertStringToDoubleArray(string anArray)
        {
            // Only plain spaces separate values, and empty entries are dropped. So "  1.5   20 "
            // gives {1.5, 20}, and a string of spaces only gives an empty array. A tab or newline
            // inside the text does not split it: "1\t2" stays one token, which double.Parse
            // rejects with a FormatException. The string must not be null.
            string[] workingTab = anArray.Split(new string[] { " " }, System.StringSplitOptions.RemoveEmptyEntries);
            double[] lreal_arr = new double[workingTab.Length];
            int li_I = 0;

            foreach (string str in workingTab)
            {
                // Commas become dots before parsing, so a hand-typed French decimal such as "0,85"
                // reads as 0.85. As a result a comma can never act as a thousands separator:
                // "1,000.5" turns into "1.000.5" and fails to parse. The invariant parse accepts
                // exponent forms such as "1E+20", as well as "NaN" and "Infinity".
                lreal_arr[li_I] = double.Parse(str.Trim().Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
                li_I++;
            }
            return lreal_arr;
        }

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to rebuild the record. Every
        /// value starts at its type default until the XML fills it, and the two night-cooling
        /// arrays stay null when their elements are absent.
        /// </summary>
        public T5_Lormevext_Ventilation_Double_Flux_Data() : base() {
        }
    }

    /// <summary>
    /// T5.03	Gestion de l'appoint des besoins en eau chaude sanitaire (avec programmation)
    /// N° identification du système : #1#
    /// Définition du système : Données relatives au Gestion thermostat ballon appoint nuit
    /// Type de données : Données Système
    /// </summary>
    [System.Xml.Serialization.XmlRoot("Gestion_Appoint_Nuit")]
    public class Gestion_Appoint_Nuit_Data : Data_Objet_Base, IData_Gestion_Regulation_Thermostat_Ballon_Extension, IRT_Data_Gestion_Regulation_Thermostat_Ballon, NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
    {
        #region Specific code
        #endregion Specific code

        #region Autres NF
        private RT_Gestion_Thermostat_Ballon m_Type_gestion;
        /// <summary>
        /// Type de gestion de base
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de gestion de la base", Value = "0", Min = "0", Max = "1", Unit = "-")]
        public RT_Gestion_Thermostat_Ballon Type_gestion_base {
            get {
                return m_Type_gestion;
            }
            set {
                // Unlike the two thermodynamic types, this value is stored as given, and it is the
                // only management type here that is serialized. The declared 0 to 1 range lives in
                // the attribute and is not checked by this setter.
                m_Type_gestion = value;
            }
        }

        /// <summary>
        /// Type de gestion thermodynamique de la base
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_base {
            get {
                return m_Type_gestion_th_base;
            }
            set {
                // The assigned value is discarded and Autre is stored instead. This property
                // therefore reads Autre whatever is set. It is also XmlIgnore, so no value from
                // XML reaches it.
                m_Type_gestion_th_base = RT_Gestion_Thermostat_Ballon_Extension.Autre;
            }
        }

        /// <summary>
        /// Type de gestion thermodynamique de l'appoint
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public RT_Gestion_Thermostat_Ballon_Extension Type_gestion_th_appoint {
            get {
                return m_Type_gestion_th_appoint;
            }
            set {
                // As for the base, any assignment stores Autre, so the appoint management always
                // reads Autre. It is neither written to nor read from XML.
                m_Type_gestion_th_appoint = RT_Gestion_Thermostat_Ballon_Extension.Autre;
            }
        }
        
        #endregion Autres NF

        /// <summary>
        /// Both fields start at Autre, so a read before any assignment gives the same value the
        /// setters force.
        /// </summary>
        private RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_base = RT_Gestion_Thermostat_Ballon_Extension.Autre;
        private RT_Gestion_Thermostat_Ballon_Extension m_Type_gestion_th_appoint = RT_Gestion_Thermostat_Ballon_Extension.Autre;

        /// <summary>
        /// Constructeur de la classe Gestion_Appoint_Nuit_Data
        /// </summary>
        public Gestion_Appoint_Nuit_Data()
        {
        }

        /// <summary>
        /// Destructeur de la classe Gestion_Appoint_Nuit_Data
        /// </summary>
        ~Gestion_Appoint_Nuit_Data() {}
	}
	/// <summary>
	/// 
	/// T5.51	Pompes à chaleur à compression (aérothermique ou aérohydraulique) électrique non réversible à  double service CO2
	/// __________________________________________________________________________
	///  N° identification du système : #1#
	///  Définition du système : Données relatives aux Pompes à chaleur à compression (aérothermique ou aérohydraulique) électrique non réversible à  double service CO2
	///  Type de données : Données Système
	///  __________________________________________________________________________
	///  Id_Fl_Amont : RT_Id_Fl_Amont ETendu[2] ETendu
	///  Id_Source_Amont : int ETendu ETendu
	///  Index : int ETendu Etendu
	///  Name : string ETendu ETendu
	///  Rdim : int ETendu Etendu
	///  Id_Fl_Aval : ETendu[1] ETendu
	///  Id_Fou_Gen : ETendu[3] ETendu
	///  Idpriorite_Ecs : ETendu
	///  Id_Saisonnier_ECS : Etendu[1] ETendu
	///  Performance : double[,] ETendu
	///  Pabs : double[,] ETendu 
	///  COR : double[,] ETendu
	///  Theta_Aval : ETendu ETendu
	///  Theta_Amont : ETendu Etendu
	///  Statut_Donnee : ETendu
	///  Val_Cop : double ETendu Etendu
	///  Val_Pabs : double ETendu Etendu
	///  Statut_Val_Pivot : ETendu
	///  Statut_Taux : ETendu
	///  Taux : double ETendu Etendu
	///  LRContmin : double ETendu Etendu
	///  CCP_LRcontmin : double ETendu Etendu
	///  Fonctionnement_Compresseur : ETendu ETendu
	///  Statut_Fonct_Part : ETendu
	///  Statut_Fonctionnement_Continu : ETendu 
	/// __________________________________________________________________________
	/// </summary>
		[System.Xml.Serialization.XmlRoot("T5_LORMEVEX_PAC_CO2")]
		public class PAC_CO2_Data : IData_Generateur_Thermodynamique, IRT_Data_Generateur , IData_Source_Ballon_Base_Extension , NORBEMEX_Data_Generateur , IRT_Data_Source_Ballon_Base , IData_Extension ,IData_Service_ECS{

        #region Specific code

        #endregion Specific code

        #region T5.02 Système de génération
        /// <summary>
        /// XmlIgnore, so after loading from XML this stays 0 until the caller sets the parent link.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public int Id_Parent_Production_Stockage {
            get;
            set;
        }

        /// <summary>
        /// Identifiant du fluide amont
        /// Doit valoir Air(2)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Identificateur du fluide amont. Doit valoir Air(2)", Min = "2", Max = "2")]
        [System.Xml.Serialization.XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont {
            get {
                return RT_Id_Fl_Amont.Air;
            }
            private set {
                // The getter returns a constant, so the only value this setter accepts is Air, and
                // storing it changes nothing. Any other value throws. The property is XmlIgnore,
                // so XML never calls this setter.
                if (value != Id_Fl_Amont) {
                    // The message shows the generator Name and the expected value Air, not the
                    // rejected value. If Name is still null, string.Format leaves its slot empty.
                    throw  new System.Exception(string.Format("Id_Fl_Amont non valide dans {0}, voulu={1}", Name, Id_Fl_Amont));
                }
            }
        }

        /// <summary>
        /// Identifiant de la source amont
        /// Fonction de l'environnement
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Identifiant de la source amont")]
		[RE2020.GARTARADecoration.RentaRo_Link( Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont {
            get;
            set;
        }
        
        /// <summary>
        /// Getter : Setter : Indice interne du générateur au sein de sa classe
        /// Fonction de l'ordre de saisie des générateurs
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Index")]
        public int Index {
            get;
            set;
        }
        
        /// <summary>
        /// Getter : Setter : Nom du générateur
        /// Fonction du type
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Nom")]
        public string Name {
            // Also used in the error messages of the fixed setters above, so an unset Name yields
            // a message with a blank generator name.
            get;
            set;
        }
        
        /// <summary>
        /// Getter : Setter : Nombre d'appareils identiques
        /// Fonction de la valeur saisie
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        public int Rdim {
            // The minimum of 1 lives only in the attribute. The setter keeps any int, and a new
            // instance starts at 0 until a value is set or read from XML.
            get;
            set;
        }
        
        /// <summary>
        /// Identificateur du fluide aval
        /// Doit valoir Eau(1)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [System.Xml.Serialization.XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval {
            get {
                return E_Id_Fluide.Eau;
            }
            private set {
                // Same guard as for the upstream fluid. Only Eau passes, and since the getter is
                // constant the assignment has no effect.
                if (value != Id_Fl_Aval) {
                    throw  new System.Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", Name, Id_Fl_Aval));
                }
            }
        }
        
        /// <summary>
        /// Identificateur de la fonction de la génération
        /// Doit valoir ECS (3)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [System.Xml.Serialization.XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen {
            get {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
            private set {
                // Only ECS passes. The generator function is fixed and can change neither through
                // this setter nor through XML.
                if (value != Id_Fou_Gen) {
                    throw  new System.Exception(string.Format("Id_Fou_Gen non valide dans {0}, voulu={1}", Name, Id_Fou_Gen));
                }
            }
        }
        
        /// <summary>
        /// Indice de priorité du générateur en ECS
        /// Doit valoir 1
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [System.Xml.Serialization.XmlIgnore]
        public int Idpriorite_Ecs {
            get {
                return 1;
            }
            // Assignments are accepted and dropped, so a caller that sets another priority still
            // reads 1. Unlike the fixed fluid setters, this one never throws.
            set {
            }
        }
        
        /// <summary>
        /// Identificateur du fait que le générateur peut fonctionner en mi-saison pour l'ECS
        /// Fonction de l'environnement
        /// Doit valoir Annuel(3)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS {
            get {
                // Always Annuel. The property is XmlIgnore, so no input file can select another
                // season.
                return E_Id_Saisonnier_ECS.Annuel;
            }
            private set {
                Id_Saisonnier_ECS = value;
            }
        }
        #endregion T5.02 Système de génération

        #region T5_LORMEVEX_PAC_CO2

        /// <summary>
        /// Matrice des performances (COP)
        /// Doit avoir 4 lignes et 9 colonnes
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance {
            // Held as raw text. The 4 by 9 shape stated in the summary is neither parsed nor
            // checked in this class, and the same holds for Pabs and COR.
            get;
            set;
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées
        /// Doit avoir 4 lignes et 9 colonnes
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs {
            // Stored as text like Performance. Entries are in kW per the attribute, while
            // Performance entries are dimensionless COP values.
            get;
            set;
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification (2)
        /// 
        /// Doit avoir 4 lignes et 9 colonnes
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR {
            // Entries are meant to be 1 for certified or 2 for justified. The declared range also
            // admits 0, and nothing in this class enforces either.
            get;
            set;
        }

        /// <summary>
        /// Valeurs des températures aval
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval Theta_Aval {
            get;
            set;
        }

		/// <summary>
		/// Valeurs des températures amont
		/// </summary>
		[RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
		public E_Temperatures_Amont Theta_Amont {
            get;
            set;
        }

        /// <summary>
        /// Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee {
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée 
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop {
            // Declared pivot COP for the case with no certified or justified performance, per the
            // title. Its range from 0 upward is declared only in the attribute.
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs {
            // Pivot absorbed electrical power in kW, the counterpart of Val_Cop for the same case
            // without certified or justified performance.
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_CO2 Statut_Val_Pivot {
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur de Taux
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux {
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée du taux. Part de puissance des auxiliaires par rapport au puissance électrique hors auxiliaires.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Part de puissance des auxiliaires", Min = "0", Max = "1")]
        public double Taux {
            // Ratio of auxiliary power to electrical power without auxiliaries, declared between 0
            // and 1. For example, 0.05 with 2 kW of electrical power means 0.1 kW of auxiliaries.
            get;
            set;
        }

        /// <summary>
        /// Type de fonctionnement du compresseur en mode chauffage.
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur_CO2 Fonctionnement_Compresseur {
            get;
            set;
        }

        /// <summary>
        /// Statut de la définition des performances à charge partielle
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut_CO2 Statut_Fonct_Part {
            get;
            set;
        }

        /// <summary>
        /// Statuts des valeurs utilisées pour paramétrer le fonctionnement continu
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu {
            get;
            set;
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin {
            // Declared between 0 and 1. For example, 0.3 stands for a minimum load of 30 % in
            // continuous operation. The setter does not clamp it.
            get;
            set;
        }

        /// <summary>
        /// Correction de performance en fonction de la charge à LRcontmin
        /// </summary>
        [RE2020.GARTARADecoration.RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin {
            get;
            set;
        }

        #endregion T5_LORMEVEX_PAC_CO2

        /// <summary>
        /// The parameterless constructor lets XmlSerializer create the generator before filling the
        /// serialized properties. The fixed identifiers need no setup, because their getters return
        /// constants.
        /// </summary>
        public PAC_CO2_Data() { }
    }
}
