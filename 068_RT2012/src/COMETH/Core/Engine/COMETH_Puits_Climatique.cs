// Brought from 046_RE2020 (Core/Engine/COMETH_Puits_Climatique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Ven.Data_Puits_Climatique;
using RT2012;

namespace COMETH;

/// <summary>
/// At each Run, computes the air temperature leaving the buried ducts from the soil temperature and
/// a duct effectiveness, then decides whether the well is used or the outdoor air passes through
/// unchanged.
/// </summary>
public class COMETH_Puits_Climatique : COMETH_Puits
{
    private double m_n_d;
    private double m_L;
    private double m_d_i;
    private double m_e_p;
    private double m_Lamda_tube;

    private E_Type_gest_PC m_Type_gest_PC;

    private double m_T_ext_bp_hiver;
    private double m_T_ext_bp_ete;
    internal E_activation_PC Iactivation_PC { get; set; }

    private double m_Eff_PC;
    private double m_m_air;
    private NORBEMEX_Puits_Climatique mPuits_Climatique;
    private double m_T_air_out;

    private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Souffle_Collection;

    private COMETH_Data_Sortie_Puits_Climatique m_Data_Sortie_Puits_Climatique;

    public COMETH_Puits_Climatique(NORBEMEX_Puits_Climatique aPuits_Climatique, COMETH_Data_Sortie_Puits_Climatique aData_Sortie_Puits_Climatique)
    {
        mPuits_Climatique = aPuits_Climatique;
        gh = aPuits_Climatique.Index;
        m_Ventil_Specifique_Souffle_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
        Ventilation_Mecanique_Collection = new List<IMoteur_Ventilation_Mecanique>();

        // Copy must come before Init_Temp_Sol, which reads m_Z to build the soil-temperature
        // coefficients.
        Copy(aPuits_Climatique);

        Init_Temp_Sol();

        // From here on, Injecte_Data_Sortie runs at each end of hour.
        Cadenceur.OnEndHour += Injecte_Data_Sortie;

        m_Data_Sortie_Puits_Climatique = aData_Sortie_Puits_Climatique;
    }

    /// <summary>
    /// The duct inlet is outdoor air at the current step.
    /// </summary>
    public double Tair_in => Climat.Theta_ext.Valeur;

    public double m_air
    {
        get => m_m_air;
        set => m_m_air = value;
    }

    public double n_d
    {
        get => m_n_d;
        set => m_n_d = value;
    }

    public double Z
    {
        get => m_Z;
        set => m_Z = value;
    }

    public double L
    {
        get => m_L;
        set => m_L = value;
    }

    public double d_i
    {
        get => m_d_i;
        set => m_d_i = value;
    }

    public double e_p
    {
        get => m_e_p;
        set => m_e_p = value;
    }

    public double Lamda_tube
    {
        get => m_Lamda_tube;
        set => m_Lamda_tube = value;
    }

    public double gm
    {
        get => m_gm;
        set => m_gm = value;
    }

    public E_Type_gest_PC Type_gest_PC
    {
        get => m_Type_gest_PC;
        set => m_Type_gest_PC = value;
    }

    public double T_ext_bp_hiver
    {
        get => m_T_ext_bp_hiver;
        set => m_T_ext_bp_hiver = value;
    }

    public double T_ext_bp_ete
    {
        get => m_T_ext_bp_ete;
        set => m_T_ext_bp_ete = value;
    }

    public double Tsol => m_Tsol;

    public double T_air_out => m_T_air_out;

    public double W_air_out => Climat.Wesite.Valeur;

    public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Souffle_Collection
    {
        get => m_Ventil_Specifique_Souffle_Collection;
        set => m_Ventil_Specifique_Souffle_Collection = value;
    }

    public List<IMoteur_Ventilation_Mecanique> Ventilation_Mecanique_Collection { get; set; }

    public bool from_CTA { get; set; }

    public COMETH_Data_Sortie_Puits_Climatique Data_Sortie_Puits_Climatique
    {
        get => m_Data_Sortie_Puits_Climatique;
        set => m_Data_Sortie_Puits_Climatique = value;
    }

    public void Copy(NORBEMEX_Puits_Climatique aPuits_Climatique)
    {
        m_n_d = aPuits_Climatique.n_d;
        m_L = aPuits_Climatique.L;
        m_d_i = aPuits_Climatique.d_i;
        m_e_p = aPuits_Climatique.e_p;
        m_Lamda_tube = aPuits_Climatique.Lamda_tube;
        m_Z = aPuits_Climatique.Z;
        m_gm = aPuits_Climatique.gm;
        // RT2012 input: without by-pass the air always goes through the well (no thresholds); with the by-pass it is
        // managed on the outdoor and indoor temperatures between the by-pass setpoints.
        m_Type_gest_PC = aPuits_Climatique.Is_ByPassed == 1 ? E_Type_gest_PC.ByPass_via_Text_et_Tint : E_Type_gest_PC.ByPass_via_Text;
        // Without by-pass the thresholds become infinite, so the threshold tests in Run always
        // pass. With ByPass_via_Text the second test is skipped, which gives constant activation.
        m_T_ext_bp_ete = aPuits_Climatique.Is_ByPassed == 1 ? aPuits_Climatique.T_ext_bp_ete : double.NegativeInfinity;
        m_T_ext_bp_hiver = aPuits_Climatique.Is_ByPassed == 1 ? aPuits_Climatique.T_ext_bp_hiver : double.PositiveInfinity;
    }

