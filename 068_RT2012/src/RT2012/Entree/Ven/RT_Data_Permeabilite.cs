using System.Runtime.InteropServices;
using System.Windows;
using System.Xml.Serialization;
using RentaRo;
using System.Runtime.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

/// <summary>
/// Fichier RT_Data_Permeabilite.cs 
/// Classe des paramètres caractéristiques de l'indice de perméabilité à l'air de l'enveloppe
/// </summary>
namespace RT2012.Entree.Ven
{
  /// <summary>
  /// Envelope air permeability for a group, kept as a value plus a status saying whether it was
  /// entered or taken by default.
  /// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Entree.Ven.RT_Data_Permeabilite")]
  public class RT_Data_Permeabilite : RT_Data_Objet_Base
  {
    /// <summary>
    /// Status of the Q4PaSurf value. It is not initialised, so until it is set it holds the type's
    /// default.
    /// </summary>
    private RT_Valeur_Saisie_Defaut m_Valeur_Saisie_Defaut_Q4PaSurf;

    /// <summary>
    /// Indicateur qualité de l'étanchéité à l'air du bati dans le groupe sur l'ensemble des composants du groupe (m3/h/m2)
    /// </summary>
    private double m_Q4PaSurf;

    /// <summary>
    /// Accesseur de la propriété Valeur_Saisie_Defaut_Q4PaSurf
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Statut de la donnée d'indice de perméabilité à l’air du groupe", Value = "0")]
    public RT_Valeur_Saisie_Defaut Valeur_Saisie_Defaut_Q4PaSurf
    {
      get => m_Valeur_Saisie_Defaut_Q4PaSurf;
      set => m_Valeur_Saisie_Defaut_Q4PaSurf = value;
    }

    /// <summary>
    /// Accesseur de la propriété Q4PaSurf
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Indice de perméabilité à l’air du groupe", Unit = "m3/h/m2", Value = "0", Min = "0")]
    public double Q4PaSurf
    {
      get => m_Q4PaSurf;
      set => m_Q4PaSurf = value;
    }

    public RT_Data_Permeabilite()
    {
    }
    ~RT_Data_Permeabilite()
    {
    }
  }
}
