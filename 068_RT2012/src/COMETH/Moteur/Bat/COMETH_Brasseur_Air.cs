/*
 * Models Nb air-moving units in a zone. Each hourly Run picks an airflow using hysteresis
 * thresholds on operative temperature, then derives the resulting operative-temperature reduction
 * and the electric power, and adds that power to a running consumption total. The constructor
 * copies the input parameters, fixes the thresholds for mode 2 and binds one of three airflow
 * rules according to the mode and Us; modes 0 and 1 recompute the thresholds on every Run instead.
 * End-of-hour handlers store the current airflow as the previous-hour value and, in CalculC mode,
 * write the hourly results to output arrays. The collection sums the units' power.
 */
namespace COMETH.Moteur.Bat {
  using COMETH.Data.Entree;
  using COMETH.Data.Sortie.Bat.Data_Brasseur_Air;
  using System;
  using System.Linq;
  using System.Xml.Linq;
  using RT2012.Extensions;

  #region Classe COMETH_Brasseur_Air
  public class COMETH_Brasseur_Air : COMETH_Objet
  {
    #region "Fields"
    /// <summary>
    /// Both temperatures start at 18, so the first airflow decision compares defined values before
    /// anything assigns them through the properties.
    /// </summary>
    double m_Theta_op_h_1 = 18;
    double m_Theta_op_h_2 = 18;

    int m_Nb;
    /// <summary>
    /// Airflow of the previous hour, refreshed by Update_end_hour; the airflow rules hold or raise
    /// from it, which gives the hysteresis.
    /// </summary>
    double m_Qv_air_h_1 = 0;
    double m_Rat_surf;
    double m_DTheta_op1;
    double m_DTheta_op2;
    double m_DTheta_op3;
    double m_Theta_v1;
    double m_Theta_v2;
    double m_Theta_arr;
    double m_Theta_op_dec_h;
    int m_Mode_gestion_brasseur;
    /// <summary>
    /// Running sum of P_elec over every Run call, reported hourly as O_C_BA.
    /// </summary>
    double m_C_BA = 0;
    double m_Qv_air_int;
    double m_Qv_air_max;
    double m_P_elec_int;
    double m_P_elec_max;

    double m_Vol_gr;
    double m_Ind_occ_gr;
    bool m_Is_activable;
    int m_Us;

    double m_Qv_air;
    double m_Dtheta_op;
    double m_Pelec;

    /// <summary>
    /// Airflow rule chosen once in the constructor and invoked by Run.
    /// </summary>
    COMETH_Brasseur_Air.D_Calcul_Debit m_Calcul_Debit;

    COMETH_Data_Sortie_Brasseur_Air m_Data_Sortie_Brasseur_Air;
    #endregion

    #region "Constructor"
    public COMETH_Brasseur_Air(NORBEMEX_Brasseur_Air aIBrasseur_Air, double aVol_gr, COMETH_Data_Sortie_Brasseur_Air aData_Sortie_Brasseur_Air)
      : base()
    {
      // Copy must run first because the mode test below reads m_Mode_gestion_brasseur, which Copy
      // sets.
      Copy(aIBrasseur_Air);

      m_Vol_gr = aVol_gr;

      // In mode 2 the thresholds are fixed here and Run does not recompute them. E.g.
      // Theta_op_dec_auto 26, DTheta_op1 1, DTheta_op2 1, DTheta_op3 0 gives v1 26, v2 27 and a
      // stop threshold of 25.
      if (m_Mode_gestion_brasseur == 2) // MODE_GESTION_BRASSEUX_AUTO
      {
        m_Theta_op_dec_h = aIBrasseur_Air.Theta_op_dec_auto;
        m_Theta_v1 = m_Theta_op_dec_h + m_DTheta_op3; m_Theta_v2 = m_Theta_op_dec_h + m_DTheta_op2 + m_DTheta_op3; m_Theta_arr = m_Theta_op_dec_h - m_DTheta_op1 + m_DTheta_op3;
      };

      // Us 0 selects a rule that runs only when the hour is above 22 or at most 6; any other Us
      // runs only for hours above 6 up to 22. Mode 0 at night has its own rule.
      if (aIBrasseur_Air.Mode_gestion_brasseur == 0)
      {
        if (aIBrasseur_Air.Us == 0) m_Calcul_Debit = Calcul_Debit_nuit_Man;
        else m_Calcul_Debit = Calcul_Debit_autre_jour;
      }
      else
      {
        if (aIBrasseur_Air.Us == 0) m_Calcul_Debit = Calcul_Debit_autre_nuit;
        else m_Calcul_Debit = Calcul_Debit_autre_jour;
      };

      // Update_end_hour only copies m_Qv_air into the previous-hour field, so it leaves unchanged
      // the values that Injecte_Data_Sortie_Horaire writes.
      this.Cadenceur.OnEndHour += Update_end_hour;
      this.Cadenceur.OnEndHour += Injecte_Data_Sortie_Horaire;

      m_Data_Sortie_Brasseur_Air = aData_Sortie_Brasseur_Air;
    }
    #endregion