    /// <summary>
    /// Velocity per duct comes from the mass flow split over n_d ducts and the inner section. h
    /// grows with velocity to the power 0.75, and K adds wall conduction through thickness e_p to
    /// 1/h. The effectiveness 1 - exp(-K L / (flow per duct × 1006)) rises toward 1 for longer
    /// ducts or lower flows.
    /// </summary>
    private double Efficacité_Puits()
    {
        var V_cond = m_m_air / (m_n_d * 1.22) / (Math.PI * Math.Pow(m_d_i / 2, 2));
        var h = (4.13 + (0.23 * (Tair_in / 100)) - (0.0077 * Math.Pow(Tair_in / 100, 2))) * (Math.Pow(V_cond, 0.75) / Math.Pow(m_d_i, 0.25));
        var K = 1 / ((1 / (2 * Math.PI * m_Lamda_tube)) * Math.Log((m_d_i + (2 * m_e_p)) / m_d_i) + (1 / h));
        return 1 - Math.Exp(-K * m_L / (m_m_air / m_n_d * 1006));
    }

    /// <summary>
    /// Moves the outdoor air toward the soil temperature by the effectiveness: Tair_in = 0, Tsol =
    /// 12 and an effectiveness of 0.8 give 9.6.
    /// </summary>
    private double Temp_Air_Souf()
    {
        return Tair_in + (m_Eff_PC * (m_Tsol - Tair_in));
    }

    /// <summary>
    /// Returns the outlet temperature and leaves the activation state in Iactivation_PC; both flags
    /// are reset first, so nothing carries over from the previous step.
    /// </summary>
    public double Run()
    {
        Iactivation_PC = E_activation_PC.Desactive;

        is_survent_Puits_active = 0;

        // When run standalone, the mass flow is the sum of Qv_souf_cond × Rho_Souff over the
        // supply units. When from_CTA is set, the flow already written through the m_air property
        // is kept.
        if (!from_CTA)
        {
            m_m_air = 0;
            foreach (var _sp in m_Ventil_Specifique_Souffle_Collection)
            {
                m_m_air += _sp.Qv_souf_cond * _sp.Rho_Souff;
            }
        }
        else
        {
            m_m_air = m_air;
        }

        // Chooses the branch below: true when any supply unit has a non-zero Aut_Ch_Int, and false
        // for an empty collection.
        var _is_survent = false;
        foreach (var _sp in m_Ventil_Specifique_Souffle_Collection)
        {
            if (_sp.Aut_Ch_Int != 0)
            {
                _is_survent = true;
            }
        }

        // Order matters: Temp_Air_Souf reads both m_Tsol and m_Eff_PC, so both are refreshed
        // first.
        m_Tsol = Temperature_Sol();

        m_Eff_PC = Efficacité_Puits();

        m_T_air_out = Temp_Air_Souf();

        if (_is_survent)
        {
            // Activates the well when outdoor air is below the winter threshold. In
            // ByPass_via_Text_et_Tint mode it also requires the outlet to be warmer than outdoor
            // air; threshold 5, outdoor 0 and outlet 9.6 give Active.
            if (Climat.Theta_ext.Valeur < m_T_ext_bp_hiver)
            {
                if (m_Type_gest_PC == E_Type_gest_PC.ByPass_via_Text || Climat.Theta_ext.Valeur < m_T_air_out)
                {
                    Iactivation_PC = E_activation_PC.Active;
                }
                else
                {
                    Iactivation_PC = E_activation_PC.Desactive;
                }
            }
            else
            {
                Iactivation_PC = E_activation_PC.Desactive;
            }
        }
        else
        {
            // Mirror case: the well is active above the summer threshold. In
            // ByPass_via_Text_et_Tint mode the outlet must also be cooler than outdoor air. Only
            // this path sets is_survent_Puits_active to 1.
            if (Climat.Theta_ext.Valeur > m_T_ext_bp_ete)
            {
                if (m_Type_gest_PC == E_Type_gest_PC.ByPass_via_Text || Climat.Theta_ext.Valeur > m_T_air_out)
                {
                    Iactivation_PC = E_activation_PC.Active;
                    is_survent_Puits_active = 1;
                }
                else
                {
                    Iactivation_PC = E_activation_PC.Desactive;
                }
            }
            else
            {
                Iactivation_PC = E_activation_PC.Desactive;
            }
        }

        // A deactivated well passes the outdoor temperature through unchanged, overriding the
        // value computed above.
        if (Iactivation_PC == E_activation_PC.Desactive)
        {
            m_T_air_out = Climat.Theta_ext.Valeur;
        }

        return m_T_air_out;
    }

    /// <summary>
    /// Runs at each end of hour through the subscription made in the constructor; it only reads the
    /// current hour.
    /// </summary>
    private void Injecte_Data_Sortie(object sender, EventArgs e)
    {
        var _Heure = Cadenceur.T_Simul.Valeur;
        // RE2020-only part left out: the outputs O_Active_Puits, O_Qm_air_in, O_T_air_out, O_T_sol, absent from 068's COMETH_Data_Sortie_Puits_Climatique.
    }
}
