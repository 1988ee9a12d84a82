/*
 * Stores the inputs of an intergroup domestic hot water network serving apartment modules, plus a
 * collection of these entries that can be read from and written to XML. Each input is a plain
 * settable property tagged with a RentaRo_Property or RentaRo_Link attribute and is never
 * validated here. The collection finds items by their own Index property rather than by list
 * position. When reading, it picks the built-in type or an extension type from each element's
 * name. When writing, it serializes every item with a serializer built for that item's runtime
 * type, so extension subclasses keep their own element names.
 */
namespace RE2020.Data_RE2020.Entree.Dis
{
  using RentaRo;
  using RE2020;
  using RE2020.Extensions;
  using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
  using RE2020.Extensions.Enums;
  using RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager;
  using System;
  using System.Collections.Generic;
  using System.Runtime.InteropServices;
  using System.Xml;
  using System.Xml.Schema;
  using System.Xml.Serialization;

  /// <summary>
  /// ProgId and the AutoDual class interface expose the public members of this class to COM clients
  /// as a dual interface. Each property's attribute carries its French label in Title and a string
  /// in Value.
  /// </summary>
  [ProgId("RE2020.Data_RE2020.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS_MTA"), ClassInterface(ClassInterfaceType.AutoDual)]
  public class RT_Data_Distribution_Intergroupe_ECS_MTA : RT_Data_Objet_Base, IRT_Data_Distribution_Intergroupe_ECS_MTA
  {
    public RT_Data_Distribution_Intergroupe_ECS_MTA()
    {
    }

    ~RT_Data_Distribution_Intergroupe_ECS_MTA()
    {
    }

    [RentaRo_Property(Title="Le mode de fonctionnement du réseau intergroupe mixte", Value="1")]
    public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get; set; }

    [RentaRo_Property(Title="Le mode de fonctionnement du maintien de la température du réseau intergroupe mixte", Value="0")]
    public E_Maintenir_Reseau_En_Temperature Is_Maintenir_Temp_Reseau { get; set; }

