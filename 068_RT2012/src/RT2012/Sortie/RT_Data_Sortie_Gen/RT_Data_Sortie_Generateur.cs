#region Using Directives

using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

using RT2012;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

using COMETH.Extensions.Enums;

#endregion // Using directives

namespace RT2012.Sortie.RT_Data_Sortie_Gen
{
  #region RT_Data_Sortie_Generateur class
  /// <summary> RT_Data_Sortie_Generateur</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Generateur")]
  public class RT_Data_Sortie_Generateur : RT_Data_Sortie_Base
  {
    /// <summary>
    /// Internal fields are skipped by XmlSerializer and are not exposed through the AutoDual COM
    /// interface, so this electricity production name and its arrays exist only for in-process
    /// calculation code. They are never initialised here and stay null until some caller assigns
    /// them.
    /// </summary>
    internal string ProdElecName;
    /// <summary>
    /// Left null by the constructor, unlike the monthly O_ arrays, so readers must check for null
    /// before indexing.
    /// </summary>
    internal double[] ProdElecEcs;
    internal double[] ProdElecCh;
    internal double[] ProdElecFr;

    /// <summary>
    /// Every monthly array is sized to 12 and every per-building or per-zone dictionary starts
    /// empty, so callers can index months 0 to 11 and add keys without a null check. Reassigning
    /// one of the private-set members from outside the class is impossible, so these instances last
    /// for the life of the object.
    /// </summary>
    public RT_Data_Sortie_Generateur()
      : base()
    {
      // Each monthly array holds exactly 12 slots, index 0 to 11, so an annual total can be
      // rebuilt by summing it.
      O_Cef_ch_mois = new double[12];
      O_Cef_fr_mois = new double[12];
      O_Cef_ecs_mois = new double[12];
      O_Cef_aux_mois = new double[12];

      // Primary-energy monthly arrays mirror the final-energy ones above with the same 12-slot
      // layout.
      O_Cep_ch_mois = new double[12];
      O_Cep_fr_mois = new double[12];
      O_Cep_ecs_mois = new double[12];
      O_Cep_aux_mois = new double[12];

      // Per-building dictionaries are keyed by an int identifier. Adding the same key twice with
      // Add throws, while the indexer overwrites, so accumulation code must choose deliberately.
      O_Cep_ch_bat = new Dictionary<int, double>();
      O_Cep_fr_bat = new Dictionary<int, double>();
      O_Cep_ecs_bat = new Dictionary<int, double>();
      O_Cef_ch_bat = new Dictionary<int, double>();
      O_Cef_fr_bat = new Dictionary<int, double>();
      O_Cef_ecs_bat = new Dictionary<int, double>();

      // Cogeneration working values are kept per int key, separately for heating and hot water.
      // They start empty even when the generator is not a cogeneration unit.
      Rdem_coge_Ch_bat = new Dictionary<int, double>();
      Rdem_coge_ECS_bat = new Dictionary<int, double>();
      Taplp_coge_Ch = new Dictionary<int, double>();
      Taplp_coge_ECS = new Dictionary<int, double>();
      Tcv_coge_Ch = new Dictionary<int, double>();
      Tcv_coge_ECS = new Dictionary<int, double>();
      Tac_coge_Ch = new Dictionary<int, double>();
      Tap_coge_ECS = new Dictionary<int, double>();
      Tap_coge_Ch = new Dictionary<int, double>();
      Tac_coge_ECS = new Dictionary<int, double>();

      Eef_elec_exp_coge_annuel = new Dictionary<int, double>();

      O_Ef_prelec_bat_annuel = new Dictionary<int, double>();
      // Each monthly value is a collection object rather than a 12-slot array, so entries must be
      // created per key before they are filled.
      O_Ef_prelec_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();

      O_Ef_prelec_Ch_bat_annuel = new Dictionary<int, double>();
      O_Ef_prelec_ECS_bat_annuel = new Dictionary<int, double>();
      O_Ef_prelec_Ch_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();
      O_Ef_prelec_ECS_bat_mois = new Dictionary<int, RT_Data_Sortie_Mensuelle_Collection>();

      O_Cef_Ch_comb_coge_bat = new Dictionary<int, double>();
      O_Cef_ECS_comb_coge_bat = new Dictionary<int, double>();

      // The dictionary starts empty, and the double[] values are never sized here. Whoever adds an
      // entry decides its length.
      O_Ef_prelec_ch_bat = new Dictionary<int, double[]>();
      O_Ef_prelec_ecs_bat = new Dictionary<int, double[]>();

      // Per-zone dictionaries follow the same int-key convention as the per-building ones.
      O_Cep_ch_zone = new Dictionary<int, double>();
      O_Cep_fr_zone = new Dictionary<int, double>();
      O_Cep_ecs_zone = new Dictionary<int, double>();
      O_Cef_ch_zone = new Dictionary<int, double>();
      O_Cef_fr_zone = new Dictionary<int, double>();
      O_Cef_ecs_zone = new Dictionary<int, double>();
    }
    /// <summary>Surface de plancher RT en m2</summary>
    internal double O_Shon_RT { get; set; }

