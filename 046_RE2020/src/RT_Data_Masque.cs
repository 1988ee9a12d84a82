using System.ComponentModel;
using System.ComponentModel.Design;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Classe de base pour les masques.
  /// Le masque peut etre composé d'un masque vertical à droite et/ou d'un masque vertical à gauche et/ou d'un masque horizontal
  /// </summary>
  public abstract class RT_Data_Masque : RT_Data_Objet_Base, IRT_Data_Masque
  {

    /// <summary>
    /// The base is abstract with a protected constructor, so only the concrete masks below are
    /// created. Each mask part (near horizontal, near left, near right, far vertical, far
    /// azimuthal) is its own class, so a combined mask is several objects.
    /// </summary>
    protected RT_Data_Masque() : base()
    {
          }
  }

  /// <summary>
  /// Données déntrée pour le masque proche horizontal
  /// </summary>
  [DataContract]
  [XmlRoot("Masque_Horizontal"), KnownType(typeof(RT_Data_Masque_Horizontal))]
  public class RT_Data_Masque_Horizontal : RT_Data_Masque
 {

    /// <summary>
    /// When serialised as a root, the element name comes from XmlRoot, not from the class name.
    /// Renaming the class leaves the engine's element unchanged, but editing XmlRoot changes it.
    /// Dhm defaults to 0.5 m; Dhp and hp_b default to 0.
    /// </summary>
    [RentaRo_Group("Source_Ballon_Base proche horizontal")]
    [DataMember, RentaRo_Property(Title = "Profondeur du masque proche horizontal", Unit = "m", Value = "0.5", Min = "0")]
     public double Dhm { get; set; }
    [DataMember, RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche horizontal", Unit = "m", Value = "0", Min = "0")]
    public double Dhp { get; set; }
    [DataMember, RentaRo_Property(Title = "Hauteur du composant du bâti", Unit = "m", Value = "0", Min = "0")]
    public double hp_b { get; set; }

    public RT_Data_Masque_Horizontal() : base()
      {
      }
    ~RT_Data_Masque_Horizontal()
    {
    }
  }

  /// <summary>
  /// Données déntrée pour le masque lointain azimutal
  /// </summary>
  [DataContract]
  [XmlRoot("Masque_Lointain_Azimutal"), KnownType(typeof(RT_Data_Masque_Lointain_Azimutal))]
  public class RT_Data_Masque_Lointain_Azimutal : RT_Data_Masque
  {
    /// <summary>
    /// Gamma : angle entre l'horizon et le point ou se produit l'effet de l'obstacle lointain
    /// Vision en azimut, chaque zone coorespond à une bande d'horizon parmi les 36 bandes qui sont
    /// délimitées par les azimuts de 0 ; 10; 20; 30 ; .. .40;
    /// l'azimut est reporté dans le plan horizontal , l'horizon est le plan vertical
    /// l'origine du système de coordonnées est le centre du composant du bâti.
    /// Les bandes d’azimut sont numérotées dans le sens des aiguilles d’une montre. La Ligne d’azimut
    /// 0◦ correspond donc à l’azimut 5◦ et l’azimut 360◦ se trouve entre l’azimut 350◦ et 5◦
    /// Les 36 tranches numerotées de 1 à 36
    /// </summary>
    [RentaRo_Group("Source_Ballon_Base lointain azimutal")]
    [DataMember, RentaRo_Property(Title = "Hauteur en (°) de l'horizon  intégrant les masques pour chaque tranche azimutale", Value = "20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20", Min = "0", Max = "90")]
    [XmlIgnore, RentaRo_Matrix(RowsNumber = 36, RowsHeader = "H1 H2 H3 H4 H5 H6 H7 H8 H9 H10 H11 H12 H13 H14 H15 H16 H17 H18 H19 H20 H21 H22 H23 H24 H25 H26 H27 H28 H29 H30 H31 H32 H33 H34 H35 H36")]
    public double[] Gamma { get; set; }

    /// <summary>
    /// pour generer de XML
    /// </summary>
    [XmlElement("Gamma")]
    [Browsable(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string Gamma_DTO
    {
      // Gamma is XmlIgnore, so this string is the only form in which XmlSerializer writes and
      // reads the horizon heights. Its attributes hide it from property grids and IntelliSense.
      get
      {
        return new Outils_Data().ConvertDoubleArrayToString(Gamma);
      }
      set
      {
        // The parsed string replaces the whole array. No count or range check is made here: the 36
        // bands and the 0–90° bounds are held only by the declared attributes.
        Gamma = new Outils_Data().ConvertStringToDoubleArray(value);
      }
    }

    /// <summary>
    /// Utilisation ou pas de la végétation pour calculer l'ombrage du projet par les arbres
    /// </summary>
    [RentaRo_Group("Végétation")]
    [DataMember, RentaRo_Property(Title = "Utilisation de la végétation", Value = "0")]
    public RT_Oui_Non Vegetation { get; set; }

    /// <summary>
    /// heure (indice positif) de simulation à partir de laquelle on considère que l'arbre à feuilles caduques portent des feuilles
    /// </summary>
    [DataMember, RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère que  les arbres à feuilles caduques portent des feuilles", Value = "0", Min = "0", Max = "8760")]
    public int Debut_Vegetation { get; set; }

    /// <summary>
    /// heure (indice positif) de simulation à partir de laquelle on considère que l'arbre à feuilles caduques ne portent plus de feuilles
    /// </summary>
    [DataMember, RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère que  les arbres à feuilles caduques ne portent plus de feuilles", Value = "1", Min = "0", Max = "8760")]
    public int Fin_Vegetation { get; set; }

    /// <summary>
    /// Gamma is not allocated here; it stays null until set directly or through Gamma_DTO.
    /// Debut_Vegetation and Fin_Vegetation are hour indices in a 365-day year, from 0 to 8760 (365
    /// × 24). Hour 2880 is the start of day 121.
    /// </summary>
    public RT_Data_Masque_Lointain_Azimutal()  : base()
     {   
     }

  }

  /// <summary>
  /// Données d'entrée pour le masque lointain vertical
  /// </summary>
  [DataContract]
  [XmlRoot("Masque_Lointain_Vertical"), KnownType(typeof(RT_Data_Masque_Lointain_Vertical))]
  public class RT_Data_Masque_Lointain_Vertical : RT_Data_Masque
  {
    /// <summary>
    /// De defaults to 5 m and Hpe to 10 m. Hpe is measured from the low point of the building
    /// component, not from the ground.
    /// </summary>
    [RentaRo_Group("Source_Ballon_Base lointain vertical")]
    [DataMember, RentaRo_Property(Title = "Distance entre le masque vertical lointain et le composant du bâti", Unit = "m", Value = "5", Min = "0")]
    public double De { get; set; }
    [DataMember, RentaRo_Property(Title = "Hauteur du masque lointain vertical par rapport au point bas du composant du bâti", Unit = "m", Value = "10", Min = "0")]
    public double Hpe { get; set; }

    public RT_Data_Masque_Lointain_Vertical()
      : base()
    {
    }
    ~RT_Data_Masque_Lointain_Vertical()
    {
    }
  }
  /// <summary>
  /// Données déntrée pour le masque proche vertical droit
  /// </summary>
  [DataContract]
  [XmlRoot("Masque_Vert_Droite"), KnownType(typeof(RT_Data_Masque_Vert_Droite))]
  public class RT_Data_Masque_Vert_Droite : RT_Data_Masque
  {
    /// <summary>
    /// The right and left masks mirror each other: Dpd/Dvd against Dpg/Dvg, with defaults 0.25 m
    /// and 1 m. lp_b is declared separately in each class, so a change to one does not reach the
    /// other.
    /// </summary>
    [RentaRo_Group("Source_Ballon_Base proche vertical")]
    [DataMember, RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche vertical droit", Unit = "m", Value = "0.25", Min = "0")]
    public double Dpd { get; set; }
    [DataMember, RentaRo_Property(Title = "Largeur du masque proche vertical droit", Unit = "m", Value = "1", Min = "0")]
    public double Dvd { get; set; }
    [DataMember, RentaRo_Property(Title = "Largeur du composant du bâti", Unit = "m", Value = "0", Min = "0")]
    public double lp_b { get; set; }

    public RT_Data_Masque_Vert_Droite()
      : base()
      {
      }
    ~RT_Data_Masque_Vert_Droite()
    {
    }
  }
  /// <summary>
  /// Données déntrée pour le masque proche vertical gauche
  /// </summary>
  [DataContract]
  [XmlRoot("Masque_Vert_Gauche"), KnownType(typeof(RT_Data_Masque_Vert_Gauche))]
  public class RT_Data_Masque_Vert_Gauche : RT_Data_Masque
  {
    [RentaRo_Group("Source_Ballon_Base proche vertical gauche")]
    [DataMember, RentaRo_Property(Title = "Distance entre le composant du bâti et le masque proche vertical gauche", Unit = "m", Value = "0.25", Min = "0")]
    public double Dpg { get; set; }
    [DataMember, RentaRo_Property(Title = "Largeur du masque proche vertical gauche", Unit = "m", Value = "1", Min = "0")]
    public double Dvg { get; set; }
    [DataMember, RentaRo_Property(Title = "Largeur du composant du bâti", Unit = "m", Value = "0", Min = "0")]
    public double lp_b { get; set; }

    public RT_Data_Masque_Vert_Gauche()
      : base()
      {
      }
    ~RT_Data_Masque_Vert_Gauche()
    {
    }
  }

}