    [RentaRo_Property(Title="Le mode de régulation du circulateur du réseau intergroupe mixte", Value="0")]
    public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get; set; }

    [RentaRo_Property(Title="La position du module dans le local", Value="0")]
    public E_Position_Module Id_Position { get; set; }

    [RentaRo_Property(Title="Le coefficient d\'ordre 2 qui caractérise l\'échangeur", Value="0")]
    public double a { get; set; }

    [RentaRo_Property(Title="Le coefficient d\'ordre 1 qui caractérise l\'échangeur", Value="0")]
    public double b { get; set; }

    [RentaRo_Property(Title="Le coefficient d\'ordre 0 qui caractérise l\'échangeur", Value="0")]
    public double c { get; set; }

    [RentaRo_Property(Title="La température de départ du réseau intergroupe", Value="0")]
    public double Theta_In_Prim_Nom { get; set; }

    [RentaRo_Property(Title="Débit de maintien en température d\'un échangeur ECS", Value="0")]
    public double q_Maintien_Echangeur_ECS { get; set; }

    [RentaRo_Property(Title="Nombre de modules raccordés au réseau intergroupe", Value="0")]
    public double Nb_Mod { get; set; }

    [RentaRo_Property(Title="Température nominale de sortie du module en mode de maintien en température de l\'échangeur ECS", Value="0")]
    public double Theta_Out_Prim_Maintien_Echangeur_ECS { get; set; }

    [RentaRo_Property(Title="Epaisseur de l\'isolant recouvrant l\'échangeur ECS", Value="0")]
    public double Ep_Iso_Echangeur_ECS { get; set; }

    [RentaRo_Property(Title="Conductivité thermique de l\'isolant recouvrant l\'échangeur ECS", Value="0")]
    public double Lambda_Iso_Echangeur_ECS { get; set; }

    [RentaRo_Property(Title="Coefficient de déperditions de tubes ECS dans un module", Value="0")]
    public double U_ECS { get; set; }

    [RentaRo_Property(Title="Longueur des tubes ECS dans un module", Value="0")]
    public double L_ECS { get; set; }

    [RentaRo_Property(Title="Résistance thermique de l\'isolant inclus dans la coque d\'un module d\'appartement", Value="0")]
    public double R_Module { get; set; }

    [RentaRo_Property(Title="Puissance des auxiliaires de génération en fonctionnement d\'un module", Value="0")]
    public double P_Aux_Fct { get; set; }

    [RentaRo_Property(Title="Puissance des auxiliaires de génération à l\'arrêt d\'un module", Value="0")]
    public double P_Aux_Arret { get; set; }

    [RentaRo_Property(Title="Débit nominal du réseau intergroupe", Value="0")]
    public double q_Nom { get; set; }

    [RentaRo_Property(Title="Débit de fuite du réseau intergroupe en m3/h", Value="0")]
    public double q_Resid { get; set; }

    [RentaRo_Property(Title="Longueur de réseau de distribution intergroupes situé en volume chauffé", Value="0")]
    public double L_Vc { get; set; }

    [RentaRo_Property(Title="Longueur de réseau de distribution intergroupes situé hors volume chauffé", Value="0")]
    public double L_H_Vc { get; set; }

    [RentaRo_Property(Title="Longueur de réseau de distribution intergroupes situé en volume chauffé allant en horizontal de la gaine au MTA", Value="0")]
    public double L_Vc_gaine_MTA { get; set; }

    [RentaRo_Property(Title="Longueur de réseau de distribution intergroupes situé hors volume chauffé allant en horizontal de la gaine au MTA", Value="0")]
    public double L_H_Vc_gaine_MTA { get; set; }

    [RentaRo_Property(Title="Puissance du circulateur du réseau intergroupes mixte en W", Value="0")]
    public double P_Aux { get; set; }

    [RentaRo_Property(Title="Part des consommations d\'auxiliaires transmises au volume chauffé sous forme de chaleur", Value="0")]
    public double P_Circ_Vc { get; set; }

    [RentaRo_Property(Title="Coefficient de déperdition linéaire moyen du réseau sur sa fraction en volume chauffé en W/(m.K)", Value="0")]
    public double U_Moy_Vc { get; set; }

    [RentaRo_Property(Title="Coefficient de déperdition linéaire moyen du réseau sur sa fraction hors volume chauffé en W/(m.K)", Value="0")]
    public double U_Moy_H_Vc { get; set; }

    /// <summary>
    /// Unlike the other inputs, this one uses RentaRo_Link toward "projet/generation" rather than
    /// RentaRo_Property, and its Title describes it as a generation index.
    /// </summary>
    [RentaRo_Link(Title="Indice de génération", Link="projet/generation")]
    public int Id_Gen { get; set; }

    /// <summary>
    /// RemoveElementAtIndex and GetIdAtIndex match on this value, which is independent of the
    /// item's position in the collection.
    /// </summary>
    [RentaRo_Property(Title="Indice unique de la distribution intergroupe ECS")]
    public int Index { get; set; }

    [RentaRo_Property(Title="Nom de la distribution intergroupe ECS")]
    public string Name { get; set; }

    [RentaRo_Property(Title="Types du réseau de distribution intergroupe ECS")]
    public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS_MTA { get; set; }
  }

  [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS_MTA_collection")]
  public class RT_Data_Distribution_Intergroupe_ECS_MTA_Collection : RT_Data_Base_Collection
  {
    public RT_Data_Distribution_Intergroupe_ECS_MTA_Collection()
    {
    }

    /// <summary>
    /// Looks up by list position, not by the items' Index property. With items whose Index values
    /// are 3, 7 and 5, this[1] returns the Index 7 item, so turn an Index into a position with
    /// GetIdAtIndex first.
    /// </summary>
    public RT_Data_Distribution_Intergroupe_ECS_MTA this[int aIndice] =>
      (RT_Data_Distribution_Intergroupe_ECS_MTA) this.List[aIndice];

    public void Add(RT_Data_Distribution_Intergroupe_ECS_MTA aDistributionIntergroupeECS)
    {
      this.List.Add (aDistributionIntergroupeECS);
    }

    /// <summary>
    /// Scans in list order and removes the first item whose Index equals aIndex. If several items
    /// share an Index, the later ones stay.
    /// </summary>
    public override void RemoveElementAtIndex(int aIndex)
    {
      foreach (RT_Data_Distribution_Intergroupe_ECS_MTA current in this)
      {
        if (current.Index == aIndex)
        {
          this.List.Remove (current);
          // Returning right after Remove stops the enumeration once the collection has changed,
          // instead of letting the loop go on over the altered list.
          return;
        }
      }
      // Reached when no item matches, including on an empty collection. This throws
      // IndexOutOfRangeException, while GetIdAtIndex throws InputDataException for the same
      // situation.
      throw new IndexOutOfRangeException(("L'élement d'index " + aIndex.ToString()) + " dans la collection " + base.GetType().ToString() + " n'existe pas");
    }

    /// <summary>
    /// Converts an item's Index into its list position by a linear scan. With Index values 3, 7 and
    /// 5, GetIdAtIndex(5) returns 2, and GetIdAtIndex(4) runs past Count and throws.
    /// </summary>
    public override int GetIdAtIndex(int aIndex)
    {
      int num = 0;
      while (true)
      {
        if (num >= this.Count)
          throw new InputDataException(("L'élement d'index " + aIndex.ToString()) + " dans la collection " + base.GetType().ToString() + " n'existe pas");
        if (((RT_Data_Distribution_Intergroupe_ECS_MTA) this.List[num]).Index == aIndex)
        {
          break;
        }
        num++;
      }
      return num;
    }

    /// <summary>
    /// Static, so all collections share one serializer for the "Distribution_Intergroupe_ECS_MTA"
    /// root. An XmlSerializer built with an XmlRootAttribute is not reused by .NET between
    /// constructor calls, so keeping it here avoids building it again for every element read.
    /// </summary>
    private static XmlSerializer _serialiseurRacineCollection;

    /// <summary>
    /// Returns null, so no schema is supplied for this collection.
    /// </summary>
    public XmlSchema GetSchema()
    {
      return null;
    }

    /// <summary>
    /// Expects the reader on the collection's wrapper element. It consumes that start tag,
    /// deserializes each child element in turn while the reader sits on an element, and then
    /// consumes the wrapper's end tag. The loop stops at the first node that is not an element.
    /// </summary>
    public void ReadXml(XmlReader reader)
    {
      reader.MoveToContent ();
      reader.ReadStartElement ();
      while (reader.NodeType == XmlNodeType.Element)
      {
        Type type = null;
        // The built-in element is named either as returned by GetCollectionTypes,
        // Distribution_Intergroupe_ECS_MTA, or after the class as written by WriteXml. Any other
        // name must resolve to a registered extension type, or the read throws.
        if (reader.Name == "Distribution_Intergroupe_ECS_MTA" || reader.Name == "RT_Data_Distribution_Intergroupe_ECS_MTA")
          type = typeof(RT_Data_Distribution_Intergroupe_ECS_MTA);
        else
          type = ExtensionsManager.ObtientTypeDataDistributionIntergroupeECS (reader.Name);
        if (type == null)
          throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", (object)reader.Name), this, reader.Name);
        // The cached serializer is used only for the "Distribution_Intergroupe_ECS_MTA" name,
        // since its root is renamed from the class name. The class-named element and extension
        // elements use a plain XmlSerializer, whose root name defaults to the type's name unless
        // that type says otherwise.
        XmlSerializer serializer = reader.Name == "Distribution_Intergroupe_ECS_MTA" && type == typeof(RT_Data_Distribution_Intergroupe_ECS_MTA)
          ? (_serialiseurRacineCollection ?? (_serialiseurRacineCollection = new XmlSerializer (type, new XmlRootAttribute ("Distribution_Intergroupe_ECS_MTA"))))
          : new XmlSerializer (type);
        // The deserialized object must be this class or derive from it, or the cast throws.
        // Deserialize moves the reader past the element, which lets the while loop reach the next
        // sibling.
        RT_Data_Distribution_Intergroupe_ECS_MTA item = (RT_Data_Distribution_Intergroupe_ECS_MTA) serializer.Deserialize (reader);
        this.Add (item);
      }
      reader.ReadEndElement ();
    }

    /// <summary>
    /// Writes only the items and no wrapper element. Each item is serialized with a serializer for
    /// its runtime type, so an extension subclass is written under its own root name and ReadXml
    /// resolves it back through the extension lookup.
    /// </summary>
    public void WriteXml(XmlWriter writer)
    {
      foreach (RT_Data_Distribution_Intergroupe_ECS_MTA current in this)
      {
        new XmlSerializer(current.GetType()).Serialize (writer, current);
      }
    }

    /// <summary>
    /// Maps each item type to its XML element name, starting with the built-in pair and then adding
    /// every extension pair. Dictionary.Add throws ArgumentException if an extension reports a type
    /// that is already a key.
    /// </summary>
    public Dictionary<Type, string> GetCollectionTypes()
    {
      Dictionary<Type, string> dictionary = new Dictionary<Type, string> {
        {
          typeof(RT_Data_Distribution_Intergroupe_ECS_MTA),
          "Distribution_Intergroupe_ECS_MTA"
        }
      };
      foreach (KeyValuePair<Type, string> pair in ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS())
      {
        dictionary.Add (pair.Key, pair.Value);
      }
      return dictionary;
    }
  }
}