    #region Mensuels

    /// <summary>Valeurs mensuelles du CEF chauffage en kWh</summary>
    internal double[] O_Cef_ch_mois { get; private set; }

    /// <summary>Valeurs mensuelles du CEF froid en kWh</summary>
    internal double[] O_Cef_fr_mois { get; private set; }

    //Ajouter pour correction filière isolée
    /// <summary>Valeurs mensuelles du CEF ecs en kWh</summary>
    internal double[] O_Cef_ecs_mois { get; private set; }

    /// <summary>Valeurs mensuelles du CEP chauffage en kWhep</summary>
    internal double[] O_Cep_ch_mois { get; private set; }

    /// <summary>Valeurs mensuelles du CEP froid en kWhep</summary>
    internal double[] O_Cep_fr_mois { get; private set; }

    /// <summary>Valeurs mensuelles du CEP ecs en kWhep</summary>
    internal double[] O_Cep_ecs_mois { get; private set; }

    #endregion // Mensuels

    #region Annuelles
    /// <summary>Valeur annuelle du CEF chauffage en kWh</summary>
    internal double O_Cef_ch_annuel { get; set; }

    /// <summary>Valeur annuelle du CEF froid en kWh</summary>
    internal double O_Cef_fr_annuel { get; set; }

    /// <summary>Valeur annuelle du CEF ecs en kWh</summary>
    internal double O_Cef_ecs_annuel { get; set; }

    /// <summary>Valeur annuelle du CEP chauffage en kWhep</summary>
    internal double O_Cep_ch_annuel { get; set; }

    /// <summary>Valeur annuelle du CEP froid en kWhep</summary>
    internal double O_Cep_fr_annuel { get; set; }

    /// <summary>Valeur annuelle du CEP ecs en kWhep</summary>
    internal double O_Cep_ecs_annuel { get; set; }

    /// <summary>Valeurs mensuelles du CEP auxiliaires en kWhep</summary>
    internal double[] O_Cep_aux_mois { get; set; }

    /// <summary>Valeur annuelle du CEP auxiliaires en kWhep</summary>
    internal double O_Cep_aux_annuel { get; set; }

    /// <summary>Valeurs mensuelles du CEF auxilaires en kWh</summary>
    internal double[] O_Cef_aux_mois { get; set; }

    /// <summary>Valeur annuelle du CEF auxilaires en kWh</summary>
    internal double O_Cef_aux_annuel { get; set; }

    /// <summary>Valeur annuelle de l'Energie  électrique finale fournie au chauffage en kWh</summary>
    internal double O_Eef_fou_ch { get; set; }

    /// <summary>Valeur annuelle de l'Energie  électrique finale fournie au froid en kWh</summary>
    internal double O_Eef_fou_fr { get; set; }

    /// <summary>Valeur retournée le l'Energie  électrique finale fournie ECS en kWh</summary>
    internal double O_Eef_fou_ecs { get; set; } // Issu de la partie ECS

    /// <summary>Valeur annuelle de l'Energie  électrique prélevée en kWh</summary>
    internal double O_Eef_prelec { get; set; }

    /// <summary>Valeur annuelle de l'Energie  électrique primaire prélevée en kWhep</summary>
    internal double O_Eep_prelec { get; set; }

    /// <summary>Valeur finale du rendement effectif chauffage</summary>
    internal double O_n_eff_ch_an { get; set; }

    /// <summary>Valeur finale du rendement effectif froid</summary>
    internal double O_n_eff_fr_an { get; set; }

    /// <summary>Valeur finale du rendement effectif ECS</summary>
    internal double O_n_eff_ecs_an { get; set; }

