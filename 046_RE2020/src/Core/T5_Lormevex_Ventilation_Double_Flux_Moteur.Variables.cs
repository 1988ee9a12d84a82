using System;
using System.Collections.Generic;
using RE2020.Core.Engine;

namespace RE2020.Core;

internal partial class T5_Lormevex_Ventilation_Double_Flux_Moteur
{
    #region Variables membres
    #region Constantes physiques
    const double m_Ca = 1006; // Air capacity
    const double m_Theta_ref = 20; // Reference temperature
    const double m_Rho_ref = 1.2; // Reference air density
    const double m_Epsilon_util_max = 0.5; // Plafond de l'efficacité d'échangeur en fonctionnement
    #endregion

    /// <summary>
    /// Pressure term of the recycling leak formula in Convert_Data, raised to 0.667. It is not
    /// const, so changing it before Initialise changes every recycling leak.
    /// </summary>
    double m_dP = 80;
    #region Constantes usagers
    const double m_BP = 0.2; // ByPass Efficiency
    const double m_L = 2501000; //  Latent heat of water vaporization
    /// <summary>
    /// Share of fan power turned into air heat; it is used in every fan temperature rise. The field
    /// is static and not readonly, so a change affects every instance.
    /// </summary>
    static double m_Pel = 0.8; // Coef de la relation Pvent f(Pmotor)
    #endregion
    #region Variables internes (transfert avec les équipements)
    protected List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;
    protected List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;
    protected COMETH_Groupe_Collection m_Groupe_Collection;
    /// <summary>
    /// Weight between interior and outdoor temperature for the duct surroundings: Theta_int = (1 −
    /// m_b) × Temp_Int + m_b × Theta_ext. The default of 1 places every duct outdoors, and 0 places
    /// it at room temperature. Set through B2nd.
    /// </summary>
    protected double m_b = 1;
    protected float[] m_Ivent;
    #endregion
    #region Variables de résultats
    // Modes chauffage
    double m_Qv_modeCH_rep; // Débit volumique repris en sortie d'UTA, en mode CH, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeCH_souf; // Débit volumique soufflé en entrée d'UTA, en mode CH, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeCH_rep_cond; // Débit volumique repris en sortie d'UTA, en mode CH, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeCH_souf_cond; // Débit volumique soufflé en entrée d'UTA, en mode CH, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qsouf_modeCH_dep; // Débit volumique soufflé en depart d'UTA, en mode CH, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    /// <summary>
    /// Per-mode exchanger efficiency set in Convert_Data. It is always applied as m_Epsilon × (1 −
    /// Ind_ByPass), so the bypass cancels it.
    /// </summary>
    double m_Epsilon_CH; // Rendement de l'echangeur en mode CH
    // Modes refroidissement
    double m_Qv_modeFR_rep; // Débit volumique repris en sortie d'UTA, en mode FR, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeFR_souf; // Débit volumique soufflé en entrée d'UTA, en mode FR, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeFR_rep_cond; // Débit volumique repris en sortie d'UTA, en mode FR, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeFR_souf_cond; // Débit volumique soufflé en entrée d'UTA, en mode FR, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qsouf_modeFR_dep; // Débit volumique soufflé en depart d'UTA, en mode FR, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Epsilon_FR; // Rendement de l'echangeur en mode FR
    // Modes ECS
    double m_Qv_modeECS_rep; // Débit volumique repris en sortie d'UTA, en mode ECS, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeECS_souf; // Débit volumique soufflé en entrée d'UTA, en mode ECS, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeECS_rep_cond; // Débit volumique repris en sortie d'UTA, en mode ECS, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_modeECS_souf_cond; // Débit volumique soufflé en entrée d'UTA, en mode ECS, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qsouf_modeECS_dep; // Débit volumique soufflé en depart d'UTA, en mode ECS, en conditions de thermo, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Epsilon_ECS; // Rendement de l'echangeur en mode ECS
    // Recyclage
    double m_Qv_recycle_CH_fuites; // Débit volumique recyclé en sortie d'UTA, en mode CH, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_CH; // Débit volumique recyclé en sortie d'UTA, en mode CH, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_CH_cond; // Débit volumique recyclé en sortie d'UTA, en mode CH, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_FR_fuites; // Débit volumique recyclé en sortie d'UTA, en mode FR, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_FR; // Débit volumique recyclé en sortie d'UTA, en mode FR, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_FR_cond; // Débit volumique recyclé en sortie d'UTA, en mode FR, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_ECS_fuites; // Débit volumique recyclé en sortie d'UTA, en mode ECS, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_ECS; // Débit volumique recyclé en sortie d'UTA, en mode ECS, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    double m_Qv_recycle_ECS_cond; // Débit volumique recyclé en sortie d'UTA, en mode ECS, en conditions de référence, 0 en no recup, Connu via les règles 3CL-DPE
    /// <summary>
    /// Each recycling mode in Convert_Data writes this field from the same tightness class, so all
    /// three writes give the same value.
    /// </summary>
    double m_Kres_recyclage; // Coefficient associé à l'étanchéité du "réseau" de recyclage
    // Divers
    double m_Pvent_rep; // Puissance consommée par la fonction ventilation saisie, selon le mode (CH, FR, ECS) de la [TABOF 23-9] de la RT existant
    double m_Pvent_souf; // Puissance consommée par la fonction ventilation saisie, selon le mode (CH, FR, ECS) de la [TABOF 23-9] de la RT existant
    double m_T_extr1; // Température extraite du premier bilan
    double m_T_extr2; // Température extraite du deuxième bilan
    double m_T_extr3; // Température extraite
    double m_T_AN; // Température extérieure
    double m_T_souf1; // Température sousflée puis ramenée à celle intreianur sans ventilo
    double m_T_souf2; // Température sousflée puis ramenée à celle intreianur avec ventilo
    double m_T_air_souffle;
    double m_W_air_souffle;
    double m_Rho_air_souffle;
    double m_Rho_air_souffle_h_1;
    double m_T_air_recyclage;
    double m_W_i_moy_recyclage;
    double m_Rho_air_recyclage;
    double m_Rho_air_recyclage_h_1;
    double m_T_souf_melange;
    double m_Pvent_souf_occ;
    double m_Pvent_rep_occ;
    /// <summary>
    /// Recycling duct conductance from Convert_Data, shared by every recycling mode in the
    /// exponential duct loss.
    /// </summary>
    double m_H_cond_recyclage;
    double m_Delta_W; // Difference d'humidite producible par l'UA froide
    double m_W_sat; // Humidité spécifique du flux produit par l'UA froide
    double m_Qsys_lat_fr;
    double m_T_evap_eq; // Temperature de sortie du champ d'evaporation 'equivalent'
    double m_C_vent;
    double m_Qm_sou_cond;
    double m_Qm_rep_cond;
    double m_T_air_extrait;
    double m_Qm_air_extrait;
    /// <summary>
    /// This class only ever sets the flag to true, and only at hour 0, so once set it stays true
    /// for the rest of the run.
    /// </summary>
    bool m_Is_GenThermoECS_seul;
    #endregion
    #endregion

