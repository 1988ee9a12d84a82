/*
 * Holds the input data of a tank-based hot water and heating production component. A MEF container
 * can find the class through its export, and XmlSerializer reads and writes it under a fixed root
 * element. The class carries identity and priority fields, base and backup generator collections
 * created in the constructor, and flat parameters for the tank, solar loop, collectors and backup
 * tank. The choice fields declared here use nested enums whose members are serialized as numeric
 * codes. Id_Fou_Gen is only a typed view over Id_Fou_Sto, so the XML holds one value for both.
 */
using RT2012.Extensions;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using RentaRo;
using RT2012.Extensions.Production_Stockage;
using System.Xml.Serialization;
using RT2012.Extensions.PlugOut;

#region Ballon solaire RT2012

namespace T5_BralaVio_Production_Stockage_Talvevel
{
    /// <summary>
    /// Exporting under the extension interface lets a MEF composition container discover the class.
    /// The XmlRoot attribute fixes the root element name whatever the class is called.
    /// </summary>
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRootAttribute("T5_BralaVio_Production_Stockage_Talvevel", IsNullable = false)]
    public class T5_BralaVio_Production_Stockage_Talvevel_Data : IData_Production_Stockage_Extension
        , IRT_Data_Production_Stockage, IRT_Data_Ballon_Base, NORBEMEX_Data_Assemblage_Ballon
        , IData_Extension, IData_Service_Chauffage, NORBEMEX_Data_Generateur
    {
        #region Constructor
        /// <summary>
        /// XmlSerializer needs this public parameterless constructor and runs it before filling
        /// properties, so both source collections exist even when the XML omits them.
        /// Assemblage_Echangeur_Generateur_Ballon_Collection is not created here and stays null
        /// until something assigns it.
        /// </summary>
        public T5_BralaVio_Production_Stockage_Talvevel_Data()
        {
            _Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            _Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        }
        ~T5_BralaVio_Production_Stockage_Talvevel_Data()
        {
            _Source_Ballon_Base_Collection = null;
            _Source_Ballon_Appoint_Collection = null;
        }
        #endregion

        [RentaRo_Property(Title = "Identifiant unique d'un composant")]
        public int Index { get; set; }

        [RentaRo_Property(Title = "Nom du composant")]
        public string Name { get; set; }

        /// <summary>
        /// Stored as an int, so only whole counts of identical generators can be held.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques")]
        public int Rdim { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get; set; }

        [RentaRo_Property(Title = "Identificateur du fluide aval")]
        public E_Id_Fluide Id_Fl_Aval { get; set; }

        #region IRT_Data_Ballon_Base

        /// <summary>
        /// Stored generator function; this is the member that actually reaches the XML.
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur")]
        public RT2012.Extensions.Enums.RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }

        /// <summary>
        /// Typed view over Id_Fou_Sto, excluded from XML so the value is not written twice. Both
        /// directions cast through the underlying integer, so a value keeps its number and becomes
        /// whichever member has that number in the other enum.
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get => (RT_Types_Fonctionnements_Generateur)Id_Fou_Sto; set => Id_Fou_Sto = (RT2012.Extensions.Enums.RT_Id_FouGen_Mode1)value; }

        [RentaRo_Property(Title = "Température avale maximale")]
        public double Theta_max_av_IGen { get; set; }

        /// <summary>
        /// Excluded from XML and never created by this class, so code reading a deserialized
        /// instance must expect null here.
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
        #endregion

        /// <summary>
        /// Backed by a field so the constructor can set a default collection. The setter takes any
        /// value, null included.
        /// </summary>
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get => _Source_Ballon_Appoint_Collection; set => _Source_Ballon_Appoint_Collection = value; }
        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;

        [RentaRo_Property(Title = "Générateurs de base du ballon")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get => _Source_Ballon_Base_Collection; set => _Source_Ballon_Base_Collection = value; }
        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;

        /// <summary>
        /// The attribute range of 0 to 4 matches the five members of E_type_systeme.
        /// </summary>
        [RentaRo_Property(Title = "Type de système", Unit = "-", Min = "0", Max = "4")]
        public E_type_systeme Type_systeme { get; set; }

        /// <summary>
        /// Members are declared in the same order as their XmlEnum codes, so the XML text equals
        /// the integer value; Ballon_base_seule is written as "2" and also casts to 2. Reordering
        /// members would shift the integer values while the XML text stays fixed, so the two would
        /// no longer agree.
        /// </summary>
        public enum E_type_systeme
        {
            [RentaRo_Enum("0 : CESI")]
            [XmlEnum("0")]
            CESI,
            [RentaRo_Enum("1 : SSC")]
            [XmlEnum("1")]
            SSC,
            [RentaRo_Enum("2 : Ballon base seule")]
            [XmlEnum("2")]
            Ballon_base_seule,
            [RentaRo_Enum("3 : Ballon solaire appoint separe")]
            [XmlEnum("3")]
            Ballon_solaire_appoint_separe,
            [RentaRo_Enum("4 : Ballon thermo appoint elec")]
            [XmlEnum("4")]
            Ballon_thermo_appoint_elec
        }

        /// <summary>
        /// The range of 0 to 2 matches the three members of E_statut_boucle_solaire.
        /// </summary>
        [RentaRo_Property(Title = "Type de boucle solaire", Unit = "-", Min = "0", Max = "2")]
        public E_statut_boucle_solaire statut_boucle_solaire { get; set; }

        public enum E_statut_boucle_solaire
        {
            [RentaRo_Enum("0 : Boucle_solaire_BIV")]
            [XmlEnum("0")]
            Boucle_solaire_BIV,
            [RentaRo_Enum("1 : Boucle_solaire_DB")]
            [XmlEnum("1")]
            Boucle_solaire_DB,
            [RentaRo_Enum("2 : Pas_boucle_solaire")]
            [XmlEnum("2")]
            Pas_boucle_solaire
        }

        /// <summary>
        /// Selects one of sixteen tank references, coded 0 to 15 as in the attribute range.
        /// </summary>
        [RentaRo_Property(Title = "Reference du ballon", Unit = "-", Min = "0", Max = "15")]
        public E_reference_ballon Reference_ballon { get; set; }

        /// <summary>
        /// Member names reuse the display labels with spaces and slashes turned into underscores,
        /// while the XML stores only the numeric code, so renaming a member leaves saved files
        /// readable.
        /// </summary>
        public enum E_reference_ballon
        {
            [RentaRo_Enum("0 : HPSU Compact 304")]
            [XmlEnum("0")]
            HPSU_Compact_304,
            [RentaRo_Enum("1 : HPSU Compact 308")]
            [XmlEnum("1")]
            HPSU_Compact_308,
            [RentaRo_Enum("2 : HPSU Compact 508")]
            [XmlEnum("2")]
            HPSU_Compact_508,
            [RentaRo_Enum("3 : HPSU Compact 516")]
            [XmlEnum("3")]
            HPSU_Compact_516,
            [RentaRo_Enum("4 : GCU Compact 315")]
            [XmlEnum("4")]
            GCU_Compact_315,
            [RentaRo_Enum("5 :GCU Compact 324")]
            [XmlEnum("5")]
            GCU_Compact_324,
            [RentaRo_Enum("6 : GCU Compact 515")]
            [XmlEnum("6")]
            GCU_Compact_515,
            [RentaRo_Enum("7 : GCU Compact 524")]
            [XmlEnum("7")]
            GCU_Compact_524,
            [RentaRo_Enum("8 : GCU Compact 533")]
            [XmlEnum("8")]
            GCU_Compact_533,
            [RentaRo_Enum("9 : HYC 343/19/0")]
            [XmlEnum("9")]
            HYC_343_19_0,
            [RentaRo_Enum("10 : HYC 544/19/0")]
            [XmlEnum("10")]
            HYC_544_19_0,
            [RentaRo_Enum("11 : HYC 544/32/0")]
            [XmlEnum("11")]
            HYC_544_32_0,
            [RentaRo_Enum("12 : SCS 328/14/0")]
            [XmlEnum("12")]
            SCS_328_14_0,
            [RentaRo_Enum("13 : SCS 538/16/0")]
            [XmlEnum("13")]
            SCS_538_16_0,
            [RentaRo_Enum("14 : SCS 538/16/16")]
            [XmlEnum("14")]
            SCS_538_16_16,
            [RentaRo_Enum("15 : HYC 343/0/0")]
            [XmlEnum("15")]
            HYC_343_0_0
        }
        /// <summary>
        /// Declared as a double, so the type itself does not stop fractional counts; the attribute
        /// gives 1 as the lower bound.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de ballon", Unit = "-", Min = "1", Max = "+infini")]
        public double Nb_ballons { get; set; }

        /// <summary>
        /// Holds the tank position as E_position_ballon, written as 0 for outside and 1 for inside
        /// the heated volume.
        /// </summary>
        [RentaRo_Property(Title = "Indice de position du stockage", Unit = "-", Min = "0", Max = "1")]
        public E_position_ballon Is_sto_vc { get; set; }

        public enum E_position_ballon
        {
            [RentaRo_Enum("0 : Hors volume chauffé")]
            [XmlEnum("0")]
            Hors_volume_chauffe,
            [RentaRo_Enum("1 : En volume chauffé")]
            [XmlEnum("1")]
            En_volume_chauffe
        }

        /// <summary>
        /// Heating flow temperature, limited to 30 to 70 °C by the attribute.
        /// </summary>
        [RentaRo_Property(Title = "Température de départ du réseau de distribution de chauffage", Unit = "°C", Min = "30", Max = "70")]
        public double theta_depart_ch { get; set; }

        [RentaRo_Property(Title = "Statut de la valeur UA du ballon hors pression", Unit = "-", Min = "0", Max = "2")]
        public E_statut_donnee_UA statut_donnee_UA { get; set; }