    /// <summary>Valeur de la consommation d\'énergie finale de gaz naturel en kWh</summary>
    internal double O_Cef_gaz { get; set; }
    /// <summary>
    /// These annual combustion totals for heating and hot water carry no unit in this code. They
    /// sit beside the cogeneration per-building combustion dictionaries.
    /// </summary>
    internal double O_Cef_Ch_comb_annuel { get; set; }
    internal double O_Cef_ECS_comb_annuel { get; set; }

    /// <summary>Valeur de la consommation d\'énergie finale de fioul en kWh</summary>
    internal double O_Cef_fod { get; set; }

    /// <summary>Valeur de la consommation d\'énergie finale charbon/houille en kWh</summary>
    internal double O_Cef_cha { get; set; }

    /// <summary>Valeur de la consommation d\'énergie finale de bois en kWh</summary>
    internal double O_Cef_boi { get; set; }
    /// <summary>
    /// The wood fuel type is internal, so it is neither serialised nor visible through COM.
    /// </summary>
    internal RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }

    /// <summary>
    /// Public but excluded from XML, so the gas-boiler flag reaches COM clients while a round-trip
    /// through XML resets it to false.
    /// </summary>
    [XmlIgnore]
    public bool IsChaudiereGaz { get; set; }

    /// <summary>Combustible Gaz naturel Butane Propane</summary>
    internal E_Combustible_Gaz Combustible_Gaz { get; set; }

    /// <summary>Valeur de la consommation d\'énergie finale d\'électricité en kWh</summary>
    internal double O_Cef_ele { get; set; }

    /// <summary>Valeur de la consommation d\'énergie finale RDC</summary>
    internal double O_Cef_rdc { get; set; }
    /// <summary>Valeur du CEP de gaz naturel en kWh</summary>
    internal double O_Cep_gaz { get; set; }

    /// <summary>Valeur annuelle du CEP du fioul en kWhep. </summary>
    internal double O_Cep_fod { get; set; }

    /// <summary>Valeur annuelle du CEP du charbon/houille en kWhep. </summary>
    internal double O_Cep_cha { get; set; }

    /// <summary>Valeur annuelle du CEP du bois en kWhep. </summary>
    internal double O_Cep_boi { get; set; }

    /// <summary>Valeur annuelle du CEP de l'electricite en kWhep. </summary>
    internal double O_Cep_ele { get; set; }

    ///<summary>Valeur du CEP RDC </summary>
    internal double O_Cep_rdc { get; set; }

    #endregion // Annuelles

    #region Par bâtiment
    /// <summary>Valeur annuelle du CEF chauffage sur le batiment en kWh</summary>
    internal Dictionary<int, double> O_Cef_ch_bat { get; private set; }
    /// <summary>Valeur annuelle du CEF de la production de chauffage par de la cogénération, sur le batiment, pour en évaluer le taux d'énergies renouvelables en kWh</summary>
    internal Dictionary<int, double> O_Cef_Ch_comb_coge_bat { get; private set; }
    /// <summary>Valeur annuelle du CEF de la production d'ECS par de la cogénération, sur le batiment, pour en évaluer le taux d'énergies renouvelables en kWh</summary>
    internal Dictionary<int, double> O_Cef_ECS_comb_coge_bat { get; private set; }
    
    /// <summary>Valeur annuelle du CEF froid sur le batiment en kWh</summary>
    internal Dictionary<int, double> O_Cef_fr_bat { get; private set; }

    // Ajouter pour correction CEF isolé
    internal Dictionary<int, double> O_Cef_ecs_bat { get; private set; }

    /// <summary>Valeur annuelle du CEP chauffage sur le batiment en kWhep</summary>
    internal Dictionary<int, double> O_Cep_ch_bat { get; private set; }

    /// <summary>Valeur annuelle du CEP froid sur le batiment en kWhep</summary>
    internal Dictionary<int, double> O_Cep_fr_bat { get; private set; }

    /// <summary>Valeur annuelle du CEP ECS sur le batiment en kWhep</summary>
    internal Dictionary<int, double> O_Cep_ecs_bat { get; private set; }