    #region Variables propriétés
    /// <summary>
    /// Climate outputs bound through the attribute; their current-hour value is read through
    /// Valeur.
    /// </summary>
    [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
    public ISortieMoteur<double> Theta_ext { get; set; }
    [RT_SortieClimat(RT_Types_SortiesClimat.Rho_ext)]
    public ISortieMoteur<double> Rho_ext { get; set; }
    [RT_SortieClimat(RT_Types_SortiesClimat.Wesite)]
    public ISortieMoteur<double> W_ext { get; set; }
    public NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }
    public List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection => m_Ventil_Specifique_Repris_Collection;
    public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection => m_Ventil_Specifique_Soufflage_Collection;
    public COMETH_Groupe_Collection Groupe_Collection { get => m_Groupe_Collection; set => m_Groupe_Collection = value; }
    public bool Is_GenThermoECS_seul { get => m_Is_GenThermoECS_seul; set => m_Is_GenThermoECS_seul = value; }
    public double B2nd { get => m_b; set => m_b = value; }
    public float[] Ivent { get => m_Ivent; set => m_Ivent = value; }
    /// <summary>
    /// Bypass flag, always used as (1 − Ind_ByPass). A value of 1 removes all exchanger recovery in
    /// every mode and 0 applies the full efficiency; any other value would scale recovery linearly.
    /// </summary>
    public int Ind_ByPass { get; set; }
    public double C_Vent => m_C_vent;
    public double T_air_extrait => m_T_air_extrait;
    public int Id_Et => pData.Id_Et;
    public double T_Extrait => m_T_air_extrait;
    public double Qm_Air_Extrait => m_Qm_air_extrait;
    /// <summary>
    /// 1 when any extract terminal allows heating, else 0. An empty collection gives 0, which keeps
    /// the dispatcher away from the heating and cooling branches.
    /// </summary>
    public int Aut_Ch
    {
        get
        {
            foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in Ventil_Specifique_Repris_Collection)
            {
                if (Ventil_Specifique_Repris.Aut_Ch_Int != 0)
                {
                    return (1);
                }
            }

            return (0);
        }
    }
    public int Aut_Fr
    {
        get
        {
            foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in Ventil_Specifique_Repris_Collection)
            {
                if (Ventil_Specifique_Repris.Aut_Fr_Int != 0)
                {
                    return (1);
                }
            }
            return (0);
        }
    }
    /// <summary>
    /// Mass-flow-weighted mean of the extract terminals' interior temperatures. Example: 20 °C on
    /// 0.06 kg/s and 24 °C on 0.18 kg/s give (1.2 + 4.32) / 0.24 = 23 °C. With no terminals or
    /// all-zero flows the result is 0/0, which is NaN.
    /// </summary>
    public double T_air_int_moy
    {
        get
        {
            double Num = 0;
            double Den = 0;
            foreach (IMoteur_Ventil_Specifique_Repris Ventil_Specifique_Repris in Ventil_Specifique_Repris_Collection)
            {
                Num += Ventil_Specifique_Repris.Temp_Int * Ventil_Specifique_Repris.Rho_Int * Ventil_Specifique_Repris.Qv_rep_cond;
                Den += Ventil_Specifique_Repris.Rho_Int * Ventil_Specifique_Repris.Qv_rep_cond;
            }
            return Num / Den;
        }
    }
    /// <summary>
    /// Interface members this unit does not provide; any read or write throws
    /// NotSupportedException.
    /// </summary>
    public double Q_Chaud => throw new NotSupportedException();
    public double T_melange => throw new NotSupportedException();
    public double Q_Froid => throw new NotSupportedException();
    public double H_vent { get; set; }
    public double Q_recup_echangeur_ventil_recalc_annuel { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
    public double Cef_ven_souf_recalc_annuel { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
    public double Q_Chaud_Antigel => throw new NotSupportedException();
    public double Q_Chaud_Humidificateur => throw new NotSupportedException();
    public double Q_Chaud_Prechaud => throw new NotSupportedException();

    #endregion

    public void Init_OnNewHour(object sender, EventArgs e)
    {
    }

    public void Run()
    {
    }

    public void Init()
    {
    }

    /// <summary>
    /// Hourly dispatcher. ECS_seul is handled on its own. Otherwise, if any terminal allows heating
    /// or cooling, cooling is tried first, then heating, then the hot-water boost for combined
    /// functions. Without that permission only the hot-water boost can run. Every path that does
    /// not boost zeroes the fan consumption.
    /// </summary>
    public void Calcul_Debits_PartieII()
    {
        double Qsys_ch_tot = 0;
        double Qsys_fr_tot = 0;

        bool Is_Gen_report_ch_h_1 = false;
        bool Is_Gen_report_fr_h_1 = false;

        List<int> G_l_igrp = [];

        // The demand totals are read before any mode routine of this hour adds to the terminals'
        // Qsys_ch and Qsys_fr. They therefore reflect only what was already on the terminals when
        // this unit starts.
        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            G_l_igrp.Add(sous.Index_Groupe);

            Qsys_ch_tot += sous.Qsys_ch;
            Qsys_fr_tot += sous.Qsys_fr;

            Is_Gen_report_ch_h_1 = Is_Gen_report_ch_h_1 || sous.Is_Gen_report_Ch_h_1;
            Is_Gen_report_fr_h_1 = Is_Gen_report_fr_h_1 || sous.Is_Gen_report_Fr_h_1;
        }

        // True when any hot-water emitter in a group served by a supply terminal draws water at
        // the current hour.
        bool Dhw_1h = false;

        foreach (COMETH_Groupe group in m_Groupe_Collection)
        {
            if (G_l_igrp.Contains(group.Index))
            {
                foreach (COMETH_Emetteur_ECS EmecsH in group.Emetteur_ECS_Collection)
                {
                    if (EmecsH.V40_h[Cadenceur.T_Simul.Valeur] > 0)
                    {
                        Dhw_1h = true;
                    }
                }
            }

            // The generator search runs only at hour 0 and only for ECS_seul. Each break leaves
            // only the innermost loop, so the scan carries on over the remaining generators and
            // groups.
            if (Cadenceur.T_Simul.Valeur == 0 && pData.Id_fonction == E_Type_Fonct.ECS_seul)
            {
                foreach (var gen in group.ParentProjet.Generation_Collection)
                {
                    foreach (int igr in gen.List_Gr)
                    {
                        if (G_l_igrp.Contains(igr))
                        {
                            foreach (IMoteur_Generateur generateur in gen.Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                if (generateur is COMETH_Assemblage_Ballon_BaseSeule)
                                {
                                    foreach (COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon Gen_Ballon in ((COMETH_Assemblage_Ballon_BaseSeule)generateur).Assemblage_Ballon_Generique.Generateur_Ballon)
                                    {
                                        if (Gen_Ballon.Generateur_Pour_Stockage is COMETH_Generateur_Thermodynamique_Elec_ECS)
                                        {
                                            Is_GenThermoECS_seul = true;
                                            break;
                                        }
                                    }
                                }
                                else if (generateur is COMETH_Assemblage_Ballon_Base_et_Appoint)
                                {
                                    foreach (COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon Gen_Ballon in ((COMETH_Assemblage_Ballon_Base_et_Appoint)generateur).Assemblage_Ballon_Generique.Generateur_Ballon)
                                    {
                                        if (Gen_Ballon.Generateur_Pour_Stockage is COMETH_Generateur_Thermodynamique_Elec_ECS)
                                        {
                                            Is_GenThermoECS_seul = true;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        // ECS_seul boosts only when water is drawn this hour and a thermodynamic electric
        // hot-water generator was found at hour 0; otherwise the hour runs without boost.
        if (pData.Id_fonction == E_Type_Fonct.ECS_seul)
        {
            if (Dhw_1h && Is_GenThermoECS_seul)
            {
                if (pData.Id_mode_ECS == E_Type_Mode_Boost.Pas_de_recyclage_air)
                {
                    Calcul_ECS_Boost_Surdebit_air();
                }
                else if (pData.Id_mode_ECS == E_Type_Mode_Boost.Recyclage_air_interieur)
                {
                    Calcul_ECS_Boost_Recyclage_air();
                }
            }
            else
            {
                Calcul_Sans_Chauffage();
            }

        }
        else if ((Aut_Ch == 1) || (Aut_Fr == 1))
        {
            // Cooling is tested before heating. A negative total, or a cooling carry-over from the
            // previous hour, wins even if heating demand is also present.
            if (Qsys_fr_tot < 0 | Is_Gen_report_fr_h_1)
            {
                if (pData.Id_mode_FR == E_Type_Mode_Boost.Pas_de_recyclage_air)
                {
                    Calcul_Refroidissement_Sans_recyclage_air();
                }
                else if (pData.Id_mode_FR == E_Type_Mode_Boost.Recyclage_air_interieur)
                {
                    Calcul_Refroidissement_Avec_recyclage_air();
                }
            }
            else if (Qsys_ch_tot > 0 | Is_Gen_report_ch_h_1)
            {
                if (pData.Id_mode_CH == E_Type_Mode_Boost.Pas_de_recyclage_air)
                {
                    Calcul_Chauffage_Boost_Surdebit_air();
                }
                else if (pData.Id_mode_CH == E_Type_Mode_Boost.Recyclage_air_interieur)
                {
                    Calcul_Chauffage_Boost_Recyclage_air();
                }
            }
            else if (pData.Id_fonction == E_Type_Fonct.Chauffage_ECS || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
            {
                // Hot-water boost is reached only when neither the cooling nor the heating
                // condition held this hour.
                if (Dhw_1h)
                {
                    if (pData.Id_mode_ECS == E_Type_Mode_Boost.Pas_de_recyclage_air)
                    {
                        Calcul_ECS_Boost_Surdebit_air();
                    }
                    else if (pData.Id_mode_ECS == E_Type_Mode_Boost.Recyclage_air_interieur)
                    {
                        Calcul_ECS_Boost_Recyclage_air();
                    }
                }
                else
                {
                    Calcul_Sans_Chauffage();
                }
            }
            else
            {
                Calcul_Sans_Chauffage();
            }

        }
        else if (pData.Id_fonction == E_Type_Fonct.Chauffage_ECS || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            if (Dhw_1h)
            {
                if (pData.Id_mode_ECS == E_Type_Mode_Boost.Pas_de_recyclage_air)
                {
                    Calcul_ECS_Boost_Surdebit_air();
                }
                else if (pData.Id_mode_ECS == E_Type_Mode_Boost.Recyclage_air_interieur)
                {
                    Calcul_ECS_Boost_Recyclage_air();
                }
            }
            else
            {
                Calcul_Sans_Chauffage();
            }
        }
        else
        {
            Calcul_Sans_Chauffage();
        }

        // Must stay after the mode routines. The next hour reads these as previous-hour densities,
        // in the supply fan temperature rise and in the recycling duct exponent.
        m_Rho_air_souffle_h_1 = m_Rho_air_souffle;
        m_Rho_air_recyclage_h_1 = m_Rho_air_recyclage;
    }

    /// <summary>
    /// Run after Data and the terminal lists are set. All input checks happen here, so invalid
    /// entered flows throw at initialisation rather than during the hourly run.
    /// </summary>
    public void Initialise()
    {
        Convert_Data();
    }

    public void Termine(object sender, EventArgs e)
    {
    }
    #region PartieII
    public void Run_PartieII_Init()
    {

    }

    public void Run_PartieII_Run()
    {
        Calcul_Debits_PartieII();
    }
    #endregion
}
