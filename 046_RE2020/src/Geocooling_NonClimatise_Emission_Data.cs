/*
 * Describes the emitter side of direct geocooling for non-air-conditioned spaces, serialized under
 * the element Geocooling_NonClimatise_Emission. Id_dist links each emitter by id to a record under
 * projet/generation/Geocooling_NonClimatise_Generation, which is the
 * Geocooling_NonClimatise_Generation_Data class. The emitter type, ratios, transfer coefficients,
 * flows, fan powers and terminal pipe losses are inputs. The two room setpoints are fixed.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020;

[XmlRoot("Geocooling_NonClimatise_Emission")]
public class Geocooling_NonClimatise_Emission_Data : Data_Objet_Base, IData_Emission_Rafraichissement_Direct_Extension
{

    public Geocooling_NonClimatise_Emission_Data()
    {
    }

    ~Geocooling_NonClimatise_Emission_Data()
    {
    }

    [RentaRo_Link(Title = "Identifiant de la distribution de rafraichissement direct", Link = "projet/generation/Geocooling_NonClimatise_Generation")]
    public int Id_dist { get; set; }

    /// <summary>
    /// The constructor does not set this property, so a new instance holds Sans_objet (0). The
    /// attribute's Value of 1 corresponds to Soufflage_Air_Froid.
    /// </summary>
    [RentaRo_Group("Caractéristiques de l'émetteur de froid")]
    [RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
    public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }

    /// <summary>
    /// XmlEnum stores each member as a digit rather than its name: Plafonds_Rafraichissants is
    /// written as "3", and "6" reads back as Pem_personnalise. Changing these strings would stop
    /// existing XML files from loading into the same members, while reordering the members would
    /// not. Sans_objet is the only member without a RentaRo_Enum label.
    /// </summary>
    public enum E_Typologie_Emetteur_Fr
    {
        [XmlEnum("0")] Sans_objet,
        [RentaRo_Enum("Soufflage d'air froid (ventilo-convecteur ...)")]
        [XmlEnum("1")] Soufflage_Air_Froid,
        [RentaRo_Enum("Poutre froide")] [XmlEnum("2")]
        Poutre_Froide,
        [RentaRo_Enum("Plafonds rafraîchissants, panneaux rafraïchissants de plafond")]
        [XmlEnum("3")] Plafonds_Rafraichissants,
        [RentaRo_Enum("Murs rafraîchissants")] [XmlEnum("4")]
        Murs_Rafraichissants,
        [RentaRo_Enum("Planchers rafraîchissants")] [XmlEnum("5")]
        Plancher_Rafraichissant,
        [RentaRo_Enum("Valeur de Pem personnalisée")] [XmlEnum("6")]
        Pem_personnalise
    }

    [RentaRo_Property(Title = "Ratio d'énergie convective sur l'énergie totale transmise", Value = "1", Min = "0", Max = "1")]
    public double Pem_conv { get; set; }
    [RentaRo_Property(Title = "Ratio de pertes au dosde l'émetteur sur l'énergie émise", Value = "1", Min = "0", Max = "1")]
    public double Pper_em { get; set; }
    /// <summary>
    /// Kem_100 and Kem_30 are two points of the same emitter-to-room transfer coefficient, taken at
    /// 100% and 30% of the nominal chilled-water flow. Both default to 0.
    /// </summary>
    [RentaRo_Property(Title = "Coefficient de transfert thermique à 100% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
    public double Kem_100 { get; set; }
    [RentaRo_Property(Title = "Coefficient de transfert thermique à 30% débit d'eau froide nominal entre l'émetteur et l'ambiance intérieure", Unit = "W/K", Value = "0", Min = "0")]
    public double Kem_30 { get; set; }
    /// <summary>
    /// Both setpoints are read-only and XmlIgnore. Occupied is always 26 °C and unoccupied always
    /// 30 °C, whatever the XML contains or the attribute Value says.
    /// </summary>
    [RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en occupation ", Unit = "°C", Value = "0", Min = "26")]
    [XmlIgnore]
    public double Theta_cons_occ => 26;
    [RentaRo_Property(Title = "Température ambiante de consigne du rafraichissement direct en inoccupation ", Unit = "°C", Value = "0", Min = "26")]
    [XmlIgnore]
    public double Theta_cons_inocc => 30;
    [RentaRo_Property(Title = "Débit volumique d’eau froide nominal pour l’émission du geocooling  ", Unit = "m^3/h", Value = "0", Min = "0")]
    public double qv_nom_em { get; set; }
    [RentaRo_Property(Title = "Débit volumique d’eau froide minimal en fonctionnement (contrainte circulateur) ", Unit = "m^3/h", Value = "0", Min = "0")]
    public double qv_resid_em { get; set; }
    [RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en moyenne vitesse (MV)", Unit = "W", Value = "0", Min = "0")]
    public double P_vcv_mv_em { get; set; }
    [RentaRo_Property(Title = "Puissance absorbée par les ventilateurs locaux d’émission du geocooling en mode veille", Unit = "W", Value = "0", Min = "0")]
    public double P_vcv_veille_em { get; set; }
    [RentaRo_Property(Title = "Longueur totale du réseau de distribution du groupe (terminal) en volume chauffé ", Unit = "m", Value = "0", Min = "0")]
    public double Lvc { get; set; }
    [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau de distribution du groupe en volume chauffé  ", Unit = "W/m.K", Value = "0", Min = "0")]
    public double Uvc { get; set; }

}
