/**
* \file T5_BralaVio_BoucleSolaire_Fenravia_Data.cs
* \brief Définition des données d’entrées du composant
* \note Fenravia solar loop of the Comfort E PLUS XL module (072), which checks that its
*       generator 0 is this data class and reads its Pmax, Phi_vc and Taux_Charge as
*       irradiance, Alpha and Beta; written after the Talvevel solar loop (057), the same
*       pseudo-generator template.
*/

  using System;
  using System.Xml.Serialization;

  using RentaRo;

  using RT2012.Extensions;
  using RT2012.Extensions.Boucle_Solaire;
  using RT2012.Extensions.PlugOut;

  using System.ComponentModel.Composition;

  namespace T5_BralaVio_BoucleSolaire_Fenravia
  {
    /// <summary>
    ///  Definition des données d’entrées du composant
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRoot("T5_BralaVio_BoucleSolaire_Fenravia")]
    public class T5_BralaVio_BoucleSolaire_Fenravia_Data : IData_Source_Ballon_Base_Extension, IData_Boucle_Solaire
    {
      /// <summary>
      /// The masks collection is created in the constructor, so a freshly built instance never
      /// holds null here; a deserialized value may replace it through the setter.
      /// </summary>
      Data_Masque_Collection _Masque_Collection;
      [RentaRo_Property(Title = "Collection des masques proches")]
      public Data_Masque_Collection Masque_Collection
      {
        get { return this._Masque_Collection; }
        set { this._Masque_Collection = value; }
      }
      /// <summary>
      /// Not serialized to XML; it must be filled by the host after loading, otherwise it stays
      /// null.
      /// </summary>
      [XmlIgnore]
      public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }


      /// <summary>
      /// The parameterless constructor is needed both for MEF export and for XmlSerializer, which
      /// can only build the object through it.
      /// </summary>
      public T5_BralaVio_BoucleSolaire_Fenravia_Data()
      {
        _Masque_Collection = new Data_Masque_Collection();
      }

      /// <summary>
      /// The finalizer only drops the reference to the collection and releases nothing else.
      /// </summary>
      ~T5_BralaVio_BoucleSolaire_Fenravia_Data()
     	{
	      _Masque_Collection = null;
      }

      /// <summary>
      /// Azimut(0°:Sud;90°:Ouest;180°:Nord;270°:Est)
      /// </summary>
      [RentaRo_Property(Title = "Azimut (0°:Sud; 90°:Ouest; 180°:Nord; 270°:Est)")]
      public double	Alpha { get; set; }
      /// <summary>
      /// Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)
      /// </summary>
      [RentaRo_Property(Title = "Inclinaison de 0° (horizontale vers le haut) à 90° (verticale)")]
      public double Beta { get; set; }

      /// <summary>
      /// Excluded from XML, so mask identifiers are lost on a save and reload cycle and must be set
      /// again in code.
      /// </summary>
      [XmlIgnore]
      public int[] Id_Mas { get; set; }
      /// <summary>
      /// Indicateur de l'orientation
      /// </summary>
      [RentaRo_Property(Title = "Indicateur de l'orientation")]
      public int Id_Ori { get; set; }
      /// <summary>
      /// Température avale maximale
      /// </summary>
      [RentaRo_Property(Title = "Température avale maximale")]
      public bool		Is_regulateur_temperature { get; set; }
      /// <summary>
      /// Identifiant unique d'un composant
      /// </summary>
      [RentaRo_Property(Title = "Identifiant unique d'un composant")]
      public int			Index { get; set; }
      /// <summary>
      /// Nom du composant
      /// </summary>
      [RentaRo_Property(Title = "Nom du composant")]
      public string		Name { get; set; }
      /// <summary>
      /// Nombre de générateurs identiques
      /// </summary>
      [RentaRo_Property(Title = "Nombre de générateurs identiques")]
      public int			Rdim { get; set; }
      /// <summary>
      /// Identificateur du fluide aval
      /// </summary>
      [RentaRo_Property(Title = "Identificateur du fluide aval")]
      public E_Id_Fluide			Id_Fl_Aval { get; set; }
      /// <summary>
      /// Fonction du générateur
      /// </summary>
      [RentaRo_Property(Title = "Fonction du générateur")]
      public RT_Types_Fonctionnements_Generateur	Id_Fou_Gen { get; set; }


    }
  }