/// <summary>
/// Shared by statut_donnee_UA and statut_donnee_UA_app, so adding a member changes the available
/// choices for both tanks.
/// </summary>
public enum E_statut_donnee_UA
{
[RentaRo_Enum("0 : Valeur certifiée")]
[XmlEnum("0")]
Valeur_certifiee_ballon,
[RentaRo_Enum("1 : Valeur justifiée")]
[XmlEnum("1")]
Valeur_justifiee_ballon,
[RentaRo_Enum("2 : Valeur par défaut")]
[XmlEnum("2")]
Valeur_par_defaut_ballon
}
/// <summary>
/// Heat loss per kelvin of temperature difference; with 2 W/K and a 40 K difference the tank loses
/// 80 W.
/// </summary>
[RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
public double UA_s { get; set; }

[RentaRo_Property(Title = "Type de gestion de l'appoint", Unit = "-", Min = "0", Max = "1")]
public E_Type_gestion_appoint Type_gestion_appoint { get; set; }

/// <summary>
/// Three members coded 0 to 2, so Pas_appoint is written as "2".
/// </summary>
public enum E_Type_gestion_appoint
{
[RentaRo_Enum("0 : Chauffage permanent")]
[XmlEnum("0")]
Chauffage_permanent,
[RentaRo_Enum("1 : Chauffage de nuit")]
[XmlEnum("1")]
Chauffage_nuit,
[RentaRo_Enum("2 : Pas d'appoint")]
[XmlEnum("2")]
Pas_appoint
}
/// <summary>
/// Backup regulation hysteresis in kelvin-sized steps, limited to 0 to 10 °C by the attribute.
/// </summary>
[RentaRo_Property(Title = "Hystérésis du système de régulation de l’appoint", Unit = "°C", Min = "0", Max = "10")]
public double delta_theta_c_ap { get; set; }

/// <summary>
/// The attribute's Value of 56 is metadata only; the property itself starts at 0 until it is set or
/// deserialized.
/// </summary>
[RentaRo_Property(Title = "Température minimale à partir de laquelle le puisage chauffage est autorisé", Unit = "°C", Min = "56", Max = "70", Value = "56")]
public double T_confort_ecs { get; set; }

/// <summary>
/// Upper bound of the solar pump electrical power; it pairs with Pp_solaire_min below.
/// </summary>
[RentaRo_Property(Title = "Puissance électrique maximale de la pompe solaire", Unit = "W", Min = "0", Max = "+infini")]
public double Pp_solaire_max { get; set; }

[RentaRo_Property(Title = "Puissance électrique minimale de la pompe solaire", Unit = "W", Min = "0", Max = "+infini")]
public double Pp_solaire_min { get; set; }

[RentaRo_Property(Title = "Surface de capteurs solaires", Unit = "m²", Min = "0", Max = "+infini")]
public double S_capteur { get; set; }

/// <summary>
/// Dimensionless fraction between 0 and 1.
/// </summary>
[RentaRo_Property(Title = "Rendement optique d'un capteur solaire", Unit = "-", Min = "0", Max = "1")]
public double n_0 { get; set; }

/// <summary>
/// Loss coefficient per square metre and per kelvin; the second-order coefficient below is per
/// kelvin squared.
/// </summary>
[RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur solaire", Unit = "W/(m².K)", Min = "0", Max = "+infini")]
public double a1 { get; set; }

[RentaRo_Property(Title = "Coefficient de pertes du deuxième ordre du capteur solaire", Unit = "W/(m².K²)", Min = "0", Max = "+infini")]
public double a2 { get; set; }

/// <summary>
/// Per-metre coefficients pair with the loop lengths below: 0.2 W/(m.K) over 10 m gives 2 W/K for
/// that stretch. The outside coefficient goes with Le_aller and Le_retour, the inside one with
/// Li_aller and Li_retour.
/// </summary>
[RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’extérieur", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
public double Ue { get; set; }

[RentaRo_Property(Title = "Coefficient de transmission thermique de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "W/(m.K)", Min = "0", Max = "+infini")]
public double Ui { get; set; }

/// <summary>
/// Outside and inside lengths are each split into a flow part and a return part.
/// </summary>
[RentaRo_Property(Title = "Longueur aller du réseau de la boucle solaire en contact avec l’extérieur", Unit = "m", Min = "0", Max = "+infini")]
public double Le_aller { get; set; }

[RentaRo_Property(Title = "Longueur retour du réseau de la boucle solaire en contact avec l’extérieur", Unit = "m", Min = "0", Max = "+infini")]
public double Le_retour { get; set; }

[RentaRo_Property(Title = "Longueur aller du réseau de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "m", Min = "0", Max = "+infini")]
public double Li_aller { get; set; }

[RentaRo_Property(Title = "Longueur retour du réseau de la boucle solaire en contact avec l’intérieur du bâtiment", Unit = "m", Min = "0", Max = "+infini")]
public double Li_retour { get; set; }

[RentaRo_Property(Title = "Température maximale des capteurs", Unit = "°C", Min = "0", Max = "+infini")]
public double theta_max_capteurs { get; set; }

/// <summary>
/// Start temperature of the solar loop; theta_stop_boucle below holds the matching stop
/// temperature.
/// </summary>
[RentaRo_Property(Title = "Température de mise en fonctionnement de la boucle solaire", Unit = "°C", Min = "0", Max = "+infini")]
public double theta_regul_solaire { get; set; }

[RentaRo_Property(Title = "Température de sortie des capteurs pour laquelle il est nécessaire de mettre en fonctionnement la pompe secondaire", Unit = "°C", Min = "0", Max = "+infini")]
public double theta_relance_pompe { get; set; }

/// <summary>
/// Expressed in minutes, unlike the temperature fields around it.
/// </summary>
[RentaRo_Property(Title = "Durée de la phase de démarrage durant laquelle les deux pompes sont en fonctionnement", Unit = "min", Min = "0", Max = "+infini")]
public double t_mise_en_service { get; set; }

[RentaRo_Property(Title = "Température d’arrêt de la boucle solaire", Unit = "°C", Min = "0", Max = "+infini")]
public double theta_stop_boucle { get; set; }

/// <summary>
/// Nominal solar fluid flow in litres per hour, with a lower bound of 1.
/// </summary>
[RentaRo_Property(Title = "Débit nominal de fluide solaire passant dans la boucle solaire", Unit = "l/h", Min = "1", Max = "+infini")]
public double deb_sol_nom { get; set; }

[RentaRo_Property(Title = "Facteur d'angle d'incidence", Unit = "-", Min = "0", Max = "1")]
public double K_theta { get; set; }

/// <summary>
/// Backup tank volume in litres, with a lower bound of 1.
/// </summary>
[RentaRo_Property(Title = "Volume total du ballon d'appoint", Unit = "l", Min = "1", Max = "+infini")]
public double V_tot_app { get; set; }

/// <summary>
/// Backup tank maximum temperature, limited to 70 to 100 °C by the attribute.
/// </summary>
[RentaRo_Property(Title = "Température maximale du ballon d'appoint", Unit = "°C", Min = "70", Max = "100")]
public double theta_b_max_app { get; set; }

/// <summary>
/// Uses the same status enum as the main tank but holds a separate value for the backup tank.
/// </summary>
[RentaRo_Property(Title = "Statut de la valeur UA du ballon hors pression", Unit = "-", Min = "0", Max = "2")]
public E_statut_donnee_UA statut_donnee_UA_app { get; set; }

[RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon", Unit = "W/K", Min = "0", Max = "+infini")]
public double UA_s_app { get; set; }

/// <summary>
/// Declared as a double although the attribute limits it to the zones 3 to 4.
/// </summary>
[RentaRo_Property(Title = "Zone du ballon d'appoint où se trouve l'appoint", Unit = "-", Min = "3", Max = "4")]
public double z_app { get; set; }
}
}

#endregion
