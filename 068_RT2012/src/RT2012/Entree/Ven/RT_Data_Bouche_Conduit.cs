/*
 * Holds the input parameters of one ventilation terminal or duct run: terminal type, overrun
 * coefficient, airtightness class, regulation types, thermal resistances, conventional flows for
 * residential and non-residential cases, DAV air-handler flows and night-cooling flows. Every
 * value is a plain property carrying RentaRo_Property metadata for title, unit, default text and
 * minimum, and no property validates or derives anything here. Emitters attached to the terminal
 * live in a collection that the constructor creates. RT_Data_Bouche_Conduit_Collection stores
 * terminals in the list inherited from RT_Data_Base_Collection and returns them through a casting
 * indexer.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows;
using System.Xml.Serialization;
using RentaRo;
using System.Runtime.Serialization;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

/// <summary>
/// Fichier RT_Data_Bouche_Conduit.cs
/// Classe des parametres générique des bouches (soufflage, extraction) et des conduits
/// Définit les parametres pour les parties constructives sans prendre en compte leur utilisation : intèrieur ou extérieur
/// </summary>
namespace RT2012.Entree.Ven
{
  /// <summary>
  /// AutoDual exposes a dual COM interface built from the public members, and ProgId is the name it
  /// is registered under. Because the class carries [DataContract], DataContractSerializer writes
  /// only members marked [DataMember]. Id_Systeme_Mecanique and Emetteur_Collection have no such
  /// mark, so that format leaves them out.
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Bouche_Conduit")]
  [DataContract]
  [KnownType(typeof(RT_Data_Bouche_Conduit))]
  public class RT_Data_Bouche_Conduit : RT_Data_Objet_Base
  {
    /// <summary>
    /// Backing store for Emetteur_Collection. The constructor fills it with an empty collection, so
    /// it is null only after a caller assigns null through the setter or the finalizer has run.
    /// </summary>
    private Emi.RT_Data_Emetteur_Collection m_Emetteur_Collection;

    /// <summary>
    /// Catégorie de la bouche 
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Type de bouche", Value = "0")]
    public E_Type_Bouche Type_Bouche_Conduit
    { get; set; }

    /// <summary>
    /// coefficient de dépassement dans la partie réseau sans pertes de charge singulères
    /// </summary>
    [RentaRo_Group("Caractéristiques du conduit")]
    [DataMember]
    [RentaRo_Property(Title = "Coefficient de dépassement associé aux bouches de ventilation", Value = "1")]
    public E_Ventil_Deperdition Cdep
    { get; set; }

    /// <summary>
    /// valeur du coefficient de dépassement
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Valeur du Cdep issu de l'ATec ou équivalent", Value = "0", Min = "0")]
    public double Cdep_Value
    { get; set; }

    /// <summary>
    /// Classe d'étancheite de ce réseau (A, B, C ou D)
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Classe d'étancheite du réseau (A,B,C,D)", Value = "0")]
    public E_Classe_Etancheite Classe_Etancheite
    { get; set; }

    /// <summary>
    /// Ratio des fuites en volume chauffé
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Ratio des fuites en volume chauffé", Value = "0", Min = "0")]
    public double Ratfuitevc
    { get; set; }

    /// <summary>
    /// Type de régulation en non résidentiel
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Type de régulation en non résidentiel", Value = "0")]
    public E_Type_Regulation_Ventilation_Non_Residentiel Type_Regul_Non_Res
    { get; set; }

    /// <summary>
    /// Contribution du dispositif de régulation en non résidentiel
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Coefficient de réduction des débits en non résidentiel issus de procédures d’Avis Technique ou de certifications équivalentes", Value = "0", Min = "0")]
    public double Cndbnr_Value
    { get; set; }

    /// <summary>
    /// Type de régulation en résidentiel
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Type de régulation en résidentiel", Value = "0")]
    public E_Type_Regulation_Ventilation_Residentiel Type_Regul_Res
    { get; set; }

    /// <summary>
    /// Résistance thermique de la partie des réseaux en volume non chauffé
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux située hors volume chauffé", Unit = "m2.K/W", Value = "0", Min = "0")]
    public double R_rep
    { get; set; }

    /// <summary>
    /// Résistance thermique de la partie des réseaux en volume non chauffé
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Résistance thermique de la partie des réseaux située hors volume chauffé", Unit = "m2.K/W", Value = "0", Min = "0")]
    public double R_souf
    { get; set; }

    /// <summary>
    /// Qv_rep_occ and Qv_rep_inocc are the non-residential extract flows for occupied and
    /// unoccupied periods. The supplied pair follows, then the residential peak and base pairs. All
    /// of them start at 0 because an attribute's Value text does not assign the auto-property. The
    /// same holds for Cdep: its attribute text is 1, but the property starts at its enum's zero
    /// value.
    /// </summary>
    [RentaRo_Group("Débits volumiques spécifiques conventionnels")]
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en occupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_occ
    { get; set; }

    /// <summary>
    /// The unit is m3/h. Min is only metadata, so a negative value assigned in code is kept as it
    /// is.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en inoccupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_inocc
    { get; set; }

    [RentaRo_Group("Débits volumiques spécifiques conventionnels")]
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en occupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_occ
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en inoccupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_inocc
    { get; set; }

    /// <summary>
    /// Residential flows use peak and base regimes instead of occupied and unoccupied periods. As
    /// in the non-residential case, extract and supply are separate values, and this class does not
    /// link them.
    /// </summary>
    [RentaRo_Group("Débits volumiques spécifiques conventionnels")]
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en pointe en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_pointe
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en base en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_base
    { get; set; }

    [RentaRo_Group("Débits volumiques spécifiques conventionnels")]
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en pointe en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_pointe
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique conventionnel soufflé en base en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_base
    { get; set; }

    /// <summary>
    /// Supply flows used when the terminal serves a DAV air-handling unit. They are split by
    /// function (preheating or neutral zone) and by period (occupied or unoccupied), which gives
    /// four independent values.
    /// </summary>
    [RentaRo_Group("Bouches conduits dédiées aux CTA DAV")]
    [DataMember]
    [RentaRo_Property(Title = "Débit de soufflage pour le préchauffage en occupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_CH_occ
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit de soufflage pour le préchauffage en inoccupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_CH_inocc
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit de soufflage en zone neutre en occupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_ZN_occ
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit de soufflage en zone neutre en inoccupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_souf_ZN_inocc
    { get; set; }

    /// <summary>
    /// Extract counterparts of the four DAV supply flows, in the same order of function and period.
    /// </summary>
    [RentaRo_Group("Bouches conduits dédiées aux CTA DAV")]
    [DataMember]
    [RentaRo_Property(Title = "Débit de reprise pour le préchauffage en occupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_CH_occ
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit de reprise pour le préchauffage en inoccupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_CH_inocc
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit de reprise en zone neutre en occupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_ZN_occ
    { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Débit de reprise en zone neutre en inoccupation (Cas DAV)", Unit = "m3/h", Value = "0", Min = "0")]
    public double Qv_rep_ZN_inocc
    { get; set; }

    /// <summary>
    /// Holds an index into the mechanical systems reached through the RentaRo_Link path, not an
    /// object reference. It must be kept in step if those systems are reordered or removed, and it
    /// starts at 0.
    /// </summary>
    [RentaRo_Group("Système de ventilation mécanique associé à cette bouche - conduit")]
    [RentaRo_Link (Title = "Index du système mécanique (CTA / Ventilateur) associé à cette bouche", Link = "projet/batiment/zone/ventilation_mecanique")]
    public int Id_Systeme_Mecanique
    { get; set; }

    /// <summary>
    /// Under XmlSerializer, the collection is written as an array whose items are RT_Data_Emetteur
    /// elements named Emetteur. The setter replaces the whole collection and accepts null.
    /// </summary>
    [XmlArray, XmlArrayItem(ElementName = "Emetteur", Type = typeof(Emi.RT_Data_Emetteur))]
    public Emi.RT_Data_Emetteur_Collection Emetteur_Collection
    {
      get => m_Emetteur_Collection;
      set => m_Emetteur_Collection = value;
    }

#region "Rafraichissement nocturne"

    /// <summary>
    /// Débit volumique spécifique des dispositifs de ventilation en fonction nocturne
    /// </summary>
    [RentaRo_Group("Rafraichissement nocturne")]
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique repris lorsque le dispositif de ventilation ou la CTA intègre une fonction de rafraichissement nocturne", Value = "0")]
    public double Qspec_rep_rafnoc
    { get; set; }


    /// <summary>
    /// Débit volumique spécifique des dispositifs de ventilation en fonction nocturne
    /// </summary>
    [RentaRo_Group("Rafraichissement nocturne")]
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique spécifique soufflé lorsque le dispositif de ventilation ou la CTA intègre une fonction de rafraichissement nocturne", Value = "0")]
    public double Qspec_souf_rafnoc
    { get; set; }

#endregion

    /// <summary>
    /// Creates the empty emitter collection so that callers can add emitters straight after
    /// construction without a null check.
    /// </summary>
    public RT_Data_Bouche_Conduit()
    {
      m_Emetteur_Collection = new Emi.RT_Data_Emetteur_Collection();
    }
    /// <summary>
    /// Runs on the finalizer thread when the object is collected, and only drops the reference to
    /// the emitter collection.
    /// </summary>
    ~RT_Data_Bouche_Conduit()
    {
      m_Emetteur_Collection = null;
    }
  }

  /// <summary>
  /// Classe de collection des bouches
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection")]
  public class RT_Data_Bouche_Conduit_Collection : RT_Data_Base_Collection
  {
    public RT_Data_Bouche_Conduit_Collection()
    {
    }
    ~RT_Data_Bouche_Conduit_Collection()
    {
    }
    /// <summary>
    /// Casts the stored entry back to RT_Data_Bouche_Conduit. An entry of another type placed in
    /// the inherited List raises InvalidCastException, and the index is passed to List unchanged.
    /// </summary>
    public RT_Data_Bouche_Conduit this[int aIndice] => (RT_Data_Bouche_Conduit)List[aIndice];
    #region Methodes Publiques
    public void Add(RT_Data_Bouche_Conduit aBoucheConduit)
    {
      // Makes no null or duplicate check of its own, so any such rule rests with the inherited
      // List.
      List.Add(aBoucheConduit);
    }
    #endregion
  }
}
