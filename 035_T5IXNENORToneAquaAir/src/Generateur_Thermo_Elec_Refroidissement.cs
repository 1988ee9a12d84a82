/*
 * Models an electric thermodynamic cooling generator: it turns declared data into a 4×5 grid of
 * performance and full-load absorbed power, then answers each cooling demand with delivered energy
 * and electric consumption. Initialise must run first. It calls Convert_Donnees_Generateur, which
 * fills the matrices through Create_Matrices_Pac_air_exterieur_air_recycle_Fr, and it binds the
 * part-load delegate to the continuous or the on/off routine. Run_Fr handles zero demand or
 * out-of-range temperatures with auxiliary consumption only; otherwise it calls
 * Calcul_Differencie, which runs full-load interpolation, the delivered-power cap and the
 * part-load correction. Calcul_Final_Donnees_Sortie then scales the per-unit results by Rdim.
 */
#region
using System;
using System.Xml.Serialization;
using RT2012.Extensions;
using RentaRo;
#endregion

namespace T5_IXNENOR_ToneAquaAir
{
  internal class Generateur_Thermo_Elec_Refroidissement : Generateur_Thermo_Elec_MonoPoste, IMoteur_Service_Refroidissement
  {
    #region enum
    /// <summary>
    /// Integer values 1 to 5 match the choices of extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr,
    /// and each label lists the same upstream temperatures that method returns for that number;
    /// Sans_objet (0) makes it return null.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr
    {
      [XmlEnum("0")]
      Sans_objet,
      [RentaRo_Enum("35°C")]
      [XmlEnum("1")]
      TrenteCinq_celsius,
      [RentaRo_Enum("25°C, 35°C")]
      [XmlEnum("2")]
      VingtCinq_TrenteCinq_celsius,
      [RentaRo_Enum("15°C, 25°C, 35°C")]
      [XmlEnum("3")]
      Quinze_VingtCinq_TrenteCinq_celsius,
      [RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
      [XmlEnum("4")]
      Cinq_Quinze_VingtCinq_TrenteCinq_celsius,
      [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
      [XmlEnum("5")]
      Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius
    }

    /// <summary>
    /// Same scheme for downstream temperatures: values 1 to 4 match
    /// extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr, and 0 makes it return null.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr
    {
      [XmlEnum("0")]
      Sans_objet,
      [RentaRo_Enum("27°C")]
      [XmlEnum("1")]
      Vingt_Sept_celsius,
      [RentaRo_Enum("22°C, 27°C")]
      [XmlEnum("2")]
      Vingt_Deux_Vingt_Sept_celsius,
      [RentaRo_Enum("22°C, 27°C, 32°C")]
      [XmlEnum("3")]
      Vingt_Deux_Vingt_Sept_Trente_Deux_celsius,
      [RentaRo_Enum("22°C, 27°C, 32°C, 37°C")]
      [XmlEnum("4")]
      Vingt_Deux_Vingt_Sept_Trente_Deux_Trente_Sept_celsius
    }
    #endregion

    #region const
    /// <summary>
    /// Conventional value for Deq, which scales the cycling penalty m_Pcompma.
    /// </summary>
    private const double Deq_conventionnel = 0.5d;
    private const double Cpa = 1006;
    /// <summary>
    /// Auxiliary share used when Statut_Taux_Fr is default: m_Paux = Taux × Pabs_Nom, e.g. 0.02 ×
    /// 2000 W = 40 W.
    /// </summary>
    internal static readonly double Taux_Fr_Default = 0.02d;
    /// <summary>
    /// Multiplier applied to a justified Taux_Fr, e.g. 0.03 becomes 0.033.
    /// </summary>
    internal static readonly double Taux_Correction = 1.1d;
    /// <summary>
    /// Default minimum continuous load ratio and its CCP, used only in continuous compressor mode
    /// with default status.
    /// </summary>
    private const double LRContMin_Elec_Default = 0.4;
    private const double CCP_LRContMin_Elec_Default = 1d;
    /// <summary>
    /// Justified values are penalised: LRcontmin_Fr gets +0.05 and CCP_LRcontmin_Fr is multiplied
    /// by 0.9 (0.3 → 0.35, 1.2 → 1.08). The 0.9 factor also applies to matrix cells marked 2 in COR
    /// and to some filled-in points.
    /// </summary>
    private const double LRContMin_Correction = 0.05d;
    private const double CcpLRContMin_Correction = 0.9d;
    /// <summary>
    /// Cap on the pivot performance when only the pivot is given; 0.8 times this value is used when
    /// the pivot is not taken from a heat pump COP.
    /// </summary>
    private const double COP_util_max_air_eau_Fr = 3.5d;

    #endregion const
    /// <summary>
    /// Run_Fr sets this to true only when the full calculation path runs, and leaves it false after
    /// an early exit.
    /// </summary>
    internal Boolean Is_Runned;

    #region Variables internes
    /// <summary>
    /// Minimum downstream and maximum upstream temperatures, copied from pData and compared with
    /// the current temperatures according to Lim_Theta.
    /// </summary>
    private double m_Theta_Min_Av;
    private double m_Theta_Max_Am;
    #endregion Variables internes

    public Generateur_Thermo_Elec_Refroidissement()
    {
      // Consumption container that Run_Fr clears and refills on each call, so it must exist before
      // the first run.
      Q_Cef_Fr = new RT_Consommations_Energies();
    }

    ~Generateur_Thermo_Elec_Refroidissement()
    {
      Q_Cef_Fr = null;
    }

    #region Generateur_Thermo_Elec
    #region Proprietes

    /// <summary>
    /// Initialise uses this mode to pick the part-load routine.
    /// </summary>
    private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
    
    /// <summary>
    /// Minimum continuous load ratio and the performance coefficient at that ratio. Outside
    /// continuous mode both are 1, which reduces the part-load formulas to plain on/off cycling.
    /// </summary>
    private double LRcontmin { get; set; }

    private double CCP_LRcontmin { get; set; }

    private double Deq { get; set; }

    /// <summary>
    /// Emitter-dependent divisor of the cycling penalty: 32 for high-inertia built-in floors and
    /// ceilings, down to 2 for air systems. A heavier emitter therefore gives a smaller penalty.
    /// </summary>
    private double Dfou0 { get; set; }

    #endregion
    #region Méthodes

    /// <summary>
    /// Reads pData into the fields used during runs. An unknown emitter type or status throws here,
    /// before any run.
    /// </summary>
    private void Convert_Donnees_Generateur()
    {
      m_Id = this.pData.Index;
      m_Name = this.pData.Name;
      Deq = Deq_conventionnel;

      if (this.pData.Typo_Emetteur_Fr == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
      {
        Dfou0 = 32;
      }
      else if (this.pData.Typo_Emetteur_Fr == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
      {
        Dfou0 = 19;
      }
      else if (this.pData.Typo_Emetteur_Fr == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
      {
        Dfou0 = 6;
      }
      else if (this.pData.Typo_Emetteur_Fr == E_Emetteur.systemes_a_air)
      {
        Dfou0 = 2;
      }
      else
      {
        throw new Exception("La valeur du type d'emetteur en Refroidissement n'est pas correctement saisie");
      }

      // A default partial-operation status forces on/off cycling, whatever compressor mode is
      // declared.
      if (pData.Statut_Fonct_Part_Fr == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
      {
        Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
      }
      else
      {
        Fonctionnement_Compresseur = this.pData.Fonctionnement_Compresseur_Fr;
      }



      if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
      {
        if (this.pData.Statut_Fonctionnement_Continu_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
        {
          LRcontmin = LRContMin_Elec_Default;
          CCP_LRcontmin = CCP_LRContMin_Elec_Default;
        }
        else if (this.pData.Statut_Fonctionnement_Continu_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
        {
          LRcontmin = this.pData.LRcontmin_Fr + LRContMin_Correction;
          CCP_LRcontmin = this.pData.CCP_LRcontmin_Fr * CcpLRContMin_Correction;
        }
        else if (this.pData.Statut_Fonctionnement_Continu_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
        {
          LRcontmin = this.pData.LRcontmin_Fr;
          CCP_LRcontmin = this.pData.CCP_LRcontmin_Fr;
        }
        else
        {
          throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
        }
      }
      else
      {
        // With LRcontmin = 1 and CCP_LRcontmin = 1, m_LR_cycl equals m_LR and m_CCP_LRcontmin_net
        // equals 1 in the part-load formulas.
        LRcontmin = 1;
        CCP_LRcontmin = 1;
      }

      if (this.pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
      {
        Taux = Taux_Fr_Default;
      }
      else if (this.pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
      {
        Taux = this.pData.Taux_Fr * Taux_Correction;
      }
      else if (this.pData.Statut_Taux_Fr == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
      {
        Taux = this.pData.Taux_Fr;
      }
      else
      {
        throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
      }
      m_Theta_Min_Av = this.pData.Theta_Min_Av_Fr;
      m_Theta_Max_Am = this.pData.Theta_Max_Am_Fr;
      Lim_Theta = this.pData.Lim_Theta_Fr;

      // Builds both matrices on fixed temperature axes: rows are downstream 22, 27, 32, 37 °C and
      // columns are upstream 5, 15, 25, 35, 45 °C. Absorbed power comes back in W.
      Create_Matrices_Pac_air_exterieur_air_recycle_Fr(pData.Name, (int)pData.Statut_Donnee_Fr, (int)pData.Statut_Val_Pivot_Fr
      , pData.Val_Pabs_Fr, pData.Val_Cop_Fr, Generateur_Thermo_Elec_Refroidissement.COP_util_max_air_eau_Fr
      , pData.Pabs_Fr, pData.Performance_Fr, pData.COR_Fr
      , ref m_Val_Theta_Amont, ref m_Val_Theta_Aval, ref m_Matrice_Performances, ref m_Matrice_Puissance_Absorbee_Pleine_Charge
      , (int)pData.Theta_Aval_Air_Air_Fr, (int)pData.Theta_Amont_Air_Air_Fr);
      // Cell [1,3] is the pivot point (downstream 27 °C, upstream 35 °C). Nominal power is pivot
      // absorbed power times pivot performance, e.g. 2000 W × 2.8 = 5600 W, and auxiliaries derive
      // from the pivot absorbed power.
      Pabs_Nom = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
      Pn_Gen_Fr = m_Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * m_Matrice_Performances[1, 3];
      m_Paux = Taux * Pabs_Nom;
      // Counts taken from the axes: 5 upstream and 4 downstream.
      m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
      m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;
      Pmax = Pn_Gen_Fr;
    }

    /// <summary>
    /// Méthode d'extraction des régimes de températeurs amonts
    /// source Méthode Section 10.21
    /// </summary>
    public double[] extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(int ltempAmont)
    {
      // Choice 1 gives only 35 °C, choices 2 to 4 add lower temperatures, and 5 also adds 45 °C.
      // Any other value, 0 included, returns null.
      if (ltempAmont == 1) { return new double[] { 35 }; }
      else if (ltempAmont == 2) { return new double[] { 25, 35 }; }
      else if (ltempAmont == 3) { return new double[] { 15, 25, 35 }; }
      else if (ltempAmont == 4) { return new double[] { 5, 15, 25, 35 }; }
      else if (ltempAmont == 5) { return new double[] { 5, 15, 25, 35, 45 }; }


      return null; //Selection wrong.
    }

    /// <summary>
    /// Méthode d'extraction des régimes de températeurs avals
    /// source Méthode Section 10.21
    /// </summary>
    public double[] extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(int ltempAval)
    {
      // Choices 1 to 4 return growing subsets of 22, 27, 32, 37 °C, each containing 27 °C; any
      // other value returns null.
      if (ltempAval == 1) { return new double[] { 27 }; }
      else if (ltempAval == 2) { return new double[] { 22, 27 }; }
      else if (ltempAval == 3) { return new double[] { 22, 27, 32 }; }
      else if (ltempAval == 4) { return new double[] { 22, 27, 32, 37 }; }
      return null; //Selection wrong.
    }

    /// <summary>
    /// Extended Check equality between 2 2dim arrays
    /// </summary>
    /// <returns>Array equality</returns>
    private bool compareMatrices(double[,] mat1, double[,] mat2)
    {
      // Returns false if the dimensions differ. Otherwise it compares cells with exact double
      // equality and stops at the first difference.
      if (mat1.GetLength(0) != mat2.GetLength(0) || mat1.GetLength(1) != mat2.GetLength(1)) { return false; }
      for (int i = 0; i < mat1.GetLength(0); i++)
      {
        for (int j = 0; j < mat1.GetLength(1); j++)
        {
          if (mat1[i, j] != mat2[i, j]) { return false; }
        }
      }
      return true;
    }

    /// <summary>
    /// Check si les valeurs prisent les matrices sont prises par defautes
    /// </summary>
    public bool checkValeursDefauts(double[,] lMatrice, double[] Val_Temp_Aval, double[] Val_Temp_Amont
      , double[] TempsAval, double[] TempsAmont)
    {
      // Sorts all four arrays in place, so the callers' arrays are reordered. A null chosen list,
      // which comes from an out-of-range choice, makes Array.Sort throw ArgumentNullException.
      Array.Sort(Val_Temp_Aval);
      Array.Sort(Val_Temp_Amont);
      Array.Sort(TempsAval);
      Array.Sort(TempsAmont);
      int indicAval, indicAmont;
      // Copies into a zeroed matrix only the cells whose row and column are both chosen
      // temperatures, so the comparison succeeds only if every other input cell is zero. Example:
      // downstream choice 1 with upstream choice 1 keeps only [1,3], and any nonzero cell
      // elsewhere returns false.
      double[,] tempMatrice = new double[Val_Temp_Aval.Length, Val_Temp_Amont.Length];

      foreach (double temp in TempsAval)
      {
        indicAval = Array.IndexOf(Val_Temp_Aval, temp);
        foreach (double temp1 in TempsAmont)
        {
          indicAmont = Array.IndexOf(Val_Temp_Amont, temp1);
          tempMatrice[indicAval, indicAmont] = lMatrice[indicAval, indicAmont];
        }
      }
      return compareMatrices(tempMatrice, lMatrice);
    }

    /// <summary>
    /// Fills both matrices either from full declared matrices or from the pivot alone. It then
    /// fills each remaining zero cell from the pivot column with fixed factors and converts
    /// absorbed power from kW to W. With any other Statut_Donnee both matrices stay zero
    /// throughout.
    /// </summary>
    public void Create_Matrices_Pac_air_exterieur_air_recycle_Fr(String Name, Int32 Statut_Donnee, Int32 Statut_Val_Pivot, Double Val_Pabs, Double Val_Cop, Double COP_util_max, Double[,] Pabs, Double[,] Performance, Double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
    {
      // Fill-in factors; each one is applied only to cells still zero after the declared data is
      // copied.
      double cop5n = Generateur_Thermo_Elec_Refroidissement.CcpLRContMin_Correction; // Correctif CCP_LRContMin pour les puissances à 30% pour la température aval 5
      double cop22n = 1.075; // Correctif Pfou 30% pour la température aval 22°C
      double cop32n = 1.15; // Correctif Pfou 30% pour la température aval 32°C
      double cop37n = 1.2; // Correctif Pfou 30% pour la température aval 37°C
      double cop15n = 1.4; // idem pour 15°C
      double cop45n = 1.6; // idem pour 45°C
      double cond5n = 0.8; // Correctif Pfou 30% pour la température de condensation 5°C
      double cond15n = 1.1;
      double cond25n = 1.2;
      double cond35n = 1.3;
      double ccond5n = Generateur_Thermo_Elec_Refroidissement.CcpLRContMin_Correction; // Correctif CCP_LRContMin pour les puissances à 30% pour la température de condensation de 5°C à 25 °C
      double pabsT22 = 0.95; // Correctif Pabs 100% pour la température 22 °C
      double pabsT37 = 1.05; // Idem pour 37
      double pabsT32 = 1.1; // Idem pour 32

      // En attendant le tableau des valeurs moyennes que l'on recevra nous avons fixé des valeurs arbitraires en faisant attention à la cohérence
      // de performance pour chaque valeur du tableau
      Val_Temp_Amont = new Double[5] { 5d, 15d, 25d, 35d, 45d };
      Val_Temp_Aval = new Double[4] { 22d, 27d, 32d, 37d };

      int nTemp_Amont = Val_Temp_Amont.Length;
      int nTemp_Aval = Val_Temp_Aval.Length;

      Matrice_Performances = new Double[nTemp_Aval, nTemp_Amont];
      Matrice_Puissance_Absorbee_Pleine_Charge = new Double[nTemp_Aval, nTemp_Amont];
      // Full-matrix input must be 4×5 with nonzero pivots, and cells outside the chosen
      // temperature rows and columns must be zero. Otherwise an exception naming the generator is
      // thrown.
      if (Statut_Donnee == (Int32)E_Spec_Tech.Matrice_Performances)
      {
        #region Check
        if (Performance.GetLength(0) != nTemp_Aval) { throw new System.Exception("La matrice des performances doit avoir " + nTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
        if (Performance.GetLength(1) != nTemp_Amont) { throw new System.Exception("La matrice des performances doit avoir " + nTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
        if (Pabs.GetLength(0) != nTemp_Aval) { throw new System.Exception("La matrice des puissances absorbées doit avoir " + nTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
        if (Pabs.GetLength(1) != nTemp_Amont) { throw new System.Exception("La matrice des puissances absorbées performances doit avoir " + nTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
        if (COR.GetLength(0) != nTemp_Aval) { throw new System.Exception("La matrice des indiateurs de certification doit avoir " + nTemp_Aval + " lignes pour cette machine. Cf. Méthode Section 10.21"); }
        if (COR.GetLength(1) != nTemp_Amont) { throw new System.Exception("La matrice des indiateurs de certification doit avoir " + nTemp_Amont + " colonnes pour cette machine. Cf. Méthode Section 10.21"); }
        if (Pabs[1, 3] == 0.0) { throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
        if (Performance[1, 3] == 0.0) { throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }

        double[] chosenTempAval = extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
        double[] chosenTempAmont = extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);

        if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, chosenTempAval, chosenTempAmont))
        { throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles"); }
        if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, chosenTempAval, chosenTempAmont))
        { throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles"); }
        if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, chosenTempAval, chosenTempAmont))
        { throw new Exception("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles"); }
        #endregion Check
        for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
        {
          for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
          {
            Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
          }
        }
        for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
        {
          for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
          {
            Matrice_Performances[i, j] = Performance[i, j];
          }
        }
        // COR marks each cell: 2 multiplies performance by 0.9 (3.0 → 2.7), 1 keeps it, and any
        // other value is accepted only where performance is zero.
        for (int i = 0; i < COR.GetLength(0); i++)
        {
          for (int j = 0; j < COR.GetLength(1); j++)
          {
            if (COR[i, j] == 2) { Matrice_Performances[i, j] = Matrice_Performances[i, j] * CcpLRContMin_Correction; }
            else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
            { throw new Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2"); }
          }
        }
      }
      else if (Statut_Donnee == (Int32)E_Spec_Tech.Seule_La_Valeur_Pivot)
      {
        // Pivot-only input sets just cell [1,3]; everything else is derived below.
        if (Val_Pabs != 0)
        {
          Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
        }
        else
        { throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle"); }
        // With a heat pump pivot, performance is 0.8 × Val_Cop capped at COP_util_max, so Val_Cop
        // 4 gives min(3.2, 3.5) = 3.2. Otherwise it is 0.8 × 3.5 = 2.8.
        if (Statut_Val_Pivot == ((Int32)E_Prise_en_Compte.PAC))
        {
          if (Val_Cop == 0) { throw new Exception("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle"); }
          Matrice_Performances[1, 3] = Math.Min(
            0.8 * Val_Cop
            , COP_util_max);
        }
        else
        {
          Matrice_Performances[1, 3] = 0.8 * COP_util_max;
        }
      }
      #region Calcul des points déterminants non spécifiés
      // The pivot column (upstream 35 °C) is filled first, then each row's other columns from that
      // row's column 3, so this order is required. Example with pivot 2.8: rows 0, 2, 3 get 2.52,
      // 3.01, 3.22, and row 1 columns 0, 1, 2, 4 get 4.48, 3.92, 3.36, 2.24.
      if (Matrice_Performances[0, 3] == 0) { Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * cop5n; }
      if (Matrice_Performances[2, 3] == 0) { Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * cop22n; }
      if (Matrice_Performances[3, 3] == 0) { Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * cop32n; }
      for (int i = 0; i < nTemp_Aval; i++)
      {
        if (Matrice_Performances[i, 1] == 0) { Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * cop15n; }
        if (Matrice_Performances[i, 2] == 0) { Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * cop37n; }
        if (Matrice_Performances[i, 4] == 0) { Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * cond5n; }
        if (Matrice_Performances[i, 0] == 0) { Matrice_Performances[i, 0] = Matrice_Performances[i, 3] * cop45n; }
      }
      // Absorbed power follows the same two-step fill with its own factors. A 2 kW pivot gives
      // 1.9, 2.1, 2.2 kW in rows 0, 2, 3, and 2.6, 2.4, 2.2, 1.8 kW in row 1 columns 0, 1, 2, 4.
      if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pabsT22; }
      if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pabsT37; }
      if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pabsT32; }
      for (int i = 0; i < nTemp_Aval; i++)
      {
        if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * cond25n; }
        if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * cond15n; }
        if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * ccond5n; }
        if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) { Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * cond35n; }
      }

      #endregion Calcul des points déterminants non spécifiés

      // Mise à disposition des puissances en W
      for (int i = 0; i < nTemp_Aval; i++)
      {
        for (int j = 0; j < nTemp_Amont; j++)
        {
          // Only absorbed power is converted; performance ratios have no unit. For example, 2.6 kW
          // becomes 2600 W.
          Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000d;
        }
      }
    }


    /// <summary>
    /// Must be called before Run_Fr, because it loads the data and binds the part-load delegate,
    /// which stays null until then.
    /// </summary>
    public void Initialise()
    {
      Convert_Donnees_Generateur();
      if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
      {
        Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
      }
      else if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur)
      {
        Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
      }
      else
      {
        throw new NotSupportedException("Ce type de fonctionnement du compresseur n'est pas supporté.");
      }
    }

    /// <summary>
    /// Absorbed power reads the interpolation fields m_CTheta_* and m_I_Theta_*, so it follows the
    /// full-load performance step. Delivered power then needs both m_Pabs_pc and m_EER_pc, and the
    /// part-load step needs m_Pfou_pc.
    /// </summary>
    protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
    {
      Calcul_Performance_Pleine_Charge(aTheta_aval);
      Calcul_Puissance_Absorbee_Pleine_Charge(aRat_puiDispo);
      
      Calcul_Puissance_Fournie_Pleine_Charge(aTheta_aval);

      Calcul_Performance_Charge_Partielle(aRat_puiDispo);
    }

    protected void Calcul_Puissance_Fournie_Pleine_Charge(double aTheta_aval)
    {
      // Delivered power is absorbed power × EER, e.g. 2000 W × 3 = 6000 W. It is capped by the
      // upstream source maximum, which receives EER/(EER+1), i.e. 0.75 for EER 3.
      m_Pfou_pc = m_Pabs_pc * m_EER_pc;
      m_Pfou_pc = Math.Min(m_Pfou_pc, Source_Amont.Calcul_Puissance_Fournie_Maximale(pData.Rdim, m_EER_pc / (m_EER_pc + 1), RT_Types_Fonctionnements_Generateur.Refroidissement));
      // Limit mode "ou" zeroes delivery when either temperature is out of range; mode "et" zeroes
      // it only when both are.
      if (pData.Lim_Theta_Fr == E_Lim_T.Limite_sur_Tmax_ou_Tmin)
      {
        if (Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av)
        {
          m_Pfou_pc = 0;
        }
      }
      else if (pData.Lim_Theta_Fr == E_Lim_T.Limite_sur_Tmax_et_Tmin)
      {
        if (Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av)
        {
          m_Pfou_pc = 0;
        }
      }
    }

    protected override void Calcul_Performance_Pleine_Charge_Final()
    {
      // Bilinear interpolation over the 1-based indices m_I_Theta_*, hence the −1. The weights
      // (1−a)(1−b), (1−a)b, a(1−b) and ab sum to 1; with a = 0.4 and b = 0.5 they are 0.3, 0.3,
      // 0.2, 0.2.
      double CTheta_Av2 = 1d - m_CTheta_Av;
      double CTheta_Am2 = 1d - m_CTheta_Am;

      m_EER_pc =
        CTheta_Av2 * CTheta_Am2 * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
        CTheta_Av2 * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
        m_CTheta_Av * CTheta_Am2 * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
        m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
    }

    private void Calcul_Puissance_Absorbee_Pleine_Charge(double aRat_puiDispo)
    {
      // Same interpolation on the absorbed-power matrix (in W), with the result then scaled by
      // aRat_puiDispo.
      double CTheta_Av2 = 1d - m_CTheta_Av;
      double CTheta_Am2 = 1d - m_CTheta_Am;

      m_Pabs_pc =
        (
        CTheta_Av2 * CTheta_Am2 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
        CTheta_Av2 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
        m_CTheta_Av * CTheta_Am2 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
        m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1]
        ) * aRat_puiDispo;
        
    }

    private void Calcul_Performance_Charge_Partielle(double aRat_puiDispo)
    {
      // Zero full-load delivery or zero per-unit demand skips the part-load formulas, which divide
      // by m_Pfou_pc.
      if (m_Pfou_pc != 0 && Qreqact != 0)
      {
        Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
      }
      else
      {
        Calcul_Performance_Charge_Nulle(aRat_puiDispo);
      }
    }

    private void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
    {
      // Only the auxiliaries consume, scaled by aRat_puiDispo like the absorbed power.
      m_Pabs_LR = m_Paux * aRat_puiDispo;
    }


    private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
    {
      // Compressor-only full-load power excludes the auxiliary share. Delivery is capped at full
      // load, so m_LR is at most 1. Example: 2000 − 40 = 1960 W, and a demand of 1200 W against
      // 6000 W gives m_LR = 0.2.
      m_Pcomp_pc = m_Pabs_pc - m_Paux * aRat_puiDispo;
      m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
      m_LR = m_Pfou_LR / m_Pfou_pc;
    }



    private delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);

    private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
    {
      Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);



      // m_EER_pc is overwritten with the compressor-only ratio, e.g. 6000 / 1960 ≈ 3.061.
      // m_CCP_LRcontmin_net turns the gross CCP into a net one: LRcontmin 0.4 and CCP 1 give
      // 0.4×1960 / (0.4×2000 − 40) = 784/760 ≈ 1.032.
      m_LR_cycl = m_LR / LRcontmin;
      m_EER_pc = m_Pfou_pc / m_Pcomp_pc;
      m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);
      // At or above LRcontmin, net performance goes linearly from EER × CCP_net at LRcontmin to
      // EER at full load. LRcontmin = 1 has its own branch because 1 − LRcontmin would be zero.
      if (m_LR >= LRcontmin)
      {
        if (LRcontmin < 1)
        {
          m_COP_LR_net = m_EER_pc * (1 + (m_CCP_LRcontmin_net - 1) * ((1 - m_LR) / (1 - LRcontmin)));
        }
        else
        {
          m_COP_LR_net = m_EER_pc * m_CCP_LRcontmin_net;
        }

        m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
        m_Pcompma = 0d;
      }
      else
      {
        // Below LRcontmin the compressor cycles around the minimum continuous point: consumption
        // scales with m_LR_cycl, and a penalty Deq·x(1−x)/Dfou0 is added. Continuing the example,
        // LR 0.2 gives m_LR_cycl 0.5, m_Pcomp_LRcontmin ≈ 760 W and m_Pcomp_LR 380 W. For air
        // systems (Dfou0 2), m_Pcompma = 760×0.5×0.5×0.5/2 = 47.5 W.
        m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_EER_pc * m_CCP_LRcontmin_net);
        m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);
        m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;
      }
      // Total part-load absorption adds the auxiliaries: 380 + 40 + 47.5 = 467.5 W in the example.
      m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
    }

    /// <summary>
    /// With LRcontmin and CCP_LRcontmin at 1, CCP_net becomes 1 and m_Pcomp_LRcontmin equals
    /// m_Pcomp_pc. Consumption is then m_Pcomp_pc × m_LR plus the cycling penalty: 1960 W at LR 0.5
    /// gives 980 W plus 1960×0.5×0.5×0.5/2 = 122.5 W for Dfou0 2.
    /// </summary>
    private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo)
    {
      Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

      m_LR_cycl = m_LR / LRcontmin;
      m_EER_pc = m_Pfou_pc / m_Pcomp_pc;
      
      m_CCP_LRcontmin_net = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * m_Pabs_pc - CCP_LRcontmin * m_Paux * aRat_puiDispo);

      m_Pcomp_LRcontmin = m_Pfou_pc * LRcontmin / (m_EER_pc * m_CCP_LRcontmin_net);
      m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);
      m_Pcompma = m_Pcomp_LRcontmin * Deq * m_LR_cycl * (1 - m_LR_cycl) / Dfou0;

      m_Pabs_LR = m_Pcomp_LR + m_Paux * aRat_puiDispo + m_Pcompma;
    }

    protected override void Calcul_Final_Donnees_Sortie(double aQreq)
    {
      // Load ratio is zero when nothing can be delivered, which avoids dividing by zero.
      if (m_Pfou_pc == 0)
      {
        Taux_Charge = 0;
      }
      else
      {
        Taux_Charge = m_Pfou_LR / m_Pfou_pc;
      }
      // Per-unit powers are multiplied by Rdim for the outputs, and Eta_eff is delivered over
      // consumed.
      Q_cons = Data.Rdim * m_Pabs_LR;
      Q_fou = Data.Rdim * m_Pfou_LR;
      // Zero when m_Pabs_LR is 0.
      Eta_eff = (Q_cons == 0) ? 0 : Q_fou / Q_cons;

      // Unmet demand scaled back by Rdim; it is zero when demand is fully met.
      Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);
      // The compressor heat balance is kept only when negative; a positive value becomes 0.
      Phi_Rejet = Math.Min(0, (m_Pcomp_LR + m_Pcompma - m_Pfou_LR) * Data.Rdim);
      // Replaces the nominal value set in Convert_Donnees_Generateur with this step's full-load
      // delivery.
      Pmax = m_Pfou_pc;
    }
    #endregion
    #endregion

    #region IMoteur_Service_Refroidissement

    #region Proprietes


    public Int32 Id_Refroidi
    {
      get
      {
        return m_Id_Refroidi;
      }

      set
      {
        m_Id_Refroidi = value;
      }
    }


    /// <summary>
    /// Reports the cooling mode on every call.
    /// </summary>
    public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
    {
      get { return RT_Types_Fonctionnements_Generateur.Refroidissement; }
    }

    /// <summary>
    /// Nominal cooling power at the pivot point, set in Convert_Donnees_Generateur.
    /// </summary>
    public Double Pn_Gen_Fr
    {
      get;
      private set;
    }

    public RT_Consommations_Energies Q_Cef_Fr
    {
      get;
      private set;
    }
    #endregion

    #region Variables internes

    private Int32 m_Id_Refroidi;



    /// <summary>
    /// Part-load intermediates written by the delegate routines. m_EER_pc holds the interpolated
    /// full-load value until a part-load routine overwrites it with the compressor-only ratio.
    /// </summary>
    protected Double m_Pcomp_LRcontmin;
    protected Double m_LR_cycl;

    protected Double m_CCP_LRcontmin_net;
    protected Double m_COP_LR_net;

    protected Double m_EER_pc;

    /// <summary>
    /// Bound by Initialise to the continuous or the on/off routine; null until then.
    /// </summary>
    private D_Calcul_Performance_Charge_Non_Nulle_Partielle Calcul_Performance_Charge_Non_Nulle_Partielle;
    #endregion

    #region Méthodes

    public Double Run_Fr(Double aQreq, Double aTheta_aval, Double aRat_puiDispo)
    {
      // Resets the run flag and the consumption container so each call starts clean. Qreqact is
      // demand per unit: 2400 W with Rdim 2 gives 1200 W.
      Is_Runned = false;
      Q_Cef_Fr.Clear();
      Init_Variables();
      Qreqact = aQreq / pData.Rdim;
      // Zero demand, zero aRat_puiDispo or temperatures outside the Lim_Theta range skip the
      // calculation. Nothing is delivered, and only the auxiliaries, scaled by aRat_puiDispo,
      // consume.
      if (aQreq == 0d ||
        aRat_puiDispo == 0d ||
        (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av) ||
        (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av)))
      {
        m_LR = 0;
        m_Pabs_LR = aRat_puiDispo * Paux;
        m_Pfou_LR = 0;
      }
      else
      {
        Is_Runned = true;
        Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
      }


      // Outputs are computed on both paths. Consumption is recorded under Id_En_Gen scaled by
      // Rdim, and the return value is Q_fou, the delivered energy for all units.
      Calcul_Final_Donnees_Sortie(aQreq);
      Q_Cef_Fr[Id_En_Gen] = m_Pabs_LR * Data.Rdim;
      return Q_fou;
    }
    #endregion

    #endregion IMoteur_Service_Refroidissement
  }
}