    #region "Properties"
    internal double Theta_op_h_1
    {
      get { return m_Theta_op_h_1; }
      set { m_Theta_op_h_1 = value; }
    }

    internal double Theta_op_h_2
    {
      get { return m_Theta_op_h_2; }
      set { m_Theta_op_h_2 = value; }
    }
    public double Ind_occ_gr
    {
      get { return m_Ind_occ_gr; }
      set { m_Ind_occ_gr = value; }
    }
    public int Us
    {
      get { return m_Us; }
      set { m_Us = value; }
    }
    public double Rat_surf
    {
      get { return m_Rat_surf; }
      set { m_Rat_surf = value; }
    }
    public double Dtheta_op
    {
      get { return m_Dtheta_op; }
      set { m_Dtheta_op = value; }
    }
    public double P_elec
    {
      get { return m_Pelec; }
      set { m_Pelec = value; }
    }
    public COMETH_Data_Sortie_Brasseur_Air Data_Sortie_Brasseur_Air
    {
      get
      {
        return m_Data_Sortie_Brasseur_Air;
      }
      set
      {
        m_Data_Sortie_Brasseur_Air = value;
      }
    }
    #endregion

    #region "Methods"
    public void Copy(NORBEMEX_Brasseur_Air aBrasseur_Air)
    {
      //record copy
      Index = aBrasseur_Air.Index;
      m_Nb = aBrasseur_Air.Nb;
      m_P_elec_int = aBrasseur_Air.P_elec_int;
      m_P_elec_max = aBrasseur_Air.P_elec_max;
      m_Qv_air_int = aBrasseur_Air.Qv_air_int;
      m_Qv_air_max = aBrasseur_Air.Qv_air_max;
      m_Rat_surf = aBrasseur_Air.Rat_surf;
      m_DTheta_op1 = aBrasseur_Air.DTheta_op1;
      m_DTheta_op2 = aBrasseur_Air.DTheta_op2;
      m_DTheta_op3 = aBrasseur_Air.DTheta_op3;
      m_Us = aBrasseur_Air.Us;
      m_Is_activable = aBrasseur_Air.Is_activable;
      m_Mode_gestion_brasseur = aBrasseur_Air.Mode_gestion_brasseur;
    }
    /// <summary>
    /// Uses the same threshold layout as mode 2, but shifts it from aTheta_iifr plus the
    /// adaptive-comfort offset, so Run recomputes it in modes 0 and 1.
    /// </summary>
    public void Calcul_coefs_hysterisis(double aTheta_iifr, double aDelta_Theta_Conf_Adap)
    {

      m_Theta_op_dec_h = aTheta_iifr + aDelta_Theta_Conf_Adap + m_DTheta_op3;
      m_Theta_v1 = m_Theta_op_dec_h;
      m_Theta_v2 = m_Theta_op_dec_h + m_DTheta_op2;
      m_Theta_arr = m_Theta_op_dec_h - m_DTheta_op1;
    }
    public void Update_end_hour(object sender, EventArgs e)
    {
      m_Qv_air_h_1 = m_Qv_air;
    }
    public void Run(double Theta_i_gr, double Theta_rm_gr, double aTheta_iifr, double aDelta_Theta_Conf_Adap)
    {
      // When inactive, the flow and the temperature reduction are zeroed; Calcul_Puissances still
      // runs and then yields zero power.
      if ((Climat.Is_Conf_Adapt & m_Is_activable))
      {
        if (m_Mode_gestion_brasseur == 0 || m_Mode_gestion_brasseur == 1) Calcul_coefs_hysterisis(aTheta_iifr, aDelta_Theta_Conf_Adap);

        m_Calcul_Debit();

        Calcul_Delta_theta_op_BA(Theta_i_gr, Theta_rm_gr);
      }
      else
      {
        m_Qv_air = 0;

        m_Dtheta_op = 0;
      };

      Calcul_Puissances();
    }
    private void Calcul_Debit_nuit_Man()
    {
      double H = Cadenceur.Heure_Legal.Valeur;
      if ((H > 6 & H <= 22))
        m_Qv_air = 0;
      else
      {
        // Same decision as Calcul_Debit_autre, but without a stop-threshold branch: while
        // Theta_op_h_1 is below both Theta_op_h_2 and v2, a previous intermediate or maximum flow
        // is kept.
        if (m_Ind_occ_gr == 0) m_Qv_air = 0;
        else if (m_Theta_op_h_1 >= m_Theta_op_h_2)
        {
          if (m_Theta_op_h_1 <= m_Theta_v1) m_Qv_air = m_Qv_air_h_1;
          else if ((m_Theta_op_h_1 > m_Theta_v1 & m_Theta_op_h_1 < m_Theta_v2)) m_Qv_air = Math.Max(m_Qv_air_int, m_Qv_air_h_1);
          else if ((m_Theta_op_h_1 >= m_Theta_v2)) m_Qv_air = Math.Max(m_Qv_air_max, m_Qv_air_h_1);
        }
        else if ((m_Theta_op_h_1 >= m_Theta_v2)) m_Qv_air = m_Qv_air_max;
        else if ((m_Qv_air_h_1 == m_Qv_air_max)) m_Qv_air = m_Qv_air_max;
        else if ((m_Qv_air_h_1 == m_Qv_air_int)) m_Qv_air = m_Qv_air_int;
      };
    }
    private void Calcul_Debit_autre_nuit()
    {
      double H = Cadenceur.Heure_Legal.Valeur;
      if (H > 6 & H <= 22) m_Qv_air = 0;
      else Calcul_Debit_autre();
    }
    private void Calcul_Debit_autre_jour()
    {
      double H = Cadenceur.Heure_Legal.Valeur;
      if (H <= 6 | H > 22) m_Qv_air = 0;
      else Calcul_Debit_autre();
    }
    private void Calcul_Debit_autre()
    {
      // With Theta_op_h_1 at least Theta_op_h_2, the flow does not fall below the previous hour's:
      // between v1 and v2 it is at least the intermediate flow, and at v2 or above at least the
      // maximum. Otherwise, v2 or above forces the maximum, values between the stop threshold and
      // v2 keep a previous intermediate or maximum flow, and values at or below the stop threshold
      // give 0. E.g. v1 26, v2 27, stop 25: 26.5 while not below Theta_op_h_2 gives
      // max(Qv_air_int, previous); 25.5 below it keeps the previous level; 24.9 gives 0.
      if (m_Ind_occ_gr == 0) m_Qv_air = 0;
      else if (m_Theta_op_h_1 >= m_Theta_op_h_2)
      {
        if (m_Theta_op_h_1 <= m_Theta_v1) m_Qv_air = m_Qv_air_h_1;
        else if ((m_Theta_op_h_1 > m_Theta_v1 & m_Theta_op_h_1 < m_Theta_v2)) m_Qv_air = Math.Max(m_Qv_air_int, m_Qv_air_h_1);
        else if ((m_Theta_op_h_1 >= m_Theta_v2)) m_Qv_air = Math.Max(m_Qv_air_max, m_Qv_air_h_1);
      }
      else if ((m_Theta_op_h_1 >= m_Theta_v2)) m_Qv_air = m_Qv_air_max;
      else if (((m_Theta_op_h_1 > m_Theta_arr) & (m_Theta_op_h_1 < m_Theta_v2)))
      {
        if (m_Qv_air_h_1 == m_Qv_air_max) m_Qv_air = m_Qv_air_max;
        else if (m_Qv_air_h_1 == m_Qv_air_int) m_Qv_air = m_Qv_air_int;
      }
      else m_Qv_air = 0;
    }
    private void Calcul_Delta_theta_op_BA(double Theta_i_gr, double Theta_rm_gr)
    {
      double Taux;

      // E.g. Qv_air 2000, Nb 2, Vol_gr 50, Rat_surf 1 gives 0.0032*4000/50 = 0.256.
      Taux = (0.0032d * m_Qv_air * m_Nb) / (m_Vol_gr * m_Rat_surf);
      // The 0.2 floor keeps the Log argument positive. With Taux 0.256 and equal temperatures:
      // 1.8322*ln(0.256)+3.0498 ≈ -2.497+3.050 ≈ 0.55.
      if (Taux > 0.2d) m_Dtheta_op = 1.8322d * Math.Exp(0.0361d * (Theta_rm_gr - Theta_i_gr)) * Math.Log(Taux) + 3.0498d * Math.Exp(0.0368d * (Theta_rm_gr - Theta_i_gr));
      else m_Dtheta_op = 0;
    }
    private void Calcul_Puissances()
    {
      // Exact equality maps the two defined flow levels to their per-unit powers; the result is
      // then scaled by Nb.
      if (m_Qv_air == 0) m_Pelec = 0;
      else if (m_Qv_air == m_Qv_air_int) m_Pelec = m_P_elec_int;
      else if (m_Qv_air == m_Qv_air_max) m_Pelec = m_P_elec_max;
      m_Pelec *= m_Nb;
      // Accumulates on every call, so O_C_BA holds the total since construction.
      m_C_BA += m_Pelec;
    }

