using System;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Les données génériques des objets Ballons
  /// </summary>
  public class RT_Data_Ballon_Base : RT_Data_Objet_Base, IRT_Data_Ballon_Base, IRT_Data_Ballon
  {
    /// <summary>
    /// Virtual so derived tanks can change the default. The production-storage tank uses 1 instead
    /// of 3.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Fonction du générateur", Value = "3")]
    public virtual RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }


    [DataMember]
    [RentaRo_Group("Caractéristiques de la production d'eau chaude")]
    [RentaRo_Property(Title = "Type de stockage", Value = "0")]
    public RT_Type_Ballon Type_prod_stockage { get; set; }

    /// <summary>
    /// Type d'accumulateur (en ECS ou en eau technique)
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Type d'accumulateur (en ECS ou en eau technique)", Value = "0")]
    public RT_Type_Accumulateur_ECS Type_accumulateur_ECS { get; set; }




    /// <summary>
    /// Both counts default to 1 and may not go below 1.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Nombre d'éléments de stockage d'ECS strictement identiques", Value = "1", Min = "1")]
    public int nb_sto_b { get; set; }

    [DataMember]
    [RentaRo_Property(Title = "Nombre d'assemblages strictement identiques à considérer au niveau de la génération", Value = "1", Min = "1")]
    public int nb_assembl { get; set; }

    /// <summary>
    /// Volume is in litres. 0 is both the default and the lowest allowed value.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Volume total du ballon", Unit = "L", Value = "0", Min = "0")]
    public double V_tot { get; set; }

    /// <summary>
    /// Statut_faux holds the RT_Valeur_Saisie_Defaut choice and f_aux holds the fraction itself;
    /// both carry the same title. Default strings in this metadata use a comma as decimal
    /// separator, so f_aux defaults to "0,5", half the tank.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0", Min = "0", Max = "1")]
    public RT_Valeur_Saisie_Defaut Statut_faux { get; set; }
    /// <summary>
    /// Fraction effective du ballon chauffée par l'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Fraction effective du ballon chauffée par l'appoint", Value = "0,5", Min = "0", Max = "1")]
    public double f_aux { get; set; }

    /// <summary>
    /// Choice of value type for the loss coefficient UA_S. Below, Theta_Cons defaults to 55 °C
    /// within 20 to 100 °C. Theta_Max and the backup-tank values default to 0 and have only a lower
    /// bound.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon", Value = "0")]
    public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }

    /// <summary>
    /// Nature du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Nature du ballon", Value = "0")]
    public RT_Nature_Ballon Nature_Ballon { get; set; }

    /// <summary>
    /// Coefficient de pertes thermiques du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon", Unit = "W/K", Value = "0", Min = "0")]
    public double UA_S { get; set; }

    /// <summary>
    /// Température de consigne du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température de consigne du ballon", Unit = "°C", Value = "55", Min = "20", Max = "100")]
    public double Theta_Cons { get; set; }

    /// <summary>
    /// Température maximale du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température maximale du ballon indépendamment de la consigne", Unit = "°C", Value = "0", Min = "0")]
    public double Theta_Max { get; set; }

    /// <summary>
    /// Coefficient d'atténuation dans le cas où le stockage est hors volume chauffé
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Coefficient d'atténuation dans le cas où le stockage est hors volume chauffé", Value = "0", Min = "0", Max = "1")]
    public double b_sto_e { get; set; }

    /// <summary>
    /// Volume total du ballon d'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Group("Caractéristiques du ballon d'appoint")]
    [RentaRo_Property(Title = "Volume total du ballon d'appoint", Unit = "L", Value = "0", Min = "0")]
    public double V_tot_appoint { get; set; }

    /// <summary>
    /// Type du ballon d'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Choix du type de valeur pour le coefficient de perte thermique du ballon d'appoint", Value = "0")]
    public RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }

    /// <summary>
    /// Nature du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Nature du ballon d'appoint pour determiner le coefficient de perte par défaut", Value = "0")]
    public RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }

    /// <summary>
    /// Coefficient de pertes thermiques du ballon d'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Coefficient de pertes thermique du ballon d'appoint", Unit = "W/K", Value = "0")]
    public double UA_S_appoint { get; set; }

    /// <summary>
    /// Température maximale du ballon d'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Température maximale du ballon d'appoint", Unit = "°C", Value = "0", Min = "0")]
    public double Theta_Max_appoint { get; set; }

    /// <summary>
    /// Per their titles, type_gest_th_base, Delta_Theta_base and z_reg_base are unused for a solar
    /// loop. hech_base is a fraction of the tank height measured from the bottom, so 0.25 puts the
    /// exchanger a quarter of the way up.
    /// </summary>
    [DataMember]
    [RentaRo_Group("Gestion/Régulation de la base")]
    [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS (inutile dans le cas d'une boucle solaire)", Value = "0")]
    /// <summary>
    /// Type de gestion du thermostat du ballon de stockage d'ECS (inutile dans le cas d'une boucle solaire)
    /// </summary>
    public RT_Gestion_Thermostat_Ballon type_gest_th_base { get; set; }

    /// <summary>
    /// Chooses how Delta_Theta_base is taken. The metadata default is 1, unlike the thermostat
    /// type, which defaults to 0.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon", Value = "1")]
    /// <summary>
    /// Statut de saisie de l'hystérésis du thermostat du ballon
    /// </summary>
    public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base { get; set; }

    /// <summary>
    /// Hystérésis du thermostat du ballon (inutile dans le cas d'une boucle solaire)
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Hystérésis du thermostat du ballon (inutile dans le cas d'une boucle solaire)", Unit = "°C", Value = "0", Min = "0")]
    public double Delta_Theta_base { get; set; }

    /// <summary>
    /// hauteur (relative) de l'échangeur du générateur de base 
    /// à partir du fond de la cuve du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Hauteur (relative) de l'échangeur du générateur de base à partir du fond de la cuve du ballon", Value = "0", Min = "0", Max = "1")]
    public double hech_base { get; set; }

    /// <summary>
    /// Numéro de la zone du ballon qui contient le système
    /// de régulation de la base
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de la base (inutile dans le cas d'une boucle solaire)", Value = "1", Min = "1")]
    public int z_reg_base { get; set; }

    /// <summary>
    /// Zones are numbered 1 to 4. z_appoint defaults to zone 2 and z_reg_appoint to zone 1.
    /// hech_appoint is measured from the bottom of zone z_appoint, not from the bottom of the tank.
    /// </summary>
    [DataMember]
    [RentaRo_Group("Gestion/Régulation de l'appoint")]
    [RentaRo_Property(Title = "Type de gestion du thermostat du ballon de stockage d'ECS", Value = "0")]
    /// <summary>
    /// Type de gestion du thermostat du ballon de stockage d'ECS
    /// </summary>
    public RT_Gestion_Thermostat_Ballon type_gest_th_appoint { get; set; }

    /// <summary>
    /// Chooses how Delta_Theta_appoint is taken, with a default of 1, as for the base.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Choix du type de valeur pour l'hystérésis du ballon pour l'appoint", Value = "1")]
    /// <summary>
    /// Statut de saisie de l'hystérésis du thermostat du ballon
    /// </summary>
    public RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint { get; set; }

    /// <summary>
    /// Hystérésis du thermostat du ballon
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Hystérésis du thermostat du ballon", Unit = "°C", Value = "0", Min = "0")]
    public double Delta_Theta_appoint { get; set; }

    /// <summary>
    /// hauteur (relative) de l'échangeur du générateur d'appoint 
    /// à partir du fond de la zone z_appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "hauteur (relative) de l'échangeur du générateur d'appoint à partir du fond de la zone z_appoint", Value = "0", Min = "0", Max = "1")]
    public double hech_appoint { get; set; }

    /// <summary>
    /// Numéro de la zone du ballon qui contient l'élément chauffant et le 
    /// thermostat de l'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient l'élément chauffant et le thermostat de l'appoint", Value = "2", Min = "1", Max = "4")]
    public int z_appoint { get; set; }

    /// <summary>
    /// Numéro de la zone du ballon qui contient le système
    /// de régulation de l'appoint
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Numéro de la zone du ballon qui contient le système de régulation de l'appoint", Value = "1", Min = "1", Max = "4")]
    public int z_reg_appoint { get; set; }

    /// <summary>
    /// Yes/no flag stored as RT_Oui_Non, hence the 0 to 1 range. Pech_ECS is rated for heating
    /// water from 10 °C to 55 °C, a 45 K rise. Its 24 kW default then matches about 24 / (4.19 ×
    /// 45) ≈ 0.13 kg of water per second.
    /// </summary>
    [DataMember]
    [RentaRo_Group("Echangeur externe ou interne de production ECS")]
    [RentaRo_Property(Title = "Présence d’un piquage retour séparé pour le réchauffage de boucle ECS", Unit = "-", Value = "0", Min = "0", Max = "1")]
    public RT_Oui_Non Is_Retour_Boucle_Separe { get; set; }

    /// <summary>
    /// Puissance thermique du préparateur ECS 
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Puissance thermique du préparateur ECS au débit primaire nominal (échangeur externe), à la température primaire θ_cons, pour une température d’eau froide de 10°C et une température de production ECS de 55°C", Unit = "kW", Value = "24,0", Min = "0")]
    public double Pech_ECS { get; set; }

    /// <summary>
    /// Débit d'eau nominal circulant dans l'échangeur externe de la boucle ECS 
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Débit volumique d'eau nominal circulant dans l'échangeur externe de production ECS", Unit = "m3/h", Value = "0", Min = "0")]
    public double qv_prim_ECS { get; set;}

    /// <summary>
    /// The metadata limits the circulator type to 0 or 1. The two powers that follow are in W,
    /// while Pech_ECS is in kW.
    /// </summary>
    [DataMember]
    /// <summary>
    /// type de circulateur 
    /// </summary>
    [RentaRo_Property(Title = "Type de circulateur du préparateur ECS", Unit = "-", Value = "0", Min = "0", Max = "1")]
    public E_Gest_Circ_ECS Type_Circulateur_Prep_ECS { get; set; }

    /// <summary>
    /// Puissance absorbée par le circulateur de charge de l'échangeur externe de production ECS
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Puissance absorbée par le circulateur de charge de l'échangeur externe de production ECS", Unit = "W", Value = "0", Min = "0")]
    public double Pw_circ_prim_ECS { get; set; }

    /// <summary>
    /// Puissance absorbée le circulateur lors du réchauffage de la boucle ECS 
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Puissance absorbée par le circulateur de charge du préparateur ECS lors des phases de réchauffage de boucle", Unit = "W", Value = "0", Min = "0")]
    public double Pw_circ_prim_RB { get; set; }

    /// <summary>
    /// Given in K, so it is a temperature difference, not an absolute temperature.
    /// </summary>
    [DataMember]
    [RentaRo_Group("Gestion régulation de la boucle de chauffage")]
    [RentaRo_Property(Title = "Valeur de réglage de la régulation de la boucle de chauffage", Unit = "K", Value = "0", Min = "0")]
    public double delta_reg_bcl_ch { get; set; }

    /// <summary>
    /// Gestion/Régulation thermostate des ballons
    /// </summary>
    public Data_Gestion_Regulation_Thermostat_Ballon_Collection Gestion_Regulation_Thermostat_Ballon_Collection   { get; set; }

    #region Constructeur et destructeur
    /// <summary>
    /// The constructor creates nothing. Gestion_Regulation_Thermostat_Ballon_Collection stays null
    /// until assigned and, lacking [DataMember], is left out by a DataContractSerializer.
    /// </summary>
    public RT_Data_Ballon_Base()
    { }

    ~RT_Data_Ballon_Base()
    {
    }
    #endregion
  }
}
