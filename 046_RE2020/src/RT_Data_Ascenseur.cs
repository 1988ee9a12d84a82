/*
 * Describes one elevator as an input data object: travel height, served floors and zones, load,
 * speed, type, counterweight balancing and a stepped standby power profile. Each value is
 * serialized two ways, through the DataContract members and through XmlSerializer. The zone array
 * C is the only member that XmlSerializer skips directly; it travels as text through C_DTO
 * instead. The RentaRo attributes attach a title, unit, default and bounds to each input.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  [DataContract]
  [KnownType(typeof(RT_Data_Ascenseur))]
  public class RT_Data_Ascenseur : RT_Data_Objet_Base
  {
    // Constructeurs publics
    public RT_Data_Ascenseur() { }
    // Destructeurs
    ~RT_Data_Ascenseur()
    {
      C = new int[0];
    }

    #region proprietes GARTARA
    // Accesseurs serialises ou non...

    [RentaRo_Group("Course")]
    [DataMember]
    [RentaRo_Property(Title = "Course de l'ascenseur", Unit = "m", Value = "0", Min = "0", Max = "+infini")]
    public double H { set; get; }

    /// <summary>
    /// Floors are counted above the lowest stop, so a building described as R+4 gives Netage = 4.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Nombre d'étages desservis (ne pas compter le point bas, ex : si R+4 étages, Netage = 4)", Unit = "-", Value = "0", Min = "1", Max = "+infini")]
    public int Netage { set; get; }

    /// <summary>
    /// XmlIgnore keeps XmlSerializer from writing the array itself, while DataContract
    /// serialization still uses this property. C_DTO carries the same data under the XML element
    /// name C.
    /// </summary>
    [XmlIgnore]
    [DataMember]
    [RentaRo_Property(Title = "Indexes des zone du batiment desservis par l'ascenseur", Unit = "-", Value = "", Min = "0")]
    [RentaRo_Matrix(IsColored = true)]
    public int[] C { set; get; }

    [XmlElement("C")]
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [System.ComponentModel.Browsable(false)]
    public string C_DTO
    {
      set
      {
        var mOutils = new Outils_Data();
        // Setting replaces the whole of C with the parsed array, so the text must follow the
        // format that Outils_Data parses.
        C = mOutils.ConvertStringToIntArray(value);
      }
      get
      {
        var mOutils = new Outils_Data();

        return mOutils.ConvertIntArrayToString(C);
      }
    }

    [RentaRo_Group("Caractéristiques techniques")]
    [DataMember]
    [RentaRo_Property(Title = "Charge utile", Unit = "kg", Value = "0", Min = "75", Max = "+infini")]
    public double Q { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Vitesse nominale", Unit = "m/s", Value = "0", Min = "0", Max = "2.5")]
    public double V { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Typologie", Unit = "-", Value = "3")]
    public E_Typologie_Ascenseur TechMac { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Equilibrage de l'ascenseur", Unit = "-", Value = "0.5", Min = "-1.2", Max = "1")]
    public double Cp { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Le scénario de mise en veille est connue ")]
    public RT_Oui_Non ScVeille { set; get; }

    /// <summary>
    /// Together with dP1, T1, dP2 and T2, this describes standby in steps. Power is Pti once the
    /// doors close, drops by dP1 after T1 seconds, then drops by dP2 after a further T2 seconds.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile)  telle que mesurée après la fermeture des portes ", Unit = "W", Min = "0")]
    public double Pti { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Premier décrément de la puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile) ", Unit = "W", Min = "0")]
    public double dP1 { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Durée avant premier décrement de la puissance de veille à partir de la fermeture des portes  ", Unit = "s", Min = "0")]
    public double T1 { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Second décrément de la puissance totale (alimentation auxiliaire et principale) de veille (cabine immobile) ", Unit = "W", Min = "0")]
    public double dP2 { set; get; }

    [DataMember]
    [RentaRo_Property(Title = "Durée avant second décrement de la puissance de veille à partir du premier décrément de puissance de veille  ", Unit = "s", Min = "0")]
    public double T2 { set; get; }

    #endregion
  }
}
