/*
 * Holds the input parameters of a geocooling heat exchanger that acts as a cooling generator, as
 * an XML-serializable record under the element Gen_Echangeur_Geocooling. Each tunable value is a
 * public property tagged with a French title, unit, default and bounds. The upstream source is
 * referenced by integer id through Id_Source_Amont. The fluids and operating mode are fixed
 * read-only values rather than inputs.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020;

[XmlRoot("Gen_Echangeur_Geocooling")]
public class Generateur_Echangeur_Geocooling_Data : Data_Objet_Base, IData_Generateur_Instantane_Extension
{
    /// <summary>
    /// Internal rather than public, so XmlSerializer neither writes nor reads this field. Nothing
    /// here allocates it, so it is null on a new instance.
    /// </summary>
    internal double[] Val_Temp_Aval;

    public Generateur_Echangeur_Geocooling_Data()
    {
    }

    ~Generateur_Echangeur_Geocooling_Data()
    {
    }

    [RentaRo_Property(Title = "Type d'association avec les autres générateurs de froid: 0 - base + complément, 1 - alterné", Value = "0", Min = "0", Max = "1")]
    public E_Type_Association Type_Association { get; set; }
    [RentaRo_Property(Title = "Présence d'un échangeur intermédiaire de géocooling", Value = "0", Min = "0", Max = "1")]
    public E_Is_Echangeur_Intermediaire Is_Echangeur_Intermediaire { get; set; }
    /// <summary>
    /// Because of XmlIgnore, Rdim is not stored in or restored from XML. The constructor does not
    /// set it, so it holds 0 until code assigns it.
    /// </summary>
    [XmlIgnore]
    [RentaRo_Property(Title = "Nombre de générateur identique", Value = "1", Min = "1")]
    public int Rdim { get; set; }
    [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
    public int Idpriorite_Fr { get; set; }
    [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
    public int Id_Source_Amont { get; set; }
    [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté distribution", Unit = "°C", Value = "5",Min = "0")]
    public double Delta_Theta_aval { get; set; }
    [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté distribution", Unit = "m3/h", Value= "0",Min = "0")]
    public double qv_nom_aval { get; set; }
    [RentaRo_Property(Title = "Température limite de retour d’eau côté source pour la désactivation de la fonction geocooling", Unit = "°C", Value= "0", Min = "0", Max = "25")]
    public double Theta_r_source_lim { get; set; }
    [RentaRo_Property(Title = "Ecart de température nominal aux bornes de l’échangeur côté la source amont", Unit = "°C", Value= "5", Min = "0")]
    public double Delta_Theta_amont { get; set; }
    [RentaRo_Property(Title = "Coefficient de transfert thermique de l’échangeur de geocooling aux débits nominaux de part et d’autre", Unit = "W/K", Value= "0", Min = "0")]
    public double UA_geo_nom { get; set; }
    [RentaRo_Property(Title = "Débit volumique nominal circulant dans l’échangeur de geocooling côté source géothermique", Unit = "m^3/h", Value= "0", Min = "0")]
    public double qv_nom_amont { get; set; }
    [RentaRo_Property(Title = "Puissance du circulateur du circuit primaire associée à l’échangeur de geocooling (le cas échéant) ", Unit = "W", Value= "0", Min = "0")]
    public double Pcprim_nom { get; set; }
    /// <summary>
    /// This value is also kept out of XML and holds 0 after construction or deserialization until
    /// it is assigned.
    /// </summary>
    [XmlIgnore]
    public int Id_Parent_Production_Stockage { get; set; }

    /// <summary>
    /// These four members are computed and have no setter, so XmlSerializer skips them. Both sides
    /// are always water, the mode is always cooling, and Theta_min_av_IGen always returns -99
    /// whatever the inputs.
    /// </summary>
    public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;
    public RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Eau;
    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Refroidissement;
    public double Theta_min_av_IGen => -99;
}
