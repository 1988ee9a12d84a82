/*
 * Holds the input data for a distribution network attached to an air-handling unit (CTA in the
 * titles), with no computation in any member. An abstract base carries the settings shared by both
 * modes: network type, lengths inside and outside the heated volume, residual flow, and integer
 * links to a generation and a buffer space. Heating and cooling subclasses add their own sizing
 * temperatures, flows, loss coefficients and circulator settings. GARTARADecoration attributes
 * attach UI groups, titles, units, declared defaults and minimums, and DataMember marks the
 * members that take part in data-contract serialization. A collection stores heating instances and
 * returns them by position with a cast.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace RE2020
{
    /// <summary>Data to calculate water temperature loss in a CTA exchanger network.
    /// None.
    /// <list type="bullet">
    /// <item><term>Lvc</term><description>Length of 2nd distribution network in the heated volume.</description></item>
    /// <item><term>Lhvc</term><description>Length of 2nd distribution network outside the heated volume.</description></item>
    /// </list></summary>
    /// Dependencies: None
    /// <since>2022-11</since>
    /// <version>2022-11</version>
    public abstract class RT_Data_Distribution_CTA : RT_Data_Objet_Base
    {
        public RT_Data_Distribution_CTA() : base() { }
        ~RT_Data_Distribution_CTA() { }   
        /// <summary>
        /// The group attribute opens the "Configuration du réseau" UI group for the members that
        /// follow. A new instance holds the enum value 0 because the property has no initializer,
        /// and this matches the declared default "0".
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Configuration du réseau")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Type de réseau de distribution de CTA",
           Value = "0")]
        public E_Type_2nd Type_2nd{ get; set; }
        /// <summary>
        /// Min = "0" is only declared metadata. The setter accepts negative lengths, so any range
        /// check depends on code that reads the attribute.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
            Title = "Longueur de réseau de distribution situé en volume chauffé",
            Unit = "m",
            Value = "0",
            Min = "0")]
        public double Lvc { get; set; }
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
           Title = "Longueur de réseau de distribution situé hors volume chauffé",
           Unit = "m",
           Value = "0",
           Min = "0")]
        public double Lhvc { get; set; }
        /// <summary>
        /// Unlike the two lengths, this flow declares no minimum, and the setter stores any double
        /// unchanged.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
           Title = "Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent, en refroidissement",
           Unit = "m3/h",
           Value = "0"
           )]
        public double Q2nd_Resid { get; set; }

        #region Generation de distribution
        /// <summary>
        /// [-] : Identifiant de la génération associée
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Génération de distribution")]
        [GARTARADecoration.RentaRo_Link(
        Title = "Indice de génération",
        Link = "projet/generation")]
        public int Id_Gen { get; set; }
        #endregion

        #region Espace Tampon


        /// <summary>
        /// [-] : Identifiant de l'espace tampon associé
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Espace tampon")]
        [GARTARADecoration.RentaRo_Link(
        Title = "Identifiant de l'espace tampon associé",
        Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }
        #endregion
    }

    /// <summary>
    /// Data Distribution chaud for air flow. None.
    /// </summary>
    /// <since>2022-11</since>
    /// <version>2022-11</version>

    public class RT_Data_Distribution_CTA_Chaud : RT_Data_Distribution_CTA
    {
        /// <summary>
        /// Omitting ": base()" has the same effect as writing it, because C# calls the
        /// parameterless base constructor implicitly.
        /// </summary>
        public RT_Data_Distribution_CTA_Chaud() { }
        ~RT_Data_Distribution_CTA_Chaud() { }

        /// <summary>
        /// The group attribute stays attached to Is_Prechaud even though a #region directive sits
        /// between them, because region directives do not change which member an attribute targets.
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Indicateur de connexion avec une centrale de traitement d'air")]
        #region Indicateur de présence d'auxiliaires
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Distribution connectée à une batterie de chauffage ou de préchauffage",
           Value = "0")]
        public RT_Oui_Non Is_Prechaud { get; set; }

        /// <summary>
        /// This flag is independent of Is_Prechaud, so both can be set together.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Distribution connectée à une sécurité antigel",
           Value = "0")]
        public RT_Oui_Non Is_Antigel { get; set; }       

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Distribution connectée à un humidificateur",
           Value = "0")]
        public RT_Oui_Non Is_ChaudHR { get; set; }

        #endregion

        /// <summary>
        /// The declared default is "1", but a new object holds the enum value 0 because the
        /// auto-property has no initializer. The value 1 applies only where the attribute metadata
        /// is read to fill in defaults.
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Paramètres du reseau en chaud")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de gestion de la température de départ du réseau de CTA",
           Value = "1")]
        public E_Gest_2nd_Ch Gest_2nd_Ch { get; set; }

        /// <summary>
        /// The same gap applies here: the attribute declares "1", while a constructed instance
        /// starts at 0.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de régulation de fonctionnement",
           Value = "1")]
        public E_Mode_Reg_Debit_CTA Mode_Reg_Debit_Ch { get; set; }

        /// <summary>
        /// This is the sizing supply temperature for regulation at constant supply temperature, per
        /// the title.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de départ constante",
          Unit = "°C",
           Value = "0")]
        public double Theta_Dep_Dim_Ch { get; set; }

        /// <summary>
        /// This is the counterpart of Theta_Dep_Dim_Ch for regulation at constant return
        /// temperature.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de retour constante",
          Unit = "°C",
           Value = "0")]
        public double Theta_Ret_Dim_Ch { get; set; }

        /// <summary>
        /// No minimum is declared, so a zero or negative difference passes through the setter
        /// unchanged.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Différence nominale de température dans le réseau de distribution de CTA entre départ et retour, liée au dimensionnement en chauffage",
          Unit = "°C",
           Value = "0")]
        public double Delta_Theta_Em_Dim_Ch { get; set; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Débit volumique nominal dans le réseau de CTA en chauffage",
          Unit = "m3/h",
           Value = "0")]
        public double Qnom_Ch { get; set; }

        /// <summary>
        /// The unit is W/(m·K), so multiplying by Lvc gives a loss per kelvin. For example, 0.3
        /// W/(m·K) × 20 m = 6 W/K.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé",
          Unit = "W/(m.k)",
           Value = "0",
         Min = "0")]
        public double Umoyen_Vc_Ch { get; set; }

        /// <summary>
        /// This pairs with Lhvc in the same way that Umoyen_Vc_Ch pairs with Lvc.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé",
          Unit = "W/(m.k)",
           Value = "0",
         Min = "0")]
        public double Umoyen_Hvc_Ch { get; set; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de régulation du circulateur du réseau de CTA en chauffage",
           Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Ch { get; set; }

        /// <summary>
        /// Min = "0" is metadata only, and the setter itself does not reject negative power values.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Puissance du circulateur du réseau de CTA en chauffage",
          Unit = "W",
           Value = "0",
           Min = "0")]
        public double Pcirculateur_Ch { get; set; }

    }
    /// <summary>
    /// Collection de RT_Data_Distribution_CTA_Chaud
    /// </summary>
    /// <since>2022-11</since>
    /// <version>2022-11</version>
    public class RT_Data_Distribution_CTA_Chaud_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Distribution_CTA_Chaud_Collection() : base() { }
        ~RT_Data_Distribution_CTA_Chaud_Collection() { }

        /// <summary>
        /// Accède à un élément de la collection à l'aide de son indexe.
        /// </summary>
        public RT_Data_Distribution_CTA_Chaud this[int aIndice]
        {
            // aIndice is a position in List, not an element's own index. The cast to
            // RT_Data_Distribution_CTA_Chaud fails at run time if List holds an object of another
            // type. The indexer is read-only, so items enter only through Add or through members
            // of the base collection.
            get { return (RT_Data_Distribution_CTA_Chaud)List[aIndice]; }
        }

        /// <summary>
        /// ajoute un élément à la liste
        /// </summary>
        /// <param name="aDistributionCTAChaud">[-] : Distribution CTA chaud</param>
        public void Add(RT_Data_Distribution_CTA_Chaud aDistributionCTAChaud)//ScriptIgnore
        {
            // The element is appended to the end of List, and this method performs no check of its
            // own before doing so.
            this.List.Add(aDistributionCTAChaud);
        }
    }
    /// <summary>
    /// Data Distribution froid for air flow. None.
    /// </summary>
    /// <since>2022-11</since>
    /// <version>2022-11</version>

    public class RT_Data_Distribution_CTA_Froid : RT_Data_Distribution_CTA
    {
        /// <summary>
        /// The cooling subclass shares Type_2nd, Lvc, Lhvc, Q2nd_Resid and the links from the base.
        /// Its own members carry the _Fr suffix, so a heating and a cooling instance never share a
        /// property name for mode-specific data.
        /// </summary>
        public RT_Data_Distribution_CTA_Froid() : base() { }
        ~RT_Data_Distribution_CTA_Froid() { }

        // Paramètres du reseau en Froid
        [GARTARADecoration.RentaRo_Group("Paramètres du reseau en froid")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de gestion du système de refroidissement",
           Value = "0")]
        public E_Gest_2nd_Fr Gest_2nd_Fr { get; set; }

        /// <summary>
        /// The attribute declares "1", but a new instance holds the enum value 0 until the value is
        /// set or deserialized.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de régulation de fonctionnement",
           Value = "1")]
        public E_Mode_Reg_Debit_CTA Mode_Reg_Debit_Fr { get; set; }

        /// <summary>
        /// This is the cooling counterpart of Delta_Theta_Em_Dim_Ch, with no declared minimum.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Différence nominale de température dans le réseau de distribution de CTA entre départ et retour, liée au dimensionnement en refroidissement",
          Unit = "°C",
           Value = "0")]
        public double Delta_Theta_Em_Dim_Fr { get; set; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Débit volumique nominal dans le réseau de CTA en refroidissement",
          Unit = "m3/h",
           Value = "0")]
        public double Qnom_Fr { get; set; }

        /// <summary>
        /// This is the sizing supply temperature in cooling for regulation at constant supply
        /// temperature, per the title.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de départ constante",
          Unit = "°C",
           Value = "0")]
        public double Theta_Dep_Dim_Fr { get; set; }


        /// <summary>
        /// This is the cooling value for regulation at constant return temperature, the counterpart
        /// of Theta_Dep_Dim_Fr.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de retour constante",
          Unit = "°C",
           Value = "0")]
        public double Theta_Ret_Dim_Fr { get; set; }

        /// <summary>
        /// The cooling loss coefficient covers the part of the network inside the heated volume, so
        /// it pairs with the shared Lvc.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé",
          Unit = "W/(m.k)",
           Value = "0",
         Min = "0")]
        public double Umoyen_Vc_Fr { get; set; }

        /// <summary>
        /// This cooling coefficient pairs with Lhvc for the part of the network outside the heated
        /// volume.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé",
          Unit = "W/(m.k)",
           Value = "0",
         Min = "0")]
        public double Umoyen_Hvc_Fr { get; set; }

        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Mode de régulation du circulateur du réseau de CTA en refroidissement",
           Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Fr { get; set; }

        /// <summary>
        /// The declared minimum of 0 is not enforced by the setter.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Puissance du circulateur du réseau de CTA en refroidissement",
          Unit = "W",
           Value = "0",
         Min = "0")]
        public double Pcirculateur_Fr { get; set; }
    }
}