    private void Injecte_Data_Sortie_Horaire(object sender, EventArgs e)
    {
      int T_Simul = Cadenceur.T_Simul.Valeur;
      // Outputs are written only in CalculC mode, into the slot of the current simulation step.
      if (Climat.Mode.Valeur == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculC)
      {
        m_Data_Sortie_Brasseur_Air.O_D_Theta_op[T_Simul] = m_Dtheta_op;
        m_Data_Sortie_Brasseur_Air.O_P_elec[T_Simul] = m_Pelec;
        m_Data_Sortie_Brasseur_Air.O_C_BA[T_Simul] = m_C_BA;
        m_Data_Sortie_Brasseur_Air.O_Qv_air[T_Simul] = m_Qv_air;
        // Per-unit flow times the number of units.
        m_Data_Sortie_Brasseur_Air.O_Qv_air_tot[T_Simul] = m_Qv_air * m_Nb;
      }
    }
    #endregion
    private delegate void D_Calcul_Debit();

  }
  #endregion

  #region Classe COMETH_Brasseur_Air_Collection
  public class COMETH_Brasseur_Air_Collection : COMETH_Collection_Base<COMETH_Brasseur_Air>
  {
    /// <summary>
    /// Electric power absorbed by all the fans of the collection this hour.
    /// </summary>
    public double W_abs_BA
    {
      get
      {
        double lTmp = 0;
        // P_elec already includes the Nb multiplier, so each entry adds its whole group.
        foreach (COMETH_Brasseur_Air lBrasseur_Air in this)
          lTmp += lBrasseur_Air.P_elec;
        return lTmp;
      }
    }
  }
  #endregion
}