    /// <summary>Valeur annuelle de l'Energie  électrique prélevée par batiment en kWhep</summary>
    internal Dictionary<int, double> O_Ef_prelec_bat_annuel { get; private set; }
    /// <summary>Valeurs annuelle de l'Energie  électrique prélevée par usage chauffage sur le batiment en kWhep</summary>
    internal Dictionary<int, double> O_Ef_prelec_Ch_bat_annuel { get; private set; }
    /// <summary>Valeurs annuelle de l'Energie  électrique prélevée par usage ECS sur le batiment en kWhep</summary>
    internal Dictionary<int, double> O_Ef_prelec_ECS_bat_annuel { get; private set; }
    /// <summary>Valeurs mensuelles de l'Energie  électrique prélevée par batiment en kWhep</summary>
    internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_bat_mois { get; private set; }
    /// <summary>
    /// The setter is not private, unlike the other per-building members, so callers may replace the
    /// whole dictionary, including with null.
    /// </summary>
    internal Dictionary<int, double[]> O_Ef_prelec_ecs_bat { get; set; }
    internal Dictionary<int, double[]> O_Ef_prelec_ch_bat { get; set; }

    /// <summary>Valeurs mensuelles de l'Energie  électrique prélevée par usage chauffage par batiment en kWhep</summary>
    internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_Ch_bat_mois { get; private set; }

    /// <summary>Valeurs mensuelles de l'Energie  électrique prélevée par usage ECS par batiment en kWhep</summary>
    internal Dictionary<int, RT_Data_Sortie_Mensuelle_Collection> O_Ef_prelec_ECS_bat_mois { get; private set; }
    #endregion // Par bâtiment

    #region Par zone
    /// <summary>Valeur annuelle du CEF chauffage sur le zone en kWh</summary>
    internal Dictionary<int, double> O_Cef_ch_zone { get; private set; }

    /// <summary>Valeur annuelle du CEF froid sur le zone en kWh</summary>
    internal Dictionary<int, double> O_Cef_fr_zone { get; private set; }

    /// <summary>Valeur annuelle du CEF ECS sur le zone en kWh</summary>
    internal Dictionary<int, double> O_Cef_ecs_zone { get; private set; }

    /// <summary>Valeur annuelle du CEP chauffage sur le zone en kWhep</summary>
    internal Dictionary<int, double> O_Cep_ch_zone { get; private set; }

    /// <summary>Valeur annuelle du CEP froid sur le zone en kWhep</summary>
    internal Dictionary<int, double> O_Cep_fr_zone { get; private set; }

    /// <summary>Valeur annuelle du CEP ECS sur le zone en kWhep</summary>
    internal Dictionary<int, double> O_Cep_ecs_zone { get; private set; }

  #endregion // Par zone

    #region Info de sortie
    /// <summary>vaut True si itération en mode Rdem.</summary>
    internal bool O_IsRd_Chaleur { get; set; }

    /// <summary>vaut True si itération en mode PAC.</summary>
    internal bool O_IsGen_Thermo { get; set; }

    /// <summary>vaut True si la solution système comporte une boucle solaire.</summary>
    internal bool IsBoucleSolaire { get; set; }

    #endregion // Info de sortie

    #region COGENERATION

    /// <summary>vaut True si le générateur est une Cogénération, False sinon.</summary>
  [XmlIgnore]
    public RT_Oui_Non Is_Cogeneration { get; set; }

    /// <summary>Pn thermique de la machine de cogénération.</summary>
    internal double Pn_th_coge { get; set; }

    ///<summary>Taux d'actvation du prélèvement électrique de la cogénération du à la marche forcée en période de non besoin </summary>
    internal double R_activ_Prelec { get; set; }

    ///<summary>Identifiant d'installation de l'appoint cogenération intégré ou séparé </summary>
    internal E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }

    #region Sauvegarde variables calcul cogénération
    /// <summary>
    /// Internal cogeneration intermediates are not written to XML and not visible over COM. They
    /// are held only for later steps in the same process.
    /// </summary>
    internal Dictionary<int, double> Rdem_coge_Ch_bat { get; private set; }
    internal Dictionary<int, double> Rdem_coge_ECS_bat { get; private set; }
    internal Dictionary<int, double> Taplp_coge_Ch { get; private set; }
    internal Dictionary<int, double> Taplp_coge_ECS { get; private set; }
    internal Dictionary<int, double> Tcv_coge_Ch { get; private set; }
    internal Dictionary<int, double> Tcv_coge_ECS { get; private set; }
    internal Dictionary<int, double> Tap_coge_Ch { get; private set; }
    internal Dictionary<int, double> Tap_coge_ECS { get; private set; }
    internal Dictionary<int, double> Tac_coge_Ch { get; private set; }
    internal Dictionary<int, double> Tac_coge_ECS { get; private set; }
    #endregion Sauvegarde variables calcul cogénération

    /// <summary>
    /// The annual exported cogeneration electricity is keyed per int identifier, like the other
    /// per-building cogeneration values.
    /// </summary>
    internal Dictionary<int, double> Eef_elec_exp_coge_annuel { get; private set; }
    #endregion COGENERATION

    #region GEN_ID

    ///<summary>Type d'énergie du générateur</summary>
    internal RT_Types_Energies O_Id_En_Gen { get; set; }

    ///<summary>Numéro du Générateur</summary>
    internal Int32 IdGeneration { get; set; }

    ///<summary>Nombre d'assemblages du générateur</summary>
    internal Int32 nb_assembl { get; set; }
    #endregion GEN_ID

    #region Histogrammes
    #region Chauffage
    
    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage, tranche 0 </summary>
    public Double Nbhcharge_0_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 0% à 10% de la puissance nominale </summary>
    public Double Nbhcharge_0_10_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 10% à 20% de la puissance nominale </summary>
    public Double Nbhcharge_10_20_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 20% à 30% de la puissance nominale </summary>
    public Double Nbhcharge_20_30_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 30% à 40% de la puissance nominale </summary>
    public Double Nbhcharge_30_40_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 40% à 50% de la puissance nominale </summary>
    public Double Nbhcharge_40_50_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 50% à 60% de la puissance nominale </summary>
    public Double Nbhcharge_50_60_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 60% à 70% de la puissance nominale </summary>
    public Double Nbhcharge_60_70_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 70% à 80% de la puissance nominale </summary>
    public Double Nbhcharge_70_80_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 80% à 90% de la puissance nominale </summary>
    public Double Nbhcharge_80_90_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage en mode de charge: puissance appelée de 90% à 100% de la puissance nominale </summary>
    public Double Nbhcharge_90_100_ch { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées chauffage, tranche HF </summary>
    public Double Nbhcharge_HF_ch { get; set; }
    #endregion Chauffage

    #region Froid
    /// <summary> Nbhcharge: nombre d'heures cumulées froid, tranche 0 </summary>
    public Double Nbhcharge_0_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 0% à 10% de la puissance nominale </summary>
    public Double Nbhcharge_0_10_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 10% à 20% de la puissance nominale </summary>
    public Double Nbhcharge_10_20_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 20% à 30% de la puissance nominale </summary>
    public Double Nbhcharge_20_30_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 30% à 40% de la puissance nominale </summary>
    public Double Nbhcharge_30_40_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 40% à 50% de la puissance nominale </summary>
    public Double Nbhcharge_40_50_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 50% à 60% de la puissance nominale </summary>
    public Double Nbhcharge_50_60_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 60% à 70% de la puissance nominale </summary>
    public Double Nbhcharge_60_70_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 70% à 80% de la puissance nominale </summary>
    public Double Nbhcharge_70_80_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 80% à 90% de la puissance nominale </summary>
    public Double Nbhcharge_80_90_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid en mode de charge: puissance appelée de 90% à 100% de la puissance nominale </summary>
    public Double Nbhcharge_90_100_fr { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées froid, tranche HF </summary>
    public Double Nbhcharge_HF_fr { get; set; }
    #endregion Froid

    #region ECS

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS, tranche 0 </summary>
    public Double Nbhcharge_0_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 0% à 10% de la puissance nominale </summary>
    public Double Nbhcharge_0_10_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 10% à 20% de la puissance nominale </summary>
    public Double Nbhcharge_10_20_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 20% à 30% de la puissance nominale </summary>
    public Double Nbhcharge_20_30_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 30% à 40% de la puissance nominale </summary>
    public Double Nbhcharge_30_40_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 40% à 50% de la puissance nominale </summary>
    public Double Nbhcharge_40_50_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 50% à 60% de la puissance nominale </summary>
    public Double Nbhcharge_50_60_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 60% à 70% de la puissance nominale </summary>
    public Double Nbhcharge_60_70_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 70% à 80% de la puissance nominale </summary>
    public Double Nbhcharge_70_80_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 80% à 90% de la puissance nominale </summary>
    public Double Nbhcharge_80_90_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS en mode de charge: puissance appelée de 90% à 100% de la puissance nominale </summary>
    public Double Nbhcharge_90_100_ECS { get; set; }

    /// <summary> Nbhcharge: nombre d'heures cumulées ECS, tranche HF </summary>
    public Double Nbhcharge_HF_ECS { get; set; }
    #endregion ECS
    #endregion Histogrammes

    #region Pertes en ligne
    /// <summary> Pertes en ligne de la cascade suivante </summary>
    public Double Q_fou_3_postes { get; set; }
    #endregion Pertes en ligne
    #region Poêle

    /// <summary> Vaut TRUE si le générateur est un poêle à bois </summary>
    [XmlIgnore]
    internal bool Is_Generateur_Poel{ get; set; }
    #endregion Poêle

    /// <summary>
    /// The operating mode is public for COM but excluded from XML, so it is lost when the object is
    /// deserialised.
    /// </summary>
    [XmlIgnore]
    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
  } // End of Class RT_Data_Sortie_Generateur
  #endregion // RT_Data_Sortie_Generateur class

  #region RT_Data_Sortie_Generation class

  /// <summary> RT_Data_Sortie_Generation</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Generation")]
  public class RT_Data_Sortie_Generation : RT_Data_Sortie_Base
  {
    #region Attributs
    /// <summary>
    /// Each generation holds its generators directly plus production/storage groups, which hold
    /// further generators of their own.
    /// </summary>
    private List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
    private List<RT_Data_Sortie_Production_Stockage> m_Data_Sortie_Production_Stockage_Collection;
    #endregion Attributs

    #region Constructeur et destructeur
    /// <summary>
    /// Both lists start empty rather than null, so serialisation and enumeration work on a fresh
    /// object. A null assigned through the setter later would be written out as an absent element.
    /// </summary>
    public RT_Data_Sortie_Generation()
      : base()
    {
      m_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
      m_Data_Sortie_Production_Stockage_Collection = new List<RT_Data_Sortie_Production_Stockage>();
    }
    /// <summary>
    /// This finalizer only clears references. It releases nothing unmanaged, and every instance
    /// with it pays for finalization.
    /// </summary>
    ~RT_Data_Sortie_Generation()
    {
      m_Data_Sortie_Generateur_Collection = null;
      m_Data_Sortie_Production_Stockage_Collection = null;
    }
    #endregion Constructeur et destructeur

    #region Propriétés
    #region Entrée du solveur S3CL

    /// <summary>Vaut TRUE pour un sous-dimensionnement Court chauffage, False sinon. Tc = 1j</summary>
    public Boolean O_Idsousdim_Court_Ch { get; set; }

    ///<summary>Vaut TRUE pour un sous-dimensionnement Long chauffage, False sinon. Tc = 30j</summary>
    public Boolean O_Idsousdim_Long_Ch { get; set; }

    /// <summary>Vaut TRUE pour un sous-dimensionnement Court froid, False sinon. Tc = 1j</summary>
    public Boolean O_Idsousdim_Court_Fr { get; set; }

    ///<summary>Vaut TRUE pour un sous-dimensionnement Long froid, False sinon. Tc = 30j</summary>
    public Boolean O_Idsousdim_Long_Fr { get; set; }

    /// <summary>Vaut TRUE pour un sous-dimensionnement Court chauffage pour Best Estimate, False sinon. Tc = 1j</summary>
    public Boolean O_Idsousdim_Court_Ch_BE { get; set; }

    ///<summary>Vaut TRUE pour un sous-dimensionnement Long chauffage pour Best Estimate, False sinon. Tc = 30j</summary>
    public Boolean O_Idsousdim_Long_Ch_BE { get; set; }

    /// <summary>Vaut TRUE pour un sous-dimensionnement Court froid pour Best Estimate, False sinon. Tc = 1j</summary>
    public Boolean O_Idsousdim_Court_Fr_BE { get; set; }

    ///<summary>Vaut TRUE pour un sous-dimensionnement Long froid pour Best Estimate, False sinon. Tc = 30j</summary>
    public Boolean O_Idsousdim_Long_Fr_BE { get; set; }

    #endregion Entrée du solveur S3CL

    #region Collection Sortie_Generateur

    /// <summary>Collection d'objets RT_Data_Sortie_Generateur</summary>
    [XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
    [XmlArray("Sortie_Generateur_Collection")]
    public List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
    {
      // Returns the live list, not a copy, so callers mutate this object's contents directly.
      get
      {
        return m_Data_Sortie_Generateur_Collection;
      }
      set
      { m_Data_Sortie_Generateur_Collection = value; }
    }

    #endregion Collection Sortie_Generateur

    #region Collection RT_Data_Sortie_Production_Stockage

    /// <summary>Collection d'objets RT_Data_Sortie_Production_Stockage</summary>
    [XmlArrayItem(ElementName = "Sortie_Production_Stockage", Type = typeof(RT_Data_Sortie_Production_Stockage))]
    [XmlArray("Sortie_Production_Stockage_Collection")]
    public List<RT_Data_Sortie_Production_Stockage> Data_Sortie_Production_Stockage_Collection
    {
      get
      {
        return m_Data_Sortie_Production_Stockage_Collection;
      }
      set
      { m_Data_Sortie_Production_Stockage_Collection = value; }
    }
    #endregion Collection RT_Data_Sortie_Production_Stockage

    #endregion Propriétés

  } // Fin de la classe RT_Data_Sortie_Generation : RT_Data_Sortie_Base

  #endregion // RT_Data_Sortie_Generation class

  #region RT_Data_Sortie_PCAD class

  /// <summary> RT_Data_Sortie_PCAD</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_PCAD")]
  public class RT_Data_Sortie_PCAD : RT_Data_Sortie_Base
  {
    #region Attributs
    /// <summary>
    /// Same generator list layout as RT_Data_Sortie_Generation, without the production/storage
    /// level.
    /// </summary>
    private List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
    #endregion Attributs

    #region Constructeur et destructeur
    /// <summary>
    /// The list starts empty so that XML and COM readers see an empty collection rather than null.
    /// </summary>
    public RT_Data_Sortie_PCAD()
      : base()
    {
      m_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
    }
    ~RT_Data_Sortie_PCAD()
    {
      m_Data_Sortie_Generateur_Collection = null;
    }
    #endregion Constructeur et destructeur

    #region Propriétés

    #region Collection Sortie_Generateur

    /// <summary>Collection d'objets RT_Data_Sortie_Generateur</summary>
    [XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
    [XmlArray("Sortie_Generateur_Collection")]
    public List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
    {
      get
      {
        return m_Data_Sortie_Generateur_Collection;
      }
      set
      { m_Data_Sortie_Generateur_Collection = value; }
    }

    #endregion Collection Sortie_Generateur

    #endregion Propriétés

  } // Fin de la classe RT_Data_Sortie_PCAD : RT_Data_Sortie_Base

  #endregion // RT_Data_Sortie_PCAD class

  #region RT_Data_Sortie_Production_Stockage class

  /// <summary> RT_Data_Sortie_Production_Stockage</summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [ProgId("RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Production_Stockage")]
  public class RT_Data_Sortie_Production_Stockage : RT_Data_Sortie_Base
  {
    #region Attributs
    /// <summary>
    /// Generators grouped under one production/storage unit.
    /// </summary>
    private List<RT_Data_Sortie_Generateur> m_Data_Sortie_Generateur_Collection;
    #endregion Attributs

    #region Constructeur et destructeur
    /// <summary>
    /// The list starts empty; the setter may later replace it, including with null.
    /// </summary>
    public RT_Data_Sortie_Production_Stockage()
      : base()
    {
      m_Data_Sortie_Generateur_Collection = new List<RT_Data_Sortie_Generateur>();
    }
    ~RT_Data_Sortie_Production_Stockage()
    {
      m_Data_Sortie_Generateur_Collection = null;
    }
    #endregion Constructeur et destructeur

    #region Propriétés

    #region Collection Sortie_Generateur

    /// <summary>Collection d'objets RT_Data_Sortie_Generateur</summary>
    [XmlArrayItem(ElementName = "Sortie_Generateur", Type = typeof(RT_Data_Sortie_Generateur))]
    [XmlArray("Sortie_Generateur_Collection")]
    public List<RT_Data_Sortie_Generateur> Data_Sortie_Generateur_Collection
    {
      get
      {
        return m_Data_Sortie_Generateur_Collection;
      }
      set
      { m_Data_Sortie_Generateur_Collection = value; }
    }

    #endregion Collection Sortie_Generateur

    #endregion Propriétés

  } // Fin de la classe RT_Data_Sortie_Production_Stockage : RT_Data_Sortie_Base

  #endregion // RT_Data_Sortie_Production_Stockage class

}
